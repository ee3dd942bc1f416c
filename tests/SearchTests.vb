Imports DWG_Search

''' <summary>
''' DWGSearch on a database that DWGIndexer filled from three stand-in drawings.
''' </summary>
Public Class SearchTests

    ''' <summary>
    ''' Shared by every test in the class, so all three drawings land in one folder.
    ''' </summary>
    Private Shared ReadOnly s_sFolder As String = NewFolder()
    ''' <summary>
    ''' Runs on first use only, so the drawings are written and indexed once. Tests either read this
    ''' database directly or copy it first. a.dwg has texts in model space, paper space and block
    ''' DOOR, plus an xref; b.dwg sits in sub; c.dwg shares the WALLS layer with a.dwg.
    ''' </summary>
    Private Shared ReadOnly s_sIndexed As New Lazy(Of String)(Function()
                                                                   Drawing(s_sFolder, "a.dwg", "LAYER 0", "LAYER WALLS", "BLOCK DOOR", "TEXT door tag", "END", "TEXT PUMP 101", "INSERT DOOR", "XREF SITEPLAN", "PAPER", "MTEXT Title block")
                                                                   Drawing(Path.Combine(s_sFolder, "sub"), "b.dwg", "LAYER PIPES", "BLOCK VALVE", "END", "TEXT PUMP 202", "INSERT VALVE")
                                                                   Drawing(s_sFolder, "c.dwg", "LAYER WALLS", "TEXT NOTE")
                                                                   Dim sDatabase As String = NewDatabase()
                                                                   Index(sDatabase, s_sFolder).Close()
                                                                   Return sDatabase
                                                               End Function)

    ''' <summary>
    ''' A copy of the indexed database, for a test that may change it.
    ''' </summary>
    Private Function IndexedDatabase() As String
        ' Overwrite is on, so the copy replaces any file already at the new path.
        Dim sDatabase As String = NewDatabase()
        File.Copy(s_sIndexed.Value, sDatabase, True)
        Return sDatabase
    End Function

    ''' <summary>
    ''' Takes exactly eight criteria, in this order: model text, paper text, block text, layers,
    ''' block definitions, block references, file path and file name. Fewer than eight throw. It
    ''' queries the shared database itself, so it suits only searches that change nothing.
    ''' </summary>
    Private Function Search(ByVal ParamArray sCriteria() As String) As DataTable
        Return New clsSQLite_Local(ConnectionString(s_sIndexed.Value)).GetEntities(sCriteria(0), sCriteria(1), sCriteria(2), sCriteria(3), sCriteria(4), sCriteria(5), sCriteria(6), sCriteria(7))
    End Function

    ''' <summary>
    ''' Messages shown during start-up and the splash wait land in the given Dialogs, which is
    ''' disposed here. The caller owns the returned form and disposes it.
    ''' </summary>
    Private Function StartForm(ByVal sDatabase As String, ByVal dialogs As Dialogs) As Form1
        Dim frm As New Form1
        Ctl(Of TextBox)(frm, "txtDBPathAndFileName").Text = sDatabase
        Using dialogs
            frm.Show()
            ' The splash screen closes itself on its own thread; one test's does not overlap the next.
            Dim sw As Stopwatch = Stopwatch.StartNew
            ' Gives up after five seconds, so a splash screen that never closes cannot hang the
            ' test.
            Do While Application.OpenForms.OfType(Of frmSplashScreen).Any And sw.ElapsedMilliseconds < 5000
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        End Using
        Return frm
    End Function

    Private Function Grid(ByVal frm As Form) As DataGridView
        Return Ctl(Of DataGridView)(frm, "dgvMain")
    End Function

    Private Function Total(ByVal frm As Form) As String
        Return Ctl(Of Label)(frm, "lblTotalRows").Text
    End Function

    <Fact>
    Public Sub Start_ListsEveryFileWithLinks_AndRemembersTheDatabase()
        ' A trial begun today, so the form opens with results.
        StartTrial(0)
        Dim sDatabase As String = IndexedDatabase()
        Using frm As Form1 = StartForm(sDatabase, New Dialogs)
            Assert.StartsWith("DWGSearch ~ Ver.1.0 ~ ", frm.Text)
            Assert.IsType(Of DataGridViewLinkColumn)(Grid(frm).Columns("File Path"))
            Assert.IsType(Of DataGridViewLinkColumn)(Grid(frm).Columns("File Name"))
            Assert.Equal("Total: 3", Total(frm))
            ' Both root-folder files come before sub\b.dwg in the expected order.
            Assert.Equal({"a.dwg", "c.dwg", "b.dwg"}, Grid(frm).Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("File Name").Value.ToString))
            frm.Close()
        End Using

        ' A fresh form reads back the path used by the first one.
        Using frm As New Form1
            Assert.Equal(sDatabase, Ctl(Of TextBox)(frm, "txtDBPathAndFileName").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Start_WithNoDatabase_SaysSoAndAsksForIt()
        ' OK answers both prompts: the missing-file notice, then the request for the database
        ' location.
        Dim dialogs As New Dialogs("OK")
        Using frm As Form1 = StartForm("", dialogs)
            Assert.Equal(2, dialogs.Seen.Count)
            Assert.StartsWith("Database file not found.", dialogs.Seen(0))
            Assert.StartsWith("Select location of database file (DWG_Search.db)", dialogs.Seen(1))
            Assert.Equal(0, Grid(frm).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SearchFields_GiveTheMatchingFiles_ThenListAllFilesEmptiesThem()
        StartTrial(0)
        Using frm As Form1 = StartForm(IndexedDatabase(), New Dialogs)
            ' %PUMP% matches a.dwg and b.dwg, and WALLS matches a.dwg and c.dwg, so only a.dwg
            ' holds both.
            Ctl(Of TextBox)(frm, "txtTextModelSpace").Text = "%PUMP%"
            Ctl(Of TextBox)(frm, "txtLayers").Text = "WALLS"
            Ctl(Of Button)(frm, "btnSearch").PerformClick()

            Assert.Equal("Total: 1", Total(frm))
            Assert.Equal("a.dwg", Grid(frm).Rows(0).Cells("File Name").Value)
            Assert.Equal("PUMP 101", Grid(frm).Rows(0).Cells("Text in Model Space").Value)

            ' Listing all files clears the boxes and shows all three files again.
            Ctl(Of Button)(frm, "btnListAllFiles").PerformClick()

            Assert.Equal("", Ctl(Of TextBox)(frm, "txtTextModelSpace").Text & Ctl(Of TextBox)(frm, "txtLayers").Text)
            Assert.Equal("Total: 3", Total(frm))
        End Using
    End Sub

    <Fact>
    Public Sub QuoteOrBracketTyped_IsReportedAsInvalid()
        StartTrial(0)
        Using frm As Form1 = StartForm(IndexedDatabase(), New Dialogs)
            ' The Dialogs passed to StartForm is already disposed. This one sees only the messages
            ' raised while typing: one per box with a bad character, and none for DOOR.
            Dim dialogs As New Dialogs
            Using dialogs
                Ctl(Of TextBox)(frm, "txtBlockReferences").Text = "DOOR"
                Ctl(Of TextBox)(frm, "txtFileName").Text = "O'Brien"
                Ctl(Of TextBox)(frm, "txtLayers").Text = "[A"
            End Using

            Assert.Equal({"Invalid character: '", "Invalid character: ["}, dialogs.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub ChangedDatabaseFile_IsReadByTheNextSearch()
        StartTrial(0)
        Using frm As Form1 = StartForm(IndexedDatabase(), New Dialogs)
            ' An empty new database is set after start-up. The search must open it, not the one
            ' loaded first.
            Ctl(Of TextBox)(frm, "txtDBPathAndFileName").Text = NewDatabase()
            Ctl(Of Button)(frm, "btnSearch").PerformClick()

            Assert.Equal("Total: 0", Total(frm))
        End Using
    End Sub

    <Fact>
    Public Sub MissingDrawingLink_OffersRemoval_ThenReloads()
        StartTrial(0)
        Dim sDatabase As String = IndexedDatabase()
        Dim sFolder As String = NewFolder()
        ' A file row is added straight through the indexer's class, then its drawing is deleted,
        ' so the grid holds a link to a file that no longer exists. InsertFileData returns the new
        ' row's FileID.
        Dim iFileID As Long = New DWG_Indexer.clsSQLite_Local(ConnectionString(sDatabase)).InsertFileData(New FileInfo(Drawing(sFolder, "gone.dwg", "TEXT PUMP 909")), sFolder & "\", "Indexed on: today")
        File.Delete(Path.Combine(sFolder, "gone.dwg"))
        Using frm As Form1 = StartForm(sDatabase, New Dialogs)
            Dim dgv As DataGridView = Grid(frm)
            Dim iRow As Integer = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("File Name").Value = "gone.dwg").Index
            Dim dialogs As New Dialogs("Yes")
            Using dialogs
                ' What a click on the link raises.
                GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, {New DataGridViewCellEventArgs(dgv.Columns("File Name").Index, iRow)})
            End Using

            Assert.Single(dialogs.Seen)
            Assert.StartsWith("File:", dialogs.Seen(0))
            ' Answering Yes removes the file row and reloads the grid back to the three indexed
            ' files.
            Assert.Equal("Total: 3", Total(frm))
            Assert.Equal(0, Query(sDatabase, "SELECT * FROM tbFiles WHERE FileID = " & iFileID).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TrialOver_ShowsRegistrationInsteadOfResults()
        ' The trial started 31 days ago, one past the thirty days, so no days are left.
        StartTrial(31)
        Dim dialogs As New Dialogs
        Using frm As Form1 = StartForm(IndexedDatabase(), dialogs)
            Assert.True(Ctl(Of Button)(frm, "btnr").Visible)
            Assert.Single(dialogs.Seen)
            Assert.Contains("Days left in the trial: 0", dialogs.Seen(0))
            ' No results are loaded, and the registration button is shown instead.
            Assert.Equal(0, Grid(frm).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SearchWithCriteria_GivesTheLinkColumns_FileIDAndTheMatchedValues()
        ' One criterion gives the two link columns, the matched value under its caption, and
        ' FileID.
        Dim dt As DataTable = Search("%PUMP%", "", "", "", "", "", "", "")

        Assert.Equal({"File_Path", "File_Name", "Text in Model Space", "FileID"}, dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal({"a.dwg", "b.dwg"}, Column(dt, "File_Name").OrderBy(Function(s) s))
        Assert.Equal({"PUMP 101", "PUMP 202"}, Column(dt, "Text in Model Space").OrderBy(Function(s) s))
    End Sub

    <Fact>
    Public Sub NoCriteria_ListsEveryFile_WithFileID()
        ' A single space in block text counts as no criterion, so every file is listed with its
        ' message and write time.
        Dim dt As DataTable = Search("", "", " ", "", "", "", "", "")

        Assert.Equal({"File_Path", "File_Name", "Message", "LastWriteTime", "FileID"}, dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal(3, dt.Rows.Count)
        Assert.All(Column(dt, "Message"), Sub(s) Assert.StartsWith("Indexed on: ", s))
    End Sub

    ''' <summary>
    ''' The join branches that the fields combine: text with layers, block definitions with layers,
    ''' both block kinds with text, and text of paper space and blocks with file name.
    ''' </summary>
    <Theory>
    <InlineData("%PUMP%", "", "", "WALLS", "", "", "", "", "a.dwg")>
    <InlineData("", "", "", "WALLS", "DOOR", "", "", "", "a.dwg")>
    <InlineData("", "", "", "WALLS", "VALVE", "", "", "", "")>
    <InlineData("%PUMP%", "", "", "", "VALVE", "VALVE", "", "", "b.dwg")>
    <InlineData("", "Title%", "door%", "", "", "", "", "a.%", "")>
    <InlineData("", "", "door%", "", "", "SITEPLAN", "%\", "", "a.dwg")>
    <InlineData("", "", "", "%", "", "", "%sub%", "", "b.dwg")>
    Public Sub CombinedFields_MatchOnlyFilesThatHoldThemAll(ByVal sModel As String, ByVal sPaper As String, ByVal sBlocks As String, ByVal sLayers As String, ByVal sBlockDefinitions As String, ByVal sBlockReferences As String, ByVal sFilePath As String, ByVal sFileName As String, ByVal sFiles As String)
        ' The expected value is the distinct matching file names joined by commas, and empty when
        ' none match. WALLS with VALVE gives none because no file holds both. %sub% with any layer
        ' picks b.dwg by its path.
        Dim dt As DataTable = Search(sModel, sPaper, sBlocks, sLayers, sBlockDefinitions, sBlockReferences, sFilePath, sFileName)

        Assert.Equal(sFiles, String.Join(",", Column(dt, "File_Name").Distinct.OrderBy(Function(s) s)))
    End Sub

    <Fact>
    Public Sub DeleteOrphanFileEntries_RemovesTheFilesRowsFromAllFiveTables()
        Dim sDatabase As String = IndexedDatabase()
        Dim sFileID As String = Query(sDatabase, "SELECT FileID FROM tbFiles WHERE File_Name = 'a.dwg'").Rows(0)(0).ToString

        Dim dialogs As New Dialogs
        Using dialogs
            Call New clsSQLite_Local(ConnectionString(sDatabase)).DeleteOrphanFileEntries(sFileID)
        End Using

        ' No message is expected, and every table keeps rows of the other files, so only that
        ' FileID was deleted.
        Assert.Empty(dialogs.Seen)
        For Each sTable As String In {"tbFiles", "tbBlock_Definitions", "tbBlock_References", "tbTextItems", "tbLayers"}
            Assert.Equal(0, Query(sDatabase, "SELECT * FROM " & sTable & " WHERE FileID = " & sFileID).Rows.Count)
            Assert.NotEqual(0, Query(sDatabase, "SELECT * FROM " & sTable).Rows.Count)
        Next
    End Sub

End Class
