' Provides a Windows Forms front end for searching a local SQLite database of drawing contents.
' The user fills the filter boxes, btnSearch_Click opens the database at the path in
' txtDBPathAndFileName and binds the table from GetEntities to dgvMain, and link cells in that
' grid open folders or files or remove entries whose target is gone. Form1_Load builds the two
' link columns before the first search, so later binding fills them by DataPropertyName. When the
' database file is missing, btnSettings_Click lets the user pick it, and ResetInterface ends each
' long step by restoring the status bar, cursor, enabled state and Exit caption.
Imports Base
Imports System.IO
Imports System.Reflection
Imports System.Data.SQLite

Public Class Form1

    ''' <summary>
    ''' Loaded in New and saved in Form1_FormClosing, so the form's stored settings carry over
    ''' between runs.
    ''' </summary>
    Dim m_cMainFormSettings As Base.clsMainFormSettings
    Dim PerformanceTime As New Stopwatch 'Stopwatch to measure code execution time
    ''' <summary>
    ''' Last result table; it is the grid's DataSource, so each new search replaces both rows and
    ''' binding.
    ''' </summary>
    Dim m_dtFiles As DataTable

    ''' <summary>
    ''' Placed into every connection string built below, so all three connection points open the
    ''' file with the same password.
    ''' </summary>
    Dim m_sDBPassword As String = "DB_PASSWORD"

    ''' <summary>
    ''' Rebuilt whenever a database is picked or a search runs; stays Nothing until a database file
    ''' exists.
    ''' </summary>
    Dim m_cSQLite_Local As clsSQLite_Local

    ''' <summary>
    ''' The filter boxes are cleared after LoadFormSettings, so each session starts with empty
    ''' filters whatever loading set; txtDBPathAndFileName is left alone because Form1_Load reads
    ''' it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        clsLogToFile.WriteToErrorLog(clsLogToFile.Title.ApplicationStarted, "", "")

        m_cMainFormSettings = New clsMainFormSettings
        m_cMainFormSettings.LoadFormSettings(Me)

        ' Spring lets the label take the strip's free width, so left alignment keeps the status
        ' text at the far left.
        ToolStripStatusLabel1.Spring = True
        ToolStripStatusLabel1.TextAlign = ContentAlignment.MiddleLeft

        txtTextModelSpace.Text = "" 'always clear search box
        txtTextPaperSpace.Text = "" 'always clear search box
        txtLayers.Text = "" 'always clear search box
        txtTextInBlocks.Text = "" 'always clear search box
        txtBlockDefinitions.Text = "" 'always clear search box
        txtBlockReferences.Text = "" 'always clear search box
        txtFilePath.Text = "" 'always clear search box
        txtFileName.Text = "" 'always clear search box

        ' Drawing off screen first cuts flicker when the gradient background repaints.
        Me.DoubleBuffered = True

        Base.clsGradients.PaintControl(Me, Color.LightSkyBlue, Color.White)

    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.AssemblyName & " ~ Ver." & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & " ~ Northwind CAD Tools"

        ToolStripStatusLabel1.Text = "Initialisation..."
        ToolStripStatusLabel1.ForeColor = Color.White
        ToolStripStatusLabel1.BackColor = Color.Red
        Me.Cursor = Cursors.WaitCursor
        ' Lets the red status and wait cursor paint before the blocking work that follows.
        Application.DoEvents()
        Me.Show()
        Me.Enabled = False

        ' The splash runs its own modal loop on a second thread, so Load carries on while it is
        ' visible.
        Dim m_ThreadSplash As New System.Threading.Thread(AddressOf ShowSplash)
        m_ThreadSplash.Start()

        ' The address is built from the form type's namespace, used once as a folder and once with
        ' "Setup" appended.
        HelpAndVersion1.Check("http://www.northwindcad.example/AutoCAD/" & Me.GetType.Namespace & "/" & Me.GetType.Namespace & "Setup")

        ToolTip1.SetToolTip(GroupBox1, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(txtTextModelSpace, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(txtTextPaperSpace, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(txtTextInBlocks, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(txtLayers, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(txtBlockDefinitions, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(txtBlockReferences, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(txtFilePath, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(txtFileName, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(PictureBox1, "Click to go to home page: www.northwindcad.example")
        ToolTip1.SetToolTip(btnSettings, "Change database or its location.")

        'Set layout of DataGridView
        Dim myLinkColumn As Windows.Forms.DataGridViewLinkColumn
        ' Configure the File Path Column.
        myLinkColumn = New DataGridViewLinkColumn
        ' Bound to the File_Path field, while the Name "File Path" is the key other handlers use
        ' to find this column.
        With myLinkColumn
            .DataPropertyName = "File_Path"
            .Name = "File Path"
            .HeaderText = "File Path"
            .SortMode = DataGridViewColumnSortMode.Automatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
        ' Added before any DataSource is set, so binding m_dtFiles reuses this column for
        ' File_Path instead of generating a plain one.
        dgvMain.Columns.Add(myLinkColumn)

        ' A copy of the grid's own style: Mono paints cells with this style's font and colours
        ' and has no others to fall back on.
        Dim anotherStyle As New DataGridViewCellStyle(dgvMain.DefaultCellStyle)
        ' Change the selection background to SkyBlue.
        anotherStyle.SelectionBackColor = Color.SkyBlue
        dgvMain.DefaultCellStyle = anotherStyle

        Dim myLinkColumn1 As Windows.Forms.DataGridViewLinkColumn
        ' Configure the File Name Column.
        myLinkColumn1 = New DataGridViewLinkColumn
        With myLinkColumn1
            .DataPropertyName = "File_Name"
            .Name = "File Name"
            .HeaderText = "File Name"
            .SortMode = DataGridViewColumnSortMode.Automatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
        ' Add the link columns for each.
        dgvMain.Columns.Add(myLinkColumn1)

        dgvMain.DefaultCellStyle = anotherStyle

        ' btnr visibility set here is what btnSearch_Click later tests before calling
        ' t.InregClickuri.
        If t.ein() <> True Then
            btnr.Visible = True
        Else
            btnr.Visible = False
        End If

        ' An empty path and a missing file both open the picker; if the user cancels, the
        ' File.Exists test below fails and no connection or search happens.
        If txtDBPathAndFileName.Text.Length < 1 Then
            MsgBox("Database file not found." & Environment.NewLine & _
                   "Please select the location of the database extracted from the setup package!")
            btnSettings_Click(Nothing, Nothing)
        Else
            If File.Exists(txtDBPathAndFileName.Text) = False Then
                MsgBox("Database file not found." & Environment.NewLine & _
                       "Please select the location of the database extracted from the setup package!")
                btnSettings_Click(Nothing, Nothing)
            End If
        End If

        ' Runs after the picker too, so a newly chosen file is searched at once; New=False opens
        ' an existing file rather than creating one.
        If File.Exists(txtDBPathAndFileName.Text) Then
            m_cSQLite_Local = New clsSQLite_Local("Data Source=" & txtDBPathAndFileName.Text & ";Version=3;Password=" & m_sDBPassword & ";New=False;Compress=True;")

            ' First search with every filter empty.
            btnSearch_Click(Nothing, Nothing)
        End If

        ' Runs even when no database was chosen, so the form is never left disabled.
        ResetInterface()
    End Sub
    Private Sub btnr_Click(sender As Object, e As EventArgs) Handles btnr.Click
        Dim frm As New tfr
        frm.ShowDialog()
    End Sub
    Private Sub ShowSplash()
        Dim frmSplashScreen As New frmSplashScreen
        frmSplashScreen.ShowDialog()
    End Sub
    ''' <summary>
    ''' The filter limits the picker to files named exactly DWG_Search.db. Only OK replaces the path
    ''' and the connection; Cancel keeps both as they were. Form1_Load and btnSearch_Click call this
    ''' with Nothing arguments.
    ''' </summary>
    Private Sub btnSettings_Click(sender As Object, e As EventArgs) Handles btnSettings.Click

        OpenFileDialog1.Title = "Select location of database file (DWG_Search.db)"

        OpenFileDialog1.Filter = "DWG_Search.db|DWG_Search.db"

        OpenFileDialog1.FileName = "DWG_Search.db"
        ' The current value is a full file path, not only a folder.
        OpenFileDialog1.InitialDirectory = txtDBPathAndFileName.Text

        Dim OpenFileOK As DialogResult = OpenFileDialog1.ShowDialog()
        If OpenFileOK = DialogResult.OK Then

            txtDBPathAndFileName.Text = OpenFileDialog1.FileName

            m_cSQLite_Local = New clsSQLite_Local("Data Source=" & txtDBPathAndFileName.Text & ";Version=3;Password=" & m_sDBPassword & ";New=False;Compress=True;")

        End If

    End Sub

    ''' <summary>
    ''' The button caption doubles as state: "Cancel" resets the interface and returns the caption
    ''' to "Exit", any other caption quits the application.
    ''' </summary>
    Private Sub btnExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnExit.Click
        If btnExit.Text = "Cancel" Then
            ResetInterface()
            btnExit.Text = "Exit"

        Else

            System.GC.Collect()
            Application.Exit()

        End If
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Process.Start("http://www.northwindcad.example")
    End Sub

    ''' <summary>
    ''' Reports only the first apostrophe or bracket found and leaves the text unchanged, so the
    ''' message comes back on each later edit while the character remains; typing "ab'c" shows it on
    ''' the apostrophe and again on "c".
    ''' </summary>
    Private Sub txtTextModelSpace_TextChanged(sender As Object, e As EventArgs) Handles txtTextModelSpace.TextChanged
        Dim ch As Char

        For Each ch In txtTextModelSpace.Text
            If ch = "'" Or ch = "[" Then
                MsgBox("Invalid character: " & ch)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same check as txtTextModelSpace_TextChanged, for the paper space filter.
    ''' </summary>
    Private Sub txtTextPaperSpace_TextChanged(sender As Object, e As EventArgs) Handles txtTextPaperSpace.TextChanged
        Dim ch As Char

        For Each ch In txtTextPaperSpace.Text
            If ch = "'" Or ch = "[" Then
                MsgBox("Invalid character: " & ch)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same check, for the text in blocks filter.
    ''' </summary>
    Private Sub txtTextInBlocks_TextChanged(sender As Object, e As EventArgs) Handles txtTextInBlocks.TextChanged
        Dim ch As Char

        For Each ch In txtTextInBlocks.Text
            If ch = "'" Or ch = "[" Then
                MsgBox("Invalid character: " & ch)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same check, for the layers filter.
    ''' </summary>
    Private Sub txtLayers_TextChanged(sender As Object, e As EventArgs) Handles txtLayers.TextChanged
        Dim ch As Char

        For Each ch In txtLayers.Text
            If ch = "'" Or ch = "[" Then
                MsgBox("Invalid character: " & ch)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same check, for the block definitions filter.
    ''' </summary>
    Private Sub txtBlockDefinitions_TextChanged(sender As Object, e As EventArgs) Handles txtBlockDefinitions.TextChanged
        Dim ch As Char

        For Each ch In txtBlockDefinitions.Text
            If ch = "'" Or ch = "[" Then
                MsgBox("Invalid character: " & ch)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same check, for the block references filter.
    ''' </summary>
    Private Sub txtBlockReferences_TextChanged(sender As Object, e As EventArgs) Handles txtBlockReferences.TextChanged
        Dim ch As Char

        For Each ch In txtBlockReferences.Text
            If ch = "'" Or ch = "[" Then
                MsgBox("Invalid character: " & ch)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same check, for the file path filter.
    ''' </summary>
    Private Sub txtFilePath_TextChanged(sender As Object, e As EventArgs) Handles txtFilePath.TextChanged
        Dim ch As Char

        For Each ch In txtFilePath.Text
            If ch = "'" Or ch = "[" Then
                MsgBox("Invalid character: " & ch)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same check, for the file name filter.
    ''' </summary>
    Private Sub txtFileName_TextChanged(sender As Object, e As EventArgs) Handles txtFileName.TextChanged
        Dim ch As Char

        For Each ch In txtFileName.Text
            If ch = "'" Or ch = "[" Then
                MsgBox("Invalid character: " & ch)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Shared by the Search button, Form1_Load, the list-all button and the delete paths in the
    ''' grid click handler; calls made before the form's window exists return at once.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click

        If Me.IsHandleCreated = False Then Exit Sub

        ' When btnr is shown, t.InregClickuri runs on each search, and a t.lZileramase below 1
        ' shows tfr and stops the search.
        If btnr.Visible = True Then
            t.InregClickuri()
            If t.lZileramase < 1 Then
                Dim frm As New tfr
                frm.ShowDialog()
                Exit Sub
            End If
        End If

        'check if database exists
        If txtDBPathAndFileName.Text.Length < 1 Then
            MsgBox("Database file not found." & Environment.NewLine & _
                   "Please select the location of the database extracted from the setup package!")
            btnSettings_Click(Nothing, Nothing)
        Else
            If File.Exists(txtDBPathAndFileName.Text) = False Then
                MsgBox("Database file not found." & Environment.NewLine & _
                       "Please select the location of the database extracted from the setup package!")
                btnSettings_Click(Nothing, Nothing)
            End If
        End If

        ' The connection is rebuilt on every search, so a path changed by the picker above takes
        ' effect immediately.
        If File.Exists(txtDBPathAndFileName.Text) Then
            m_cSQLite_Local = New clsSQLite_Local("Data Source=" & txtDBPathAndFileName.Text & ";Version=3;Password=" & m_sDBPassword & ";New=False;Compress=True;")

            ToolStripStatusLabel1.Text = "Please wait. Searching..."
            ToolStripStatusLabel1.ForeColor = Color.White
            ToolStripStatusLabel1.BackColor = Color.Red
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' The eight filters go in a fixed order; empty boxes are passed as empty strings, and
            ' the tooltips offer % as wildcard.
            m_dtFiles = m_cSQLite_Local.GetEntities(txtTextModelSpace.Text, txtTextPaperSpace.Text, txtTextInBlocks.Text, txtLayers.Text, txtBlockDefinitions.Text, txtBlockReferences.Text, txtFilePath.Text, txtFileName.Text)

            dgvMain.DataBindings.Clear()
            dgvMain.DataSource = m_dtFiles

            Dim i As Integer
            ' Walks from the last column back to the first. Names ending in ID or Val and names
            ' with an underscore are hidden, so "FileID" and a field such as "Block_Name"
            ' disappear while "File Path" and "File Name" stay. Hidden columns keep their values,
            ' which the grid click handler reads through Cells("FileID").
            For i = dgvMain.Columns.Count To 1 Step -1
                If dgvMain.Columns(i - 1).Name.EndsWith("ID") = True Or dgvMain.Columns(i - 1).Name.EndsWith("Val") = True Then
                    dgvMain.Columns(dgvMain.Columns(i - 1).Name).Visible = False
                    Continue For
                End If
                If dgvMain.Columns(i - 1).Name.Contains("_") = True Then
                    dgvMain.Columns(dgvMain.Columns(i - 1).Name).Visible = False
                    Continue For
                End If
            Next

            If dgvMain.Columns.Contains("File Path") = True Then
                'set the column size
                dgvMain.Columns("File Path").Width = 120
            End If

            ' A new style each time gives every other row a light grey background.
            Dim rowsStyle As New DataGridViewCellStyle
            rowsStyle.BackColor = Color.WhiteSmoke
            dgvMain.AlternatingRowsDefaultCellStyle = rowsStyle

            ' Counts the rows the grid holds after binding.
            lblTotalRows.Text = "Total: " & dgvMain.Rows.Count.ToString
            ResetInterface()
        End If
    End Sub
    ''' <summary>
    ''' Lists every record through GetAllRec after clearing the filters. Unlike btnSearch_Click it
    ''' builds the link columns here, binds them to "File Path" and "File Name", and hides only ID
    ''' and Val columns.
    ''' </summary>
    Private Sub btnShowAllFiles_ClickOLD(sender As Object, e As EventArgs)
        ToolStripStatusLabel1.Text = "Please wait. Searching..."
        ToolStripStatusLabel1.ForeColor = Color.White
        ToolStripStatusLabel1.BackColor = Color.Red
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        ClearFields()
        m_dtFiles = m_cSQLite_Local.GetAllRec()

        dgvMain.DataBindings.Clear()
        dgvMain.DataSource = m_dtFiles

        Dim i As Integer

        Dim myLinkColumn As Windows.Forms.DataGridViewLinkColumn
        ' Configure the File Path Column.
        myLinkColumn = New DataGridViewLinkColumn
        With myLinkColumn
            .DataPropertyName = "File Path"
            .Name = "File Path"
            .HeaderText = "File Path"
            .SortMode = DataGridViewColumnSortMode.Automatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
        ' Add the link columns for each.
        dgvMain.Columns.Add(myLinkColumn)

        ' Starts from an empty style rather than a copy of the grid's default style.
        Dim anotherStyle As New DataGridViewCellStyle
        ' Change the selection background to SkyBlue.
        anotherStyle.SelectionBackColor = Color.SkyBlue
        dgvMain.DefaultCellStyle = anotherStyle

        Dim myLinkColumn1 As Windows.Forms.DataGridViewLinkColumn
        ' Configure the File Name Column.
        myLinkColumn1 = New DataGridViewLinkColumn
        With myLinkColumn1
            .DataPropertyName = "File Name"
            .Name = "File Name"
            .HeaderText = "File Name"
            .SortMode = DataGridViewColumnSortMode.Automatic
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
        ' Add the link columns for each.
        dgvMain.Columns.Add(myLinkColumn1)

        dgvMain.DefaultCellStyle = anotherStyle

        'make columns invisible
        For i = dgvMain.Columns.Count To 1 Step -1
            If dgvMain.Columns(i - 1).Name.EndsWith("ID") = True Or dgvMain.Columns(i - 1).Name.EndsWith("Val") = True Then dgvMain.Columns(dgvMain.Columns(i - 1).Name).Visible = False
        Next

        If dgvMain.Columns.Contains("File Path") = True Then
            'set the column size
            dgvMain.Columns("File Path").Width = 120
        End If

        Dim rowsStyle As New DataGridViewCellStyle
        rowsStyle.BackColor = Color.WhiteSmoke
        dgvMain.AlternatingRowsDefaultCellStyle = rowsStyle

        lblTotalRows.Text = "Total: " & dgvMain.Rows.Count.ToString

        ResetInterface()
    End Sub
    ''' <summary>
    ''' Clears the filters and runs the normal search, the same empty-filter query Form1_Load runs
    ''' at start.
    ''' </summary>
    Private Sub btnShowAllFiles_Click(sender As Object, e As EventArgs) Handles btnListAllFiles.Click

        ClearFields()
        btnSearch_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Row index -1 is the header row, which is ignored. Clicks are refused while the Exit button
    ''' reads "Cancel".
    ''' </summary>
    Private Sub dgvMain_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMain.CellContentClick

        If e.RowIndex >= 0 Then

            If btnExit.Text = "Cancel" Then 'search is running
                MsgBox("The application cannot open files while searching!" & Chr(13) & _
                        "You can press Cancel button or wait for the search to end, then click on links again to open files or folders.")

                Exit Sub
            End If

            Try
                Dim path As String

                ' A missing folder offers to delete the file's entries by FileID and then searches
                ' again; an existing folder is opened by the shell. Exit Sub keeps the File Name
                ' branch from running for the same click.
                If e.ColumnIndex = dgvMain.Columns("File Path").Index Then
                    path = dgvMain.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString
                    If System.IO.Directory.Exists(path) = False Then
                        If MsgBox("Folder:" & Chr(13) & Chr(10) & path & Chr(13) & Chr(10) & "is not found. " & Chr(13) & Chr(10) & "Do you wish to remove related data from the database?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            m_cSQLite_Local.DeleteOrphanFileEntries(dgvMain.Rows(e.RowIndex).Cells("FileID").Value.ToString)
                            btnSearch_Click(Nothing, Nothing)
                            Exit Sub
                        End If
                    Else
                        Process.Start(path)
                    End If
                    Exit Sub

                End If

                If e.ColumnIndex = dgvMain.Columns("File Name").Index Then
                    ' Name is appended to path with no separator, so stored paths must end with
                    ' one: "C:\Drawings\" and "A1.dwg" give "C:\Drawings\A1.dwg".
                    path = dgvMain.Rows(e.RowIndex).Cells("File Path").Value.ToString & dgvMain.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString
                    If System.IO.File.Exists(path) = False Then
                        If MsgBox("File:" & Chr(13) & Chr(10) & path & Chr(13) & Chr(10) & "is not found. " & Chr(13) & Chr(10) & "Do you wish to remove related data from the database?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            ' Searching again with the current filters drops the deleted rows from
                            ' the grid.
                            m_cSQLite_Local.DeleteOrphanFileEntries(dgvMain.Rows(e.RowIndex).Cells("FileID").Value.ToString)
                            btnSearch_Click(Nothing, Nothing)

                        End If
                    Else
                        Process.Start(path)
                    End If

                End If

            Catch ex As Exception
                ' Any failure, such as a missing column or an empty cell value, is shown as full
                ' exception text instead of ending the application.
                MsgBox(ex.ToString)
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Only text boxes placed directly in GroupBox1 are cleared; those nested in other containers
    ''' keep their text.
    ''' </summary>
    Private Sub ClearFields()
        For Each ctrl As Control In GroupBox1.Controls
            If TypeOf ctrl Is TextBox Then
                ctrl.Text = ""
            End If
        Next
    End Sub
    ''' <summary>
    ''' Undoes the busy state set by Form1_Load and btnSearch_Click; DoEvents paints the restored
    ''' status before the form is enabled again.
    ''' </summary>
    Private Sub ResetInterface()
        ToolStripStatusLabel1.Text = "Ready !"
        ToolStripStatusLabel1.ForeColor = Control.DefaultForeColor
        ToolStripStatusLabel1.BackColor = Color.FromKnownColor(KnownColor.Control)
        Me.Cursor = Cursors.Default
        Application.DoEvents()
        Me.Enabled = True
        btnExit.Text = "Exit"
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As System.Object, _
                      ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                      Handles MyBase.FormClosing
        ' Saved while the form is still open, so its current state is what gets stored.
        m_cMainFormSettings.SaveFormSettings(Me)

        'write in log file on close
        clsLogToFile.WriteToErrorLog(clsLogToFile.Title.ApplicationClosed, "", "")

        ' Forces a collection and waits for pending finalizers before the process ends.
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()

    End Sub

End Class
