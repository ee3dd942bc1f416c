Imports System.Reflection

''' <summary>
''' What the tests share: a copy of the shipped database, the programs' connection string, the
''' controls of a form by name, the trial file and the programs' own windows answered as a user would.
''' </summary>
Friend Module Helpers

    ''' <summary>
    ''' A fresh copy of the DWG_Search.db that ships beside the programs.
    ''' </summary>
    Friend Function NewDatabase() As String
        Dim sFolder As String = NewFolder()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DWG_Search.db"), Path.Combine(sFolder, "DWG_Search.db"))
        Return Path.Combine(sFolder, "DWG_Search.db")
    End Function

    Friend Function NewFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath, Path.GetRandomFileName)
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    ''' <summary>
    ''' The connection string both programs build from the database path.
    ''' </summary>
    Friend Function ConnectionString(ByVal sDatabase As String) As String
        Return "Data Source=" & sDatabase & ";Version=3;Password=DB_PASSWORD;New=False;Compress=True;"
    End Function

    Friend Function Query(ByVal sDatabase As String, ByVal sSQL As String) As DataTable
        Return New DWG_Search.clsSQLite(ConnectionString(sDatabase)).GetDataTable(sSQL)
    End Function

    Friend Function Column(ByVal dt As DataTable, ByVal sColumn As String) As String()
        Return dt.Rows.Cast(Of DataRow).Select(Function(r) r(sColumn).ToString).ToArray
    End Function

    Friend Function Ctl(Of T As Control)(ByVal frm As Form, ByVal sName As String) As T
        Return CType(frm.Controls.Find(sName, True)(0), T)
    End Function

    Friend Function TrialFile() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "DWGSearch", "trial.txt")
    End Function

    ''' <summary>
    ''' A trial that began iDaysAgo with no search made yet.
    ''' </summary>
    Friend Sub StartTrial(ByVal iDaysAgo As Integer)
        Directory.CreateDirectory(Path.GetDirectoryName(TrialFile))
        File.WriteAllLines(TrialFile, {Today.AddDays(-iDaysAgo).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), "0"})
    End Sub

    ''' <summary>
    ''' A stand-in drawing (the text form the AutoCAD stand-in reads).
    ''' </summary>
    Friend Function Drawing(ByVal sFolder As String, ByVal sName As String, ByVal ParamArray sLines() As String) As String
        Directory.CreateDirectory(sFolder)
        File.WriteAllLines(Path.Combine(sFolder, sName), sLines)
        Return Path.Combine(sFolder, sName)
    End Function

    ''' <summary>
    ''' Runs Start Indexing of DWGIndexer's main window on a database and a folder of drawings, and
    ''' hands back the window, still open.
    ''' </summary>
    Friend Function Index(ByVal sDatabase As String, ByVal sFolder As String, Optional ByVal bAllFiles As Boolean = False, Optional ByVal bSubfolders As Boolean = True, Optional ByVal dialogs As Dialogs = Nothing) As Form
        Dim frm As New DWG_Indexer.Form1
        Ctl(Of TextBox)(frm, "txtDBPathAndFileName").Text = sDatabase
        Ctl(Of TextBox)(frm, "txtWorkingDirectory").Text = sFolder
        frm.Show()
        Ctl(Of CheckBox)(frm, "chkIncludeSubfolders").Checked = bSubfolders
        Ctl(Of RadioButton)(frm, "radAllFiles").Checked = bAllFiles
        Using If(dialogs, New Dialogs)
            Ctl(Of Button)(frm, "btnStartIndexing").PerformClick()
        End Using
        Return frm
    End Function

End Module

''' <summary>
''' Answers the programs' message boxes in turn with the given buttons (No, Cancel or OK when none
''' is left) and closes their other dialogs, keeping what each one said. A WinForms timer ticks
''' inside the modal loop of the window it answers.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly m_sAnswers As Queue(Of String)
    Private ReadOnly m_oAnswered As New HashSet(Of Form)
    Private ReadOnly m_oShown As New Dictionary(Of Form, Stopwatch)
    Private WithEvents tmrAnswer As New Timer With {.Interval = 50}

    Public Sub New(ByVal ParamArray sAnswers() As String)
        m_sAnswers = New Queue(Of String)(sAnswers)
        tmrAnswer.Start()
    End Sub

    Private Sub tmrAnswer_Tick(sender As Object, e As EventArgs) Handles tmrAnswer.Tick
        ' Nothing is answered under DWGSearch's splash screen: while its thread runs, Mono's X11
        ' driver may blink the caret of a closing window from that thread and crash.
        If Application.OpenForms.OfType(Of DWG_Search.frmSplashScreen).Any Then Exit Sub
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
            ' A window is answered once, after it has been up for a moment, as a user would.
            If Not frm.Visible OrElse m_oAnswered.Contains(frm) Then Continue For
            If Not m_oShown.ContainsKey(frm) Then m_oShown(frm) = Stopwatch.StartNew
            If m_oShown(frm).ElapsedMilliseconds < 300 Then Continue For
            m_oAnswered.Add(frm)
            If frm.GetType.Name = "MessageBoxForm" Then
                ' Mono's message box keeps its text in this field and its answers as buttons.
                Seen.Add(CStr(frm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)))
                Dim sAnswers() As String = If(m_sAnswers.Count > 0, {m_sAnswers.Dequeue}, {"No", "Cancel", "OK"})
                frm.Controls.OfType(Of Button).First(Function(b) sAnswers.Contains(b.Text)).PerformClick()
            ElseIf frm.Modal And Not frm.InvokeRequired Then
                Seen.Add(frm.Text & ": " & String.Join(" ", frm.Controls.OfType(Of Label).Select(Function(l) l.Text)))
                frm.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmrAnswer.Dispose()
    End Sub

End Class
