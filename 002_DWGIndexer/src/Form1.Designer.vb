<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.radAllFiles = New System.Windows.Forms.RadioButton()
        Me.radNewAndModifiedFiles = New System.Windows.Forms.RadioButton()
        Me.lblTimeSearch = New System.Windows.Forms.Label()
        Me.btnStartIndexing = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblLayers = New System.Windows.Forms.Label()
        Me.lblTotalText = New System.Windows.Forms.Label()
        Me.lblTotalBlockRef = New System.Windows.Forms.Label()
        Me.lblTotalFilesFoundThisSession = New System.Windows.Forms.Label()
        Me.lblTotalBlockDef = New System.Windows.Forms.Label()
        Me.lblTotalFiles = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnSelectDB = New System.Windows.Forms.Button()
        Me.txtDBPathAndFileName = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtWorkingDirectory = New System.Windows.Forms.TextBox()
        Me.chkIncludeSubfolders = New System.Windows.Forms.CheckBox()
        Me.btnChangeFolder = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtAutoCAD_Version = New System.Windows.Forms.TextBox()
        Me.HelpAndVersion1 = New Base.HelpAndVersion()
        Me.LogButton1 = New Base.LogButton()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1000, 24)
        Me.MenuStrip1.TabIndex = 35
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 414)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1000, 22)
        Me.StatusStrip1.TabIndex = 34
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.ActiveLinkColor = System.Drawing.Color.Red
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(121, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(930, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(56, 33)
        Me.PictureBox1.TabIndex = 44
        Me.PictureBox1.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.radAllFiles)
        Me.GroupBox4.Controls.Add(Me.radNewAndModifiedFiles)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(12, 199)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(282, 68)
        Me.GroupBox4.TabIndex = 36
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Select files location"
        '
        'radAllFiles
        '
        Me.radAllFiles.AutoSize = True
        Me.radAllFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radAllFiles.Location = New System.Drawing.Point(6, 42)
        Me.radAllFiles.Name = "radAllFiles"
        Me.radAllFiles.Size = New System.Drawing.Size(222, 17)
        Me.radAllFiles.TabIndex = 1
        Me.radAllFiles.TabStop = True
        Me.radAllFiles.Text = "Delete exiting database and index all files."
        Me.radAllFiles.UseVisualStyleBackColor = True
        '
        'radNewAndModifiedFiles
        '
        Me.radNewAndModifiedFiles.AutoSize = True
        Me.radNewAndModifiedFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radNewAndModifiedFiles.Location = New System.Drawing.Point(6, 19)
        Me.radNewAndModifiedFiles.Name = "radNewAndModifiedFiles"
        Me.radNewAndModifiedFiles.Size = New System.Drawing.Size(183, 17)
        Me.radNewAndModifiedFiles.TabIndex = 0
        Me.radNewAndModifiedFiles.TabStop = True
        Me.radNewAndModifiedFiles.Text = "Index new and modified files only."
        Me.radNewAndModifiedFiles.UseVisualStyleBackColor = True
        '
        'lblTimeSearch
        '
        Me.lblTimeSearch.AutoSize = True
        Me.lblTimeSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeSearch.Location = New System.Drawing.Point(20, 392)
        Me.lblTimeSearch.Name = "lblTimeSearch"
        Me.lblTimeSearch.Size = New System.Drawing.Size(10, 13)
        Me.lblTimeSearch.TabIndex = 43
        Me.lblTimeSearch.Text = "-"
        '
        'btnStartIndexing
        '
        Me.btnStartIndexing.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStartIndexing.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.btnStartIndexing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartIndexing.Location = New System.Drawing.Point(866, 265)
        Me.btnStartIndexing.Name = "btnStartIndexing"
        Me.btnStartIndexing.Size = New System.Drawing.Size(108, 23)
        Me.btnStartIndexing.TabIndex = 40
        Me.btnStartIndexing.Text = "Start Indexing"
        Me.btnStartIndexing.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Location = New System.Drawing.Point(866, 364)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(108, 23)
        Me.btnExit.TabIndex = 42
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblLayers)
        Me.GroupBox1.Controls.Add(Me.lblTotalText)
        Me.GroupBox1.Controls.Add(Me.lblTotalBlockRef)
        Me.GroupBox1.Controls.Add(Me.lblTotalFilesFoundThisSession)
        Me.GroupBox1.Controls.Add(Me.lblTotalBlockDef)
        Me.GroupBox1.Controls.Add(Me.lblTotalFiles)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(12, 273)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(282, 110)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Current Totals:"
        '
        'lblLayers
        '
        Me.lblLayers.AutoSize = True
        Me.lblLayers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLayers.Location = New System.Drawing.Point(8, 73)
        Me.lblLayers.Name = "lblLayers"
        Me.lblLayers.Size = New System.Drawing.Size(152, 13)
        Me.lblLayers.TabIndex = 6
        Me.lblLayers.Text = "Total Layers:                          0"
        '
        'lblTotalText
        '
        Me.lblTotalText.AutoSize = True
        Me.lblTotalText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalText.Location = New System.Drawing.Point(8, 60)
        Me.lblTotalText.Name = "lblTotalText"
        Me.lblTotalText.Size = New System.Drawing.Size(152, 13)
        Me.lblTotalText.TabIndex = 6
        Me.lblTotalText.Text = "Total Text Items:                    0"
        '
        'lblTotalBlockRef
        '
        Me.lblTotalBlockRef.AutoSize = True
        Me.lblTotalBlockRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalBlockRef.Location = New System.Drawing.Point(8, 47)
        Me.lblTotalBlockRef.Name = "lblTotalBlockRef"
        Me.lblTotalBlockRef.Size = New System.Drawing.Size(152, 13)
        Me.lblTotalBlockRef.TabIndex = 7
        Me.lblTotalBlockRef.Text = "Total Block References:        0"
        '
        'lblTotalFilesFoundThisSession
        '
        Me.lblTotalFilesFoundThisSession.AutoSize = True
        Me.lblTotalFilesFoundThisSession.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalFilesFoundThisSession.Location = New System.Drawing.Point(8, 87)
        Me.lblTotalFilesFoundThisSession.Name = "lblTotalFilesFoundThisSession"
        Me.lblTotalFilesFoundThisSession.Size = New System.Drawing.Size(151, 13)
        Me.lblTotalFilesFoundThisSession.TabIndex = 29
        Me.lblTotalFilesFoundThisSession.Text = "Total files found this session: 0"
        '
        'lblTotalBlockDef
        '
        Me.lblTotalBlockDef.AutoSize = True
        Me.lblTotalBlockDef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalBlockDef.Location = New System.Drawing.Point(8, 34)
        Me.lblTotalBlockDef.Name = "lblTotalBlockDef"
        Me.lblTotalBlockDef.Size = New System.Drawing.Size(152, 13)
        Me.lblTotalBlockDef.TabIndex = 4
        Me.lblTotalBlockDef.Text = "Total Block Definitions:          0"
        '
        'lblTotalFiles
        '
        Me.lblTotalFiles.AutoSize = True
        Me.lblTotalFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalFiles.Location = New System.Drawing.Point(8, 20)
        Me.lblTotalFiles.Name = "lblTotalFiles"
        Me.lblTotalFiles.Size = New System.Drawing.Size(151, 13)
        Me.lblTotalFiles.TabIndex = 5
        Me.lblTotalFiles.Text = "Total Files:                             0"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.btnSelectDB)
        Me.GroupBox3.Controls.Add(Me.txtDBPathAndFileName)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(12, 51)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(974, 56)
        Me.GroupBox3.TabIndex = 38
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Database Location:"
        '
        'btnSelectDB
        '
        Me.btnSelectDB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectDB.Location = New System.Drawing.Point(854, 17)
        Me.btnSelectDB.Name = "btnSelectDB"
        Me.btnSelectDB.Size = New System.Drawing.Size(108, 23)
        Me.btnSelectDB.TabIndex = 2
        Me.btnSelectDB.Text = "Change File"
        Me.btnSelectDB.UseVisualStyleBackColor = True
        '
        'txtDBPathAndFileName
        '
        Me.txtDBPathAndFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDBPathAndFileName.Location = New System.Drawing.Point(6, 19)
        Me.txtDBPathAndFileName.Name = "txtDBPathAndFileName"
        Me.txtDBPathAndFileName.Size = New System.Drawing.Size(842, 20)
        Me.txtDBPathAndFileName.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.txtWorkingDirectory)
        Me.GroupBox2.Controls.Add(Me.chkIncludeSubfolders)
        Me.GroupBox2.Controls.Add(Me.btnChangeFolder)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(12, 113)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(974, 80)
        Me.GroupBox2.TabIndex = 39
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select DWG files location"
        '
        'txtWorkingDirectory
        '
        Me.txtWorkingDirectory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWorkingDirectory.Location = New System.Drawing.Point(6, 19)
        Me.txtWorkingDirectory.Name = "txtWorkingDirectory"
        Me.txtWorkingDirectory.Size = New System.Drawing.Size(842, 20)
        Me.txtWorkingDirectory.TabIndex = 0
        '
        'chkIncludeSubfolders
        '
        Me.chkIncludeSubfolders.AutoSize = True
        Me.chkIncludeSubfolders.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeSubfolders.Location = New System.Drawing.Point(6, 57)
        Me.chkIncludeSubfolders.Name = "chkIncludeSubfolders"
        Me.chkIncludeSubfolders.Size = New System.Drawing.Size(114, 17)
        Me.chkIncludeSubfolders.TabIndex = 1
        Me.chkIncludeSubfolders.Text = "Include Subfolders"
        Me.chkIncludeSubfolders.UseVisualStyleBackColor = True
        '
        'btnChangeFolder
        '
        Me.btnChangeFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChangeFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChangeFolder.Location = New System.Drawing.Point(854, 17)
        Me.btnChangeFolder.Name = "btnChangeFolder"
        Me.btnChangeFolder.Size = New System.Drawing.Size(108, 23)
        Me.btnChangeFolder.TabIndex = 0
        Me.btnChangeFolder.Text = "Change Folder"
        Me.btnChangeFolder.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.txtAutoCAD_Version)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox5.Location = New System.Drawing.Point(342, 199)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(153, 68)
        Me.GroupBox5.TabIndex = 45
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "AutoCAD Version:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Year:"
        '
        'txtAutoCAD_Version
        '
        Me.txtAutoCAD_Version.Location = New System.Drawing.Point(64, 30)
        Me.txtAutoCAD_Version.Name = "txtAutoCAD_Version"
        Me.txtAutoCAD_Version.Size = New System.Drawing.Size(74, 20)
        Me.txtAutoCAD_Version.TabIndex = 1
        '
        'HelpAndVersion1
        '
        Me.HelpAndVersion1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpAndVersion1.Location = New System.Drawing.Point(866, 298)
        Me.HelpAndVersion1.Name = "HelpAndVersion1"
        Me.HelpAndVersion1.Size = New System.Drawing.Size(108, 23)
        Me.HelpAndVersion1.TabIndex = 46
        '
        'LogButton1
        '
        Me.LogButton1.Location = New System.Drawing.Point(866, 331)
        Me.LogButton1.Name = "LogButton1"
        Me.LogButton1.Size = New System.Drawing.Size(108, 23)
        Me.LogButton1.TabIndex = 47
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 436)
        Me.Controls.Add(Me.LogButton1)
        Me.Controls.Add(Me.HelpAndVersion1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.lblTimeSearch)
        Me.Controls.Add(Me.btnStartIndexing)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 474)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents radAllFiles As System.Windows.Forms.RadioButton
    Friend WithEvents radNewAndModifiedFiles As System.Windows.Forms.RadioButton
    Friend WithEvents lblTimeSearch As System.Windows.Forms.Label
    Friend WithEvents btnStartIndexing As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblLayers As System.Windows.Forms.Label
    Friend WithEvents lblTotalText As System.Windows.Forms.Label
    Friend WithEvents lblTotalBlockRef As System.Windows.Forms.Label
    Friend WithEvents lblTotalFilesFoundThisSession As System.Windows.Forms.Label
    Friend WithEvents lblTotalBlockDef As System.Windows.Forms.Label
    Friend WithEvents lblTotalFiles As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelectDB As System.Windows.Forms.Button
    Friend WithEvents txtDBPathAndFileName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtWorkingDirectory As System.Windows.Forms.TextBox
    Friend WithEvents chkIncludeSubfolders As System.Windows.Forms.CheckBox
    Friend WithEvents btnChangeFolder As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAutoCAD_Version As System.Windows.Forms.TextBox
    Friend WithEvents HelpAndVersion1 As Base.HelpAndVersion
    Friend WithEvents LogButton1 As Base.LogButton

End Class
