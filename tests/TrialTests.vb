Imports DWG_Search

Public Class TrialTests

    <Theory>
    <InlineData(0, 30)>
    <InlineData(12, 18)>
    <InlineData(31, 0)>
    Public Sub EachSearch_IsCounted_AndLeavesThirtyDaysLessTheDaysSinceFirstUse(ByVal iDaysAgo As Integer, ByVal lDaysLeft As Long)
        ' Days left are thirty minus the days since the start, never below zero: 12 days ago gives
        ' 18, and 31 gives 0. Each call adds one click.
        StartTrial(iDaysAgo)

        t.InregClickuri()
        t.InregClickuri()

        Assert.Equal(lDaysLeft, t.lZileramase)
        Assert.Equal(2L, t.lClickuri)
    End Sub

    <Fact>
    Public Sub FirstSearchEver_BeginsTheTrialToday()
        ' Without the file, the first call starts the trial and writes today's date, in invariant
        ' yyyy-MM-dd form, as its first line.
        File.Delete(TrialFile)

        t.InregClickuri()

        Assert.Equal(30L, t.lZileramase)
        Assert.Equal(Today.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), File.ReadAllLines(TrialFile)(0))
    End Sub

    <Fact>
    Public Sub Register_SaysTheKeyWasNotAccepted_AndTheCopyStaysUnregistered()
        Dim dialogs As New Dialogs
        Using frm As New tfr
            frm.Show()
            Using dialogs
                ' The key box and the button are found by type and caption.
                frm.Controls.OfType(Of TextBox).First.Text = "ABCD-1234"
                frm.Controls.OfType(Of Button).First(Function(b) b.Text = "Register").PerformClick()
            End Using
        End Using

        Assert.Equal({"The key was not accepted."}, dialogs.Seen)
        Assert.False(t.ein())
    End Sub

End Class
