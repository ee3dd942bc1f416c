Imports Base

Public Class BaseTests

    <Fact>
    Public Sub FormSettings_TextBoxesAtAnyDepthAndBounds_ComeBackInANewForm()
        Dim sOld As String = "C:\Drawings\DWG_Search.db"
        ' The first form is saved and disposed; the second form, with the same Name, must get
        ' everything back from the file alone.
        Using frm As New Form With {.Name = "SettingsTestForm", .StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(40, 50, 400, 300)}
            Dim grp As New GroupBox
            grp.Controls.Add(New TextBox With {.Name = "txtInGroup", .Text = sOld})
            ' One TextBox sits inside a GroupBox and one sits on the form, which tests the
            ' recursive save and the deep Find on load.
            frm.Controls.AddRange({grp, New TextBox With {.Name = "txtTop", .Text = "2015"}})
            Call New clsMainFormSettings().SaveFormSettings(frm)
        End Using

        ' No bounds or StartPosition are set here, so the bounds checked below can only come from
        ' the settings file.
        Using frm As New Form With {.Name = "SettingsTestForm"}
            Dim grp As New GroupBox
            grp.Controls.Add(New TextBox With {.Name = "txtInGroup"})
            frm.Controls.AddRange({grp, New TextBox With {.Name = "txtTop"}})
            Call New clsMainFormSettings().LoadFormSettings(frm)

            Assert.Equal(sOld, frm.Controls.Find("txtInGroup", True)(0).Text)
            Assert.Equal("2015", frm.Controls.Find("txtTop", True)(0).Text)
            Assert.Equal(New Rectangle(40, 50, 400, 300), frm.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub LogToFile_WritesOneDatedLinePerCall()
        ' The log is shared by every run of the program, so lines are counted before the calls; a
        ' missing file counts as 0.
        Dim iBefore As Integer = If(File.Exists(clsLogToFile.LogFile), File.ReadAllLines(clsLogToFile.LogFile).Length, 0)

        clsLogToFile.WriteToErrorLog(clsLogToFile.Title.Start, "first", "")
        clsLogToFile.WriteToErrorLog(clsLogToFile.Title.All, "second", "more")

        Dim sLines() As String = File.ReadAllLines(clsLogToFile.LogFile)
        Assert.Equal(iBefore + 2, sLines.Length)
        ' The last line must be the date, then the title name "All", then both texts, each
        ' separated by tabs.
        Assert.Matches("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\tAll\tsecond\tmore$", sLines.Last)
    End Sub

    ''' <summary>
    ''' A window of the running program, here the test assembly, version 1.0.0.0.
    ''' </summary>
    Private Class ProgramForm
        Inherits Form
    End Class

    <Theory>
    <InlineData("1.1", "New version")>
    <InlineData("1.0.0.0", "Help")>
    <InlineData(Nothing, "Help")>
    Public Sub HelpAndVersion_SaysNewVersionOnlyWhenTheAddressNamesANewerOne(ByVal sNewest As String, ByVal sExpected As String)
        ' The address has no extension, because Check itself appends ".txt".
        Dim sAddress As String = Path.Combine(NewFolder, "Setup")
        If sNewest IsNot Nothing Then File.WriteAllText(sAddress & ".txt", sNewest)
        ' ProgramForm makes the test assembly the program whose version Check compares against.
        Using frm As New ProgramForm
            Dim hv As New HelpAndVersion
            frm.Controls.Add(hv)
            frm.Show()
            ' A file URI lets WebClient read the version file from disk.
            hv.Check(New Uri(sAddress).AbsoluteUri)
            Dim sw As Stopwatch = Stopwatch.StartNew
            ' The loop pumps messages so that the BeginInvoke from the background thread can run;
            ' it stops when the text changes or after 1.5 seconds.
            Do While sw.ElapsedMilliseconds < 1500 And hv.Controls(0).Text = "Help"
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop

            ' Controls(0) is the control's only button.
            Assert.Equal(sExpected, hv.Controls(0).Text)
        End Using
    End Sub

End Class
