Imports DWG_Indexer

Public Class IndexerTests

    ''' <summary>
    ''' Joins the key values of the selected rows, ordered by key, into one string such as "1,2,3".
    ''' tbFiles is keyed by FileID and the other tables by ID. sWhere goes between the table name
    ''' and ORDER BY, so it must be a whole WHERE clause or empty. Comparing two results shows
    ''' whether rows kept their IDs or were written again under new ones.
    ''' </summary>
    Private Function FileIDs(ByVal sDatabase As String, ByVal sTable As String, Optional ByVal sWhere As String = "") As String
        Dim sKey As String = If(sTable = "tbFiles", "FileID", "ID")
        Return String.Join(",", Column(Query(sDatabase, "SELECT * FROM " & sTable & " " & sWhere & " ORDER BY " & sKey), sKey))
    End Function

    <Fact>
    Public Sub Start_ShowsTheDatabaseTotals_AndRemembersTheDatabase_WithYear2015WhenEmpty()
        Dim sFolder As String = NewFolder()
        ' One drawing with two layers, one block definition, one insert and one text, so every
        ' total below is 1 except layers, which is 2.
        Drawing(sFolder, "a.dwg", "LAYER 0", "LAYER WALLS", "BLOCK DOOR", "END", "INSERT DOOR", "TEXT PUMP")
        Dim sDatabase As String = NewDatabase()
        Index(sDatabase, sFolder).Close()

        Using frm As New Form1
            Ctl(Of TextBox)(frm, "txtDBPathAndFileName").Text = sDatabase
            Ctl(Of TextBox)(frm, "txtAutoCAD_Version").Text = ""
            ' Show runs the form's start-up, which fills the total labels from the database. Any
            ' message box it raises falls inside the Dialogs scope.
            Using New Dialogs
                frm.Show()
            End Using

            Assert.Matches("^Total Files: +1$", Ctl(Of Label)(frm, "lblTotalFiles").Text)
            Assert.Matches("^Total Block Definitions: +1$", Ctl(Of Label)(frm, "lblTotalBlockDef").Text)
            Assert.Matches("^Total Block References: +1$", Ctl(Of Label)(frm, "lblTotalBlockRef").Text)
            Assert.Matches("^Total Text Items: +1$", Ctl(Of Label)(frm, "lblTotalText").Text)
            Assert.Matches("^Total Layers: +2$", Ctl(Of Label)(frm, "lblLayers").Text)
            Assert.True(Ctl(Of CheckBox)(frm, "chkIncludeSubfolders").Checked)
            frm.Close()
        End Using

        ' A new form reads back the path typed into the first form. The emptied version box comes
        ' back as 2015.
        Using frm As New Form1
            Assert.Equal(sDatabase, Ctl(Of TextBox)(frm, "txtDBPathAndFileName").Text)
            Assert.Equal("2015", Ctl(Of TextBox)(frm, "txtAutoCAD_Version").Text)
        End Using
    End Sub

    <Fact>
    Public Sub StartIndexing_AddsNewDrawings_SkipsUnchanged_ReplacesChanged_AndRecordsUnreadable()
        Dim sFolder As String = NewFolder()
        Dim sA As String = Drawing(sFolder, "a.dwg", "LAYER WALLS", "TEXT PUMP 101")
        ' A few bytes that are not a readable drawing, so the run records the file with an error
        ' message instead of indexing it.
        File.WriteAllBytes(Path.Combine(sFolder, "bad.dwg"), {&H41, &H43, &H31, &H30, 0, 1, 2})
        Drawing(Path.Combine(sFolder, "sub"), "b.dwg", "LAYER PIPES", "BLOCK VALVE", "END", "INSERT VALVE", "TEXT PUMP 202")
        Dim sDatabase As String = NewDatabase()

        ' Without subfolders the run sees only a.dwg and bad.dwg, and sub\b.dwg waits for the next
        ' run.
        Index(sDatabase, sFolder, bSubfolders:=False).Close()

        Dim dtFiles As DataTable = Query(sDatabase, "SELECT * FROM tbFiles ORDER BY File_Name")
        Assert.Equal({"a.dwg", "bad.dwg"}, Column(dtFiles, "File_Name"))
        Assert.StartsWith("Indexed on: ", dtFiles.Rows(0)("Message"))
        Assert.StartsWith("Error: Could not open file on: ", dtFiles.Rows(1)("Message"))
        Assert.Equal({"PUMP 101"}, Column(Query(sDatabase, "SELECT * FROM tbTextItems"), "TextInModelSpace"))

        ' The text-row IDs from before the second run must stay the leading part of the list
        ' afterwards. That shows the unchanged a.dwg was skipped and b.dwg's rows were only
        ' appended.
        Dim sTextsBefore As String = FileIDs(sDatabase, "tbTextItems")
        Index(sDatabase, sFolder).Close()

        Assert.Equal({"a.dwg", "b.dwg", "bad.dwg"}, Column(Query(sDatabase, "SELECT * FROM tbFiles ORDER BY File_Name"), "File_Name"))
        Assert.StartsWith(sTextsBefore & ",", FileIDs(sDatabase, "tbTextItems"))
        Assert.Equal({"VALVE"}, Column(Query(sDatabase, "SELECT * FROM tbBlock_Definitions"), "Name"))

        ' These are the IDs of b.dwg's text rows. After a.dwg changes they must stay the same
        ' while a.dwg's own row is replaced.
        Dim sOthers As String = FileIDs(sDatabase, "tbTextItems", "WHERE TextInModelSpace <> 'PUMP 101'")
        File.WriteAllLines(sA, {"LAYER WALLS", "TEXT PUMP 102"})
        ' Moved five minutes ahead so the new write time differs from the earlier one, even if the
        ' rewrite falls in the same clock tick.
        File.SetLastWriteTime(sA, Now.AddMinutes(5))
        Index(sDatabase, sFolder).Close()

        Assert.Equal({"PUMP 102", "PUMP 202"}, Column(Query(sDatabase, "SELECT * FROM tbTextItems ORDER BY TextInModelSpace"), "TextInModelSpace"))
        Assert.Equal(sOthers, FileIDs(sDatabase, "tbTextItems", "WHERE TextInModelSpace <> 'PUMP 102'"))
        ' There are still three file rows and two layers (WALLS and PIPES), so a.dwg's old rows
        ' were removed rather than duplicated.
        Assert.Equal(3, Query(sDatabase, "SELECT * FROM tbFiles").Rows.Count)
        Assert.Equal(2, Query(sDatabase, "SELECT * FROM tbLayers").Rows.Count)

        ' An unchanged drawing whose indexing was cut off is read again in place of its old rows.
        Call New DWG_Search.clsSQLite(ConnectionString(sDatabase)).ExecuteNonQuery("UPDATE tbFiles SET Message = 'Indexing not completed!' WHERE File_Name = 'a.dwg'")
        ' After the re-read, a.dwg still has one text and one layer, and its message is back to
        ' the indexed form.
        Index(sDatabase, sFolder).Close()

        Assert.Equal({"PUMP 102", "PUMP 202"}, Column(Query(sDatabase, "SELECT * FROM tbTextItems ORDER BY TextInModelSpace"), "TextInModelSpace"))
        Assert.Equal(2, Query(sDatabase, "SELECT * FROM tbLayers").Rows.Count)
        Assert.StartsWith("Indexed on: ", Query(sDatabase, "SELECT * FROM tbFiles WHERE File_Name = 'a.dwg'").Rows(0)("Message"))
    End Sub

    <Fact>
    Public Sub DeleteAndIndexAll_AsksFirst_ThenRebuildsEveryTable()
        Dim sFolder As String = NewFolder()
        Drawing(sFolder, "a.dwg", "LAYER WALLS", "BLOCK DOOR", "END", "INSERT DOOR", "TEXT PUMP 101")
        Dim sDatabase As String = NewDatabase()
        Index(sDatabase, sFolder).Close()
        ' Each table holds one row for a.dwg: the file, DOOR, its insert, PUMP 101 and WALLS.
        Dim sTables() As String = {"tbFiles", "tbBlock_Definitions", "tbBlock_References", "tbTextItems", "tbLayers"}
        Dim sBefore() As String = sTables.Select(Function(s) FileIDs(sDatabase, s)).ToArray

        ' Answering Cancel to the single warning must leave every table with the same IDs.
        Dim dialogs As New Dialogs("Cancel")
        Index(sDatabase, sFolder, bAllFiles:=True, dialogs:=dialogs).Close()

        Assert.Single(dialogs.Seen)
        Assert.StartsWith("The existing database data will be deleted!", dialogs.Seen(0))
        Assert.Equal(sBefore, sTables.Select(Function(s) FileIDs(sDatabase, s)))

        Index(sDatabase, sFolder, bAllFiles:=True, dialogs:=New Dialogs("OK")).Close()

        ' After OK each table again holds one row, now with ID 2. The first run's rows were
        ' therefore deleted and written afresh rather than kept.
        Assert.Equal({"2", "2", "2", "2", "2"}, sTables.Select(Function(s) FileIDs(sDatabase, s)))
    End Sub

    <Fact>
    Public Sub CancelWhileIndexing_StopsTheRun()
        Dim sFolder As String = NewFolder()
        For i As Integer = 1 To 40
            Drawing(sFolder, "d" & i & ".dwg", "TEXT T" & i)
        Next
        Dim sDatabase As String = NewDatabase()
        Dim frm As New Form1
        Ctl(Of TextBox)(frm, "txtDBPathAndFileName").Text = sDatabase
        Ctl(Of TextBox)(frm, "txtWorkingDirectory").Text = sFolder
        frm.Show()
        Dim btnExit As Button = Ctl(Of Button)(frm, "btnExit")
        ' A Windows Forms timer ticks on the UI thread, so it can only click while the indexing
        ' run lets messages through. It clicks only while the button reads Cancel, that is, during
        ' the run.
        Using tmrCancel As New Timer With {.Interval = 1}
            AddHandler tmrCancel.Tick, Sub() If btnExit.Text = "Cancel" Then btnExit.PerformClick()
            tmrCancel.Start()
            Using New Dialogs
                Ctl(Of Button)(frm, "btnStartIndexing").PerformClick()
            End Using
        End Using

        ' Once the start click returns, the button reads Exit again and fewer than forty files
        ' were recorded.
        Assert.Equal("Exit", btnExit.Text)
        Assert.True(Query(sDatabase, "SELECT * FROM tbFiles").Rows.Count < 40)
        frm.Close()
    End Sub

    ''' <summary>
    ''' One stand-in drawing with every kind of block, text place, reference and layer.
    ''' </summary>
    <Fact>
    Public Sub Readers_SortBlocksTextsReferencesAndLayers()
        ' DOOR holds a text and a HINGE insert, and *U7 is an anonymous block holding an MTEXT.
        ' Model space has a text, an mtext, a DOOR insert and an xref. After PAPER come a paper
        ' text and a HINGE insert.
        Dim sDrawing As String = Drawing(NewFolder, "all.dwg", "LAYER 0", "LAYER WALLS",
                                         "BLOCK DOOR", "TEXT door tag", "INSERT HINGE", "END", "BLOCK HINGE", "END", "BLOCK *U7", "MTEXT anonymous", "END",
                                         "TEXT model text", "MTEXT model mtext", "INSERT DOOR", "XREF SITEPLAN",
                                         "PAPER", "TEXT paper text", "INSERT HINGE")
        ' The readers fill the tables that InitializeDataSets creates, and the test inspects those
        ' tables directly.
        Dim cDb As New clsSQLite_Local("")
        cDb.InitializeDataSets()
        Dim oDBX As New clsObjectDBXLateBind("Exit")
        ' The calls run in order: start for the year, get the DBX object for the same year, then
        ' open the drawing that the readers work on.
        Assert.True(oDBX.CreateAutoCAD(2015, False))
        Assert.True(oDBX.GetObjectDBX(2015))
        Assert.True(oDBX.OpenDoc(sDrawing))

        ' 7 is the FileID each reader stamps on its rows, and the last assertion checks it on all
        ' four tables.
        Assert.True(oDBX.GetBlockDefinitions(cDb.Get_dtBlockDef, 7))
        Assert.True(oDBX.GetBlockReferencesAndXrefsDBX(cDb.Get_dtBlockRef, 7))
        Assert.True(oDBX.GetTextItems(cDb.Get_dtText, 7))
        Assert.True(oDBX.Get_Layers(cDb.Get_dtLayers, 7))

        Assert.Equal({"DOOR", "HINGE"}, Column(cDb.Get_dtBlockDef, "Name"))
        ' Model-space references come before paper space and the xref is listed by its name. The
        ' HINGE insert inside DOOR's definition is not listed as a reference.
        Assert.Equal({"DOOR", "SITEPLAN", "HINGE"}, Column(cDb.Get_dtBlockRef, "EffectiveName"))
        ' Each row fills one place: model text sits before the bar, and paper or block text after
        ' it. The anonymous block's MTEXT is still read as block text, and *U7 itself is absent
        ' from the definitions.
        Assert.Equal({"model text|", "model mtext|", "|paper text", "|door tag", "|anonymous"}, cDb.Get_dtText.Rows.Cast(Of DataRow).Select(Function(r) r("TextInModelSpace") & "|" & r("TextInPaperSpace") & r("TextInBlocks")))
        Assert.Equal({"0", "WALLS"}, Column(cDb.Get_dtLayers, "Name"))
        Assert.All({cDb.Get_dtBlockDef, cDb.Get_dtBlockRef, cDb.Get_dtText, cDb.Get_dtLayers}, Sub(dt) Assert.All(Column(dt, "FileID"), Sub(s) Assert.Equal("7", s)))
    End Sub

    ''' <summary>
    ''' The stand-in answers only to release 20, AutoCAD 2015 and 2016.
    ''' </summary>
    <Theory>
    <InlineData(2014, False)>
    <InlineData(2015, True)>
    <InlineData(2016, True)>
    <InlineData(2017, False)>
    Public Sub CreateAutoCAD_AsksForTheReleaseOfTheYear(ByVal iYear As Integer, ByVal bStarted As Boolean)
        Dim oDBX As New clsObjectDBXLateBind("Exit")

        Assert.Equal(bStarted, oDBX.CreateAutoCAD(iYear, False))
        Assert.Equal(bStarted, oDBX.GetObjectDBX(iYear))
    End Sub

End Class
