' Builds a desktop indexer that walks a folder tree for drawing files, reads their contents
' through an AutoCAD object wrapper and stores the results in a SQLite database. A run starts in
' btnStartIndexing_Click, which checks inputs, starts AutoCAD, and may clear the database. It then
' calls RecursiveSearch, which decides per file whether ReadEntities must index it again. The text
' of btnExit is shared state: it reads "Cancel" while a run is active, and clicking it sets
' "Exit". The loops check for that after each Application.DoEvents call and stop early. Database
' access goes through m_cSQLite_Local, which is rebuilt whenever the database path text changes.
Imports Base
Imports System.IO
Imports System.Windows
Imports System.Threading
Imports System.Data
Imports Base.clsError
Imports Base.clsLogToFile
Imports System.Linq
Imports System.Data.SQLite
Public Class Form1
    ''' <summary>
    ''' Files properties.
    ''' </summary>
    Public Structure AllFiles
        Public cInfo As System.IO.FileInfo
        Public sFileName As String
        Public sFilePath As String
        Public sFileSize As String
        Public sFileType As String
        Public sLastWriteTime As String
        Public sCreationTime As String
        Public sLastAccessTime As String
        Public sAttributes As String
        ''' <summary>
        ''' Each entry is given a one-element BlockDefProp array when it is added, so the array is
        ''' never Nothing for a found file.
        ''' </summary>
        Public BlockDefProp() As BlockProperties
    End Structure
    ''' <summary>
    ''' Block properties.
    ''' </summary>
    Public Structure BlockProperties
        Public sName As String
        Public iCount As Integer
        Public bIsXRef As Boolean
        Public bIsLayout As Boolean
        Public iUnits As Short
        Public bExplodable As Boolean
    End Structure
    ''' <summary>
    ''' Hold the main form's settings.
    ''' </summary>
    Dim m_cMainFormSettings As clsMainFormSettings
    Private m_sDBPassword As String = "DB_PASSWORD"
    Private m_cSQLite_DefaultPath As String = Base.clsUtil.Path_FixTrailingSeparator(Application.StartupPath, "")
    Private m_cSQLite_DB_Name As String = "DWG_Search.db"
    ''' <summary>
    ''' This starts with an empty connection string and is replaced by
    ''' txtDBPathAndFileName_TextChanged as soon as a database path is set.
    ''' </summary>
    Private WithEvents m_cSQLite_Local As New clsSQLite_Local("")
    Private m_bIs_DB_ReadOnly As Boolean = True
    Private m_oDBX As clsObjectDBXLateBind
    ''' <summary>
    ''' Times a single indexing run. It is started before the search, stopped after it, and reset
    ''' once the elapsed time has been shown.
    ''' </summary>
    Private m_PerformanceTime As New Stopwatch
    ''' <summary>
    ''' Default form constructor.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        'Log the program start
        WriteToErrorLog(Title.Start, "", "")

        ' Settings are loaded before the defaults below, so the "2015" version default applies
        ' only when the box is still empty after loading.
        m_cMainFormSettings = New clsMainFormSettings
        m_cMainFormSettings.LoadFormSettings(Me)

        ToolStripStatusLabel1.Spring = True
        ToolStripStatusLabel1.TextAlign = ContentAlignment.MiddleLeft


        Me.DoubleBuffered = True


        radNewAndModifiedFiles.Checked = True


        'Paint the background
        clsGradients.PaintControl(Me, Color.LightSkyBlue, Color.White)

        If txtAutoCAD_Version.Text.Trim = "" Then
            txtAutoCAD_Version.Text = "2015"
        End If
    End Sub
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' The window title is built from the assembly name plus the major and minor version
            ' only; the build and revision numbers are left out.
            Me.Text = My.Application.Info.AssemblyName & " ~ Ver." & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & " ~ Example Software"

            ToolStripStatusLabel1.Text = "Initialisation..."
            ToolStripStatusLabel1.ForeColor = Color.White
            ToolStripStatusLabel1.BackColor = Color.Red
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            ' The form is shown and then disabled, so the window is visible but cannot be used
            ' while the startup checks run. ResetInterface enables it again at the end.
            Me.Show()
            Me.Enabled = False

            HelpAndVersion1.Check("http://www.vendor.example/AutoCAD/DWG_Search/DWG_SearchSetup")

            ' An empty path and a path to a file that does not exist both lead to the same prompt
            ' and file dialog.
            If txtDBPathAndFileName.Text.Length < 1 Then
                MsgBox("Database file not found." & Environment.NewLine & "Please select the location of the database extracted from the setup package!")
                btnSelectDB_Click(Nothing, Nothing)
            ElseIf Not System.IO.File.Exists(txtDBPathAndFileName.Text) Then
                MsgBox("Database file not found." & Environment.NewLine & "Please select the location of the database extracted from the setup package!")
                btnSelectDB_Click(Nothing, Nothing)
            End If

            chkIncludeSubfolders.CheckState = CheckState.Checked

            'Create DBX object
            m_oDBX = New clsObjectDBXLateBind(btnExit.Text)

            ' The file is checked again because the user may have cancelled the dialog. Totals are
            ' read only for a file that exists.
            If File.Exists(txtDBPathAndFileName.Text) Then
                m_cSQLite_Local.ReadTotals(lblTotalFiles.Text, lblTotalBlockDef.Text, lblTotalBlockRef.Text, lblTotalText.Text, lblLayers.Text)
            End If
        Catch ex As Exception
            ' Startup errors are reported here. ResetInterface sits outside the Try, so the form
            ' is re-enabled even after an error.
            FormatErrorText(ex, "")
        End Try

        ResetInterface()
    End Sub
    ''' <summary>
    ''' This also sets btnExit.Text back to "Exit", which ends any run that is still checking the
    ''' button for a cancel.
    ''' </summary>
    Private Sub ResetInterface()
        ToolStripStatusLabel1.Text = "Ready !"
        ToolStripStatusLabel1.ForeColor = DefaultForeColor
        ToolStripStatusLabel1.BackColor = Color.FromKnownColor(KnownColor.Control)
        Me.Cursor = Cursors.Default
        Application.DoEvents()
        Me.Enabled = True
        btnExit.Text = "Exit"
    End Sub

    'region "Database Region"
    Private Sub btnSelectDB_Click(sender As Object, e As EventArgs) Handles btnSelectDB.Click

        OpenFileDialog1.Title = "Select location of database file (DWG_Search.mdb)"
        OpenFileDialog1.Filter = "DWG_Search.db|DWG_Search.db"
        OpenFileDialog1.FileName = "DWG_Search.db"
        ' The dialog opens near the current path text. If the user cancels, the path and the
        ' connection stay as they were.
        OpenFileDialog1.InitialDirectory = txtDBPathAndFileName.Text
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            txtDBPathAndFileName.Text = OpenFileDialog1.FileName
        End If

        ''Read the values needed to show statistics on the form
        If File.Exists(txtDBPathAndFileName.Text) Then
            m_cSQLite_Local.ReadTotals(lblTotalFiles.Text, lblTotalBlockDef.Text, lblTotalBlockRef.Text, lblTotalText.Text, lblLayers.Text)
        End If
    End Sub

    Private Sub txtDBPathAndFileName_TextChanged(sender As Object, e As EventArgs) Handles txtDBPathAndFileName.TextChanged
        ' Setting the path text, whether from the dialog or from loaded settings, replaces the
        ' database wrapper with one bound to the new file. That is why ReadTotals right after a
        ' selection already reads the new database.
        m_cSQLite_Local = New clsSQLite_Local("Data Source=" & txtDBPathAndFileName.Text & ";Version=3;Password=" & m_sDBPassword & ";New=False;Compress=True;")


    End Sub

    'region "Working Directory Region"
    Private Sub btnChangeFolder_Click(sender As Object, e As EventArgs) Handles btnChangeFolder.Click

        FolderBrowserDialog1.ShowNewFolderButton = False
        FolderBrowserDialog1.SelectedPath = txtWorkingDirectory.Text
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            txtWorkingDirectory.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    'region "Start Processing Region"
    ''' <summary>
    ''' Starts indexing
    ''' </summary>
    Private Sub btnStartIndexing_Click(sender As Object, e As EventArgs) Handles btnStartIndexing.Click

        If Len(txtDBPathAndFileName.Text) = 0 Then
            'Check if database location is specified
            MsgBox("Database file not found." & Environment.NewLine & "Please select the location of the database extracted from the setup package!")
            btnSelectDB_Click(Nothing, Nothing)
        ElseIf Not System.IO.File.Exists(txtDBPathAndFileName.Text) Then
            MsgBox("Database file not found." & Environment.NewLine & "Please select the location of the database extracted from the setup package!")
            btnSelectDB_Click(Nothing, Nothing)
        End If
        ' After the prompt the path is checked again. A cancelled or wrong selection ends the run
        ' here, before any AutoCAD work starts.
        If Not System.IO.File.Exists(txtDBPathAndFileName.Text) Then Exit Sub

        ' Only a numeric version is accepted, because CInt converts it later for CreateAutoCAD and
        ' GetObjectDBX.
        If Not IsNumeric(txtAutoCAD_Version.Text) Then
            MsgBox("The AutoCAD Version should be numeric !")
            Return
        End If

        ''If the delete all files is checked then ask the user if he is sure
        If radAllFiles.Checked Then
            ' A full rebuild deletes all stored data, so the user must confirm it first. Choosing
            ' Cancel stops the run with nothing changed.
            If MsgBox("The existing database data will be deleted!" & ControlChars.CrLf & " Are you sure you want to replace all existing data?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
        End If


        Dim objGrowl As New Growl_Notification.clsGrowl_Notification
        objGrowl.ShowMessageBox(Growl_Notification.typeOfNotification_enum.Warning, "The program may appear unresponsive when indexing large files." & ControlChars.CrLf & "Please be patient" & ControlChars.CrLf & "Should you decide to stop the indexing, click on Cancel button.", Nothing, False, Nothing, "")

        If Len(txtWorkingDirectory.Text) = 0 Or Not System.IO.Directory.Exists(txtWorkingDirectory.Text) Then
            'Check if working folder location is specified
            txtWorkingDirectory.Focus()
            MsgBox("Please select a folder!")
            Exit Sub
        End If
        'check if there are more than 1 AutoCad sessions running
        If m_oDBX.IsProcessRunning("acad") > 1 Then
            MsgBox("You have multiple AutoCad sessions open!" & ControlChars.CrLf & "Please close the extra AutoCad sessions and try again!")
            Return
        End If

        ToolStripStatusLabel1.Text = "Please wait. Initializing!"
        ToolStripStatusLabel1.ForeColor = Color.White
        ToolStripStatusLabel1.BackColor = Color.Red
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()


        'AutoCad start
        If Not m_oDBX.CreateAutoCAD(CInt(txtAutoCAD_Version.Text), False) Then
            ToolStripStatusLabel1.Text = "Cannot connect to AutoCAD!"
        End If


        ' The connection is tried twice, with a one-second pause in between. If the second try
        ' also fails, an exception is thrown.
        If Not m_oDBX.GetObjectDBX(CInt(txtAutoCAD_Version.Text)) Then
            System.Threading.Thread.Sleep(1000)
            If Not m_oDBX.GetObjectDBX(CInt(txtAutoCAD_Version.Text)) Then
                ToolStripStatusLabel1.Text = "Cannot connect to AutoCAD!"
                Throw New System.Exception("Cannot connect to AutoCAD!")
            End If
        End If

        ' For a full rebuild the data is deleted, the totals labels are refreshed, and then Vacuum
        ' is called.
        If radAllFiles.Checked Then
            m_cSQLite_Local.DeleteAllExistingData()
            m_cSQLite_Local.ReadTotals(lblTotalFiles.Text, lblTotalBlockDef.Text, lblTotalBlockRef.Text, lblTotalText.Text, lblLayers.Text)
            m_cSQLite_Local.Vacuum()
        End If


        'if you open the datasets then they won't close after the function is exited.
        m_cSQLite_Local.InitializeDataSets()

        ' A trailing backslash keeps the folder text in the same form as the directory names that
        ' RecursiveSearch builds.
        If txtWorkingDirectory.Text.EndsWith("\") = False Then
            txtWorkingDirectory.Text = txtWorkingDirectory.Text & "\"
        End If


        ' DisableInterface turns off every button, so the Exit button is turned back on and
        ' renamed "Cancel". That name marks the run as active for RecursiveSearch and
        ' ReadEntities.
        DisableInterface()
        btnExit.Enabled = True
        btnExit.Text = "Cancel"
        lblTimeSearch.Text = ""

        ToolStripStatusLabel1.Text = "Please wait. Searching. . ."
        ToolStripStatusLabel1.ForeColor = Color.White
        ToolStripStatusLabel1.BackColor = Color.Red
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        'start the timer
        m_PerformanceTime.Start()

        'Create an array that holds the file info
        Dim arrFiles(0) As AllFiles
        ' Element 0 is a placeholder, so once files are added, UBound equals the number of files
        ' found. For example, after three files UBound(arrFiles) is 3.
        ReDim arrFiles(UBound(arrFiles)).BlockDefProp(0)

        RecursiveSearch(txtWorkingDirectory.Text, "*.dwg", arrFiles)

        'close the current file and open a new dwg without any entries
        'this is done so that the SetupPackage.dwg can be safely moved or deleted
        m_oDBX.OpenDoc(My.Application.Info.DirectoryPath & "\wa.dwg")

        m_PerformanceTime.Stop()

        ' Hours come from the floored TotalHours, so runs longer than a day are not wrapped. An
        ' elapsed time of 1 h 2 min 5.7 s shows as "01:02:05".
        lblTimeSearch.Text = "Process completed in " & String.Format("{0:00}:{1:00}:{2:00}", Math.Floor(m_PerformanceTime.Elapsed.TotalHours), m_PerformanceTime.Elapsed.Minutes, m_PerformanceTime.Elapsed.Seconds) & " [h:min:sec]"
        ''After completion reset the stop watch
        m_PerformanceTime.Reset()

        EnableInterface()
        ' If the text still reads "Cancel", the user did not cancel, so the run is marked as
        ' finished. After a cancel, btnExit_Click has already set "Exit" and the status set by
        ' RecursiveSearch stays.
        If btnExit.Text = "Cancel" Then    'the user pressed cancel
            ToolStripStatusLabel1.Text = ""
            btnExit.Text = "Exit"
            ToolStripStatusLabel1.Text = "Finished searching"
            ToolStripStatusLabel1.ForeColor = ColorTranslator.FromOle(49152)

        End If


        ' The outcome (finished, cancelled or interrupted) stays in the status bar after the reset.
        Dim sOutcome As String = ToolStripStatusLabel1.Text
        ResetInterface()
        ToolStripStatusLabel1.Text = sOutcome

        ' Totals are read again so the labels show what this run added. AutoCAD is then closed, so
        ' every run starts a new session.
        m_cSQLite_Local.ReadTotals(lblTotalFiles.Text, lblTotalBlockDef.Text, lblTotalBlockRef.Text, lblTotalText.Text, lblLayers.Text)
        m_oDBX.CloseActiveDocument(False, "")
        m_oDBX.CloseAutoCAD()
    End Sub

    ''' <summary>
    ''' Works depth-first. Each folder's files are handled before its subfolders. The same
    ''' FoundFiles array is passed down by reference and grows by one entry for each drawing.
    ''' </summary>
    Private Sub RecursiveSearch(ByVal sPath As String, ByVal strPattern As String, ByRef FoundFiles() As AllFiles)

        ToolStripStatusLabel1.Text = "Searching directory: " & sPath
        Application.DoEvents()

        ' Checked when each folder is entered, so a cancel stops any deeper folders from being
        ' searched.
        If btnExit.Text = "Exit" Then
            ToolStripStatusLabel1.Text = "User Cancelled"
            Return
        End If

        Dim oDirs() As String = Nothing ' Array of folder names.
        Dim oFiles As String() = Nothing ' Array of file names.

        ' Both lists are read in one Try. If GetDirectories fails, both stay Nothing. If only
        ' GetFiles fails, the subfolders are still searched but this folder's files are skipped.
        Try
            oDirs = Directory.GetDirectories(sPath)    ' Fill the array with folder names from sPath.
            oFiles = Directory.GetFiles(sPath, strPattern)         ' Fill the array with Files from sPath.
        Catch ex As Exception
            WriteToErrorLog(Title.All, ex.ToString, "")
        End Try

        Dim thisFile As clsFileInfoEx = Nothing
        Dim FI As FileInfo

        If Not oFiles Is Nothing Then
            For Each strFile As String In oFiles
                Try
                    thisFile = New clsFileInfoEx(strFile)
                    FI = thisFile.FileInfo

                    'change the size of the array
                    ReDim Preserve FoundFiles(UBound(FoundFiles) + 1)
                    ' The new last element gets its own BlockDefProp array, just as the
                    ' placeholder did in btnStartIndexing_Click.
                    ReDim Preserve FoundFiles(UBound(FoundFiles)).BlockDefProp(0)
                    FoundFiles(UBound(FoundFiles)).cInfo = FI
                    lblTotalFilesFoundThisSession.Text = "Total files found this session: " & UBound(FoundFiles)

                    'this will give the opportunity to the program to provide user input in this Sub
                    Application.DoEvents()
                    ' DoEvents above lets a Cancel click run. A cancel leaves this folder at once,
                    ' and parent calls stop at the entry check when they recurse further.
                    If btnExit.Text = "Exit" Then    'the user pressed cancel
                        ToolStripStatusLabel1.Text = "User interrupted"
                        ToolStripStatusLabel1.ForeColor = Color.Red

                        Exit Sub

                    End If
                    Dim sDirectoryName As String
                    If FI.DirectoryName.EndsWith("\") = True Then
                        sDirectoryName = FI.DirectoryName
                    Else
                        sDirectoryName = FI.DirectoryName & "\"
                    End If


                    ' The lookup uses the directory with a trailing backslash plus the file name.
                    ' The result decides the action: none, re-index, or insert.
                    Dim dt As DataTable = m_cSQLite_Local.FindFileInDB(sDirectoryName, FI.Name)

                    Try

                        ' A single match is skipped only when its stored write time, formatted as
                        ' text, equals the file's write time and its message starts with the 12
                        ' characters "Indexed on: ".
                        If dt.Rows.Count = 1 Then
                            If CDate(dt.Rows(0)("LastWriteTime").ToString).ToString = FI.LastWriteTime.ToString Then
                                'check if the modified file has been completey indexed
                                If Mid(dt.Rows(0)("Message").ToString, 1, 12) <> "Indexed on: " Then
                                    ToolStripStatusLabel1.Text = "Indexing file: " & sDirectoryName & FI.Name
                                    m_cSQLite_Local.DeleteEntitiesData(dt.Rows(0)("FileID"))
                                    ReadEntities(FI, sDirectoryName, dt.Rows(0)("FileID"))
                                End If
                                'modified
                            Else
                                ToolStripStatusLabel1.Text = "Indexing file: " & sDirectoryName & FI.Name
                                m_cSQLite_Local.DeleteEntitiesData(dt.Rows(0)("FileID"))
                                ReadEntities(FI, sDirectoryName, dt.Rows(0)("FileID"))
                            End If
                        ElseIf dt.Rows.Count > 1 Then
                            Throw New Exception("File: " & sDirectoryName & FI.FullName & " is listed more than once.")
                        Else
                            ToolStripStatusLabel1.Text = "Indexing file: " & sDirectoryName & FI.Name
                            Application.DoEvents()
                            ' FileID 0 tells ReadEntities that no row exists, so ReadEntities
                            ' inserts one.
                            ReadEntities(FI, sDirectoryName, 0)
                        End If
                    Catch ex As Exception
                        FormatErrorText(ex, "")
                    End Try
                Catch ex As Exception
                    WriteToErrorLog(Title.All, ex.ToString, "")
                End Try
            Next
        End If

        ' The checkbox is read again at each level. Subfolders are searched only while it is
        ' checked.
        If chkIncludeSubfolders.Checked Then
            If Not (oDirs Is Nothing) Then
                For Each strFolder As String In oDirs   ' List the folders in oDirs.
                    RecursiveSearch(strFolder, strPattern, FoundFiles)

                    ' The statistics labels are refreshed after each subfolder, so the totals grow
                    ' during a long run.
                    m_cSQLite_Local.ReadTotals(lblTotalFiles.Text, lblTotalBlockDef.Text, lblTotalBlockRef.Text, lblTotalText.Text, lblLayers.Text)
                Next
            End If
        End If
    End Sub

    Private Sub ReadEntities(ByVal clsInfo As FileInfo, ByVal sDirectoryName As String, ByVal iFileID As Integer)
        Application.DoEvents()

        Dim strFileName As String = sDirectoryName & clsInfo.Name
        ' The current time is written as text and parsed back with en-US rules. This gives a
        ' DateTime to whole seconds, which is shown in the message with the current culture's
        ' ToString.
        Dim sTime As String = Convert.ToDateTime(Date.Now.ToString).ToString("MM-dd-yyyy HH:mm:ss")
        Dim provider As IFormatProvider = New System.Globalization.CultureInfo("en-US", True)
        Dim CurrentDate As DateTime = DateTime.ParseExact(sTime, "MM-dd-yyyy HH:mm:ss", provider)

        Try

            If m_oDBX.OpenDoc(strFileName) = True Then

                ' A new file is stored first with a not-completed message. If indexing stops
                ' partway, the next run's message check finds it and indexes it again.
                If iFileID = 0 Then iFileID = m_cSQLite_Local.InsertFileData(clsInfo, sDirectoryName, "Indexing not completed!")

                ''Block definitions
                Dim blnRetVal As Boolean
                Dim lngRetVal As Integer
                'Read block definitins
                blnRetVal = m_oDBX.GetBlockDefinitions(m_cSQLite_Local.Get_dtBlockDef, iFileID)
                'Write to datatable
                lngRetVal = m_cSQLite_Local.Insert_BlockDef(m_cSQLite_Local.Get_dtBlockDef, iFileID)

                'Block references and Xrefs
                blnRetVal = m_oDBX.GetBlockReferencesAndXrefsDBX(m_cSQLite_Local.Get_dtBlockRef, iFileID)
                lngRetVal = m_cSQLite_Local.Insert_BlockRef(m_cSQLite_Local.Get_dtBlockRef, iFileID)

                'Texts
                blnRetVal = m_oDBX.GetTextItems(m_cSQLite_Local.Get_dtText, iFileID)
                'Write to datatable
                lngRetVal = m_cSQLite_Local.Insert_TextItems(m_cSQLite_Local.Get_dtText, iFileID)

                'Layers
                blnRetVal = m_oDBX.Get_Layers(m_cSQLite_Local.Get_dtLayers, iFileID)
                'Write to datatable
                lngRetVal = m_cSQLite_Local.Insert_Layers(m_cSQLite_Local.Get_dtLayers, iFileID)

                'Update the messages only if the cancel button was not pressed
                If btnExit.Text = "Cancel" Then
                    'Update the sFileMessage so any modified files can be flagged
                    m_cSQLite_Local.UpdateFileMessage(clsInfo, iFileID, "Indexed on: " & CurrentDate.ToString)
                End If

            Else
                ' A file that cannot be opened is still recorded with an error message. Because
                ' the message does not start with "Indexed on: ", the next run tries it again.
                If iFileID = 0 Then
                    iFileID = m_cSQLite_Local.InsertFileData(clsInfo, sDirectoryName, "Error: Could not open file on: " & CurrentDate.ToString)
                Else
                    'Update the sFileMessage so any modified files can be flagged
                    m_cSQLite_Local.UpdateFileMessage(clsInfo, iFileID, "Error: Could not open file on: " & CurrentDate.ToString)
                End If
            End If
        Catch ex As Exception
            ' Only the exception message is logged here, while RecursiveSearch logs the full
            ' exception text.
            WriteToErrorLog(Title.All, ex.Message, "")
        End Try

    End Sub

    Private Sub btnExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnExit.Click
        ' During a run, clicking the button only re-enables the controls and sets the text to
        ' "Exit". The loops in RecursiveSearch see that change after their next DoEvents.
        If btnExit.Text = "Cancel" Then
            EnableInterface()
            btnExit.Text = "Exit"
        Else
            ' Outside a run, the button closes any open drawing and AutoCAD, closes the form, and
            ' then ends the process.
            If Not m_oDBX Is Nothing Then
                m_oDBX.CloseActiveDocument(False, "")
                m_oDBX.CloseAutoCAD()
            End If

            Me.Close()
            End
        End If

    End Sub
    ''' <summary>
    ''' Only direct child controls of the form of these four types are disabled. Other control types
    ''' and controls inside other containers are left as they are.
    ''' </summary>
    Private Sub DisableInterface()
        btnExit.Tag = "Cancel"
        Dim ctl As Control
        For Each ctl In Me.Controls
            If TypeOf ctl Is GroupBox Or TypeOf ctl Is Button Or TypeOf ctl Is TextBox Or TypeOf ctl Is CheckBox Then
                ctl.Enabled = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Every direct child control is enabled again, not only the ones DisableInterface turned off.
    ''' </summary>
    Private Sub EnableInterface()
        btnExit.Tag = "Exit"
        Dim ctl As Control
        For Each ctl In Me.Controls
            ctl.Enabled = True
        Next
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Settings are saved here, so the database path, folder and version are there again at the
        ' next start.
        m_cMainFormSettings.SaveFormSettings(Me)
        WriteToErrorLog(Title.Close, "", "")
        ' A collection is forced and pending finalizers are waited for before the form finishes
        ' closing.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' The web address is passed to Process.Start, which opens it with the system's default
        ' handler.
        System.Diagnostics.Process.Start("http://www.vendor.example")
    End Sub


End Class
