' Stores and searches an index of files and the items found in them, held in a SQLite database as
' a tbFiles table plus four child tables (tbTextItems, tbBlock_Definitions, tbBlock_References,
' tbLayers) that all point back to tbFiles through FileID. A file is recorded with InsertFileData,
' which returns its new FileID. The file's child rows are collected in the DataTables that
' InitializeDataSets creates, then bulk-inserted for that FileID, one transaction per table.
' GetEntities builds a join and LIKE filters only for the criteria the caller filled in. The
' delete methods clear one file's rows or whole tables. All SQL is built as text with single
' quotes doubled and runs through the inherited GetDataTable and ExecuteNonQuery.
Imports System.IO
Imports System
Imports Base
Imports System.Data
Imports Base.clsDataGridView
Imports System.Data.SQLite

''' <summary>
''' Relies on the base class clsSQLite for GetDataTable, ExecuteNonQuery and m_sConnectionString.
''' The three bulk-insert methods open their own connection from that string instead of going
''' through ExecuteNonQuery.
''' </summary>
Public Class clsSQLite_Local

    Inherits clsSQLite
    '
    Private m_dtFiles As DataTable
    ''' <summary>
    ''' These staging tables stay Nothing until InitializeDataSets runs, so the read-only properties
    ''' below return Nothing before that call.
    ''' </summary>
    Private m_dtBlockDef As DataTable
    Private m_dtBlockRef As DataTable
    Private m_dtText As DataTable
    Private m_dtLayers As DataTable
    '
    Public Sub New(ByRef sConnectionString As String)
        ' The base class receives the connection string; the Insert*Data methods later read it
        ' back as m_sConnectionString to open separate transactional connections.
        MyBase.New(sConnectionString)
        '
    End Sub
    '
    ReadOnly Property dtBlockDef() As DataTable
        Get
            ' Returns the field's reference, so callers add rows directly to the table that
            ' InitializeDataSets created.
            dtBlockDef = Me.m_dtBlockDef
        End Get
    End Property
    ReadOnly Property dtBlockRef() As DataTable
        Get
            dtBlockRef = Me.m_dtBlockRef
        End Get
    End Property
    ReadOnly Property dtText() As DataTable
        Get
            dtText = Me.m_dtText
        End Get
    End Property

    ''' <summary>
    ''' Every argument must be non-Nothing, because each one is trimmed. A blank or whitespace-only
    ''' criterion counts as absent, but a non-blank one is used untrimmed as a LIKE pattern. Callers
    ''' therefore supply their own % and _ wildcards; without them the match is exact apart from
    ''' ASCII case, which SQLite's LIKE ignores.
    ''' </summary>
    Public Function GetEntities(ByVal sTextInModelSpaceCriteria As String, _
                            ByVal sTextPaperSpaceCriteria As String, _
                            ByVal sTextInBlocksCriteria As String, _
                            ByVal sLayersCriteria As String, _
                            ByVal sBlockDefinitionsCriteria As String, _
                            ByVal sBlockReferencesCriteria As String, _
                            ByVal sFilePathCriteria As String, _
                            ByVal sFileNameCriteria As String) As System.Data.DataTable
        'Requirements:
        'Conditional joins.
        'Must produce record sets only for tables which were specified for searching.

        If sTextInModelSpaceCriteria.Trim.Length = 0 AndAlso sTextPaperSpaceCriteria.Trim.Length = 0 AndAlso sTextInBlocksCriteria.Trim.Length = 0 AndAlso _
            sLayersCriteria.Trim.Length = 0 AndAlso sBlockDefinitionsCriteria.Trim.Length = 0 AndAlso sBlockReferencesCriteria.Trim.Length = 0 AndAlso _
            sFilePathCriteria.Trim.Length = 0 AndAlso sFileNameCriteria.Trim.Length = 0 Then
            'no search criteria; return everything
            GetEntities = GetAllRec()
            ' With no criteria the result is File_Path, File_Name, Message, LastWriteTime and FileID.
            Exit Function
        End If

        Dim sSQL As String

        ' The three text criteria share one flag because all three columns live in tbTextItems, so
        ' a single join to that table serves any mix of them.
        Dim bTextSpecified As Boolean
        If sTextInModelSpaceCriteria.Trim.Length > 0 Or sTextPaperSpaceCriteria.Trim.Length > 0 Or sTextInBlocksCriteria.Trim.Length > 0 Then
            bTextSpecified = True
        Else
            bTextSpecified = False
        End If

        Dim sJoin As String
        ' The branches cover the seven non-empty combinations of text, block definitions and block
        ' references, each with or without layers. Every child table joins to tbFiles on FileID
        ' only, never to another child table. A file with 3 text rows and 2 layer rows therefore
        ' gives 3 × 2 = 6 joined rows before the WHERE filters.
        If bTextSpecified And sBlockDefinitionsCriteria.Trim.Length = 0 And sBlockReferencesCriteria.Trim.Length = 0 Then
            If sLayersCriteria.Trim.Length = 0 Then
                ' Only the child tables whose criteria are given are joined. An inner join on an
                ' empty child table would drop every file.
                sJoin = " tbFiles INNER JOIN tbTextItems ON tbFiles.FileID = tbTextItems.FileID "
            Else
                sJoin = " ((tbFiles INNER JOIN tbTextItems ON tbFiles.FileID = tbTextItems.FileID ) " & _
                            " INNER JOIN tbLayers ON tbFiles.FileID = tbLayers.FileID ) "
            End If

        ElseIf Not bTextSpecified And sBlockDefinitionsCriteria.Trim.Length > 0 And sBlockReferencesCriteria.Trim.Length = 0 Then
            If sLayersCriteria.Trim.Length = 0 Then
                sJoin = " tbFiles INNER JOIN tbBlock_Definitions ON tbFiles.FileID = tbBlock_Definitions.FileID "
            Else
                sJoin = " (( tbFiles INNER JOIN tbBlock_Definitions ON tbFiles.FileID = tbBlock_Definitions.FileID ) " & _
                            " INNER JOIN tbLayers ON tbFiles.FileID = tbLayers.FileID ) "
            End If

        ElseIf Not bTextSpecified And sBlockDefinitionsCriteria.Trim.Length = 0 And sBlockReferencesCriteria.Trim.Length > 0 Then
            If sLayersCriteria.Trim.Length = 0 Then
                sJoin = " tbFiles INNER JOIN tbBlock_References ON tbFiles.FileID = tbBlock_References.FileID "
            Else
                sJoin = " (( tbFiles INNER JOIN tbBlock_References ON tbFiles.FileID = tbBlock_References.FileID ) " & _
                            " INNER JOIN tbLayers ON tbFiles.FileID = tbLayers.FileID ) "
            End If

        ElseIf bTextSpecified And sBlockDefinitionsCriteria.Trim.Length > 0 And sBlockReferencesCriteria.Trim.Length = 0 Then
            If sLayersCriteria.Trim.Length = 0 Then
                sJoin = " (( tbFiles INNER JOIN tbTextItems ON tbFiles.FileID = tbTextItems.FileID ) " & _
                            " INNER JOIN tbBlock_Definitions ON tbFiles.FileID = tbBlock_Definitions.FileID ) "
            Else
                sJoin = " ((( tbFiles INNER JOIN tbTextItems ON tbFiles.FileID = tbTextItems.FileID ) " & _
                            " INNER JOIN tbBlock_Definitions ON tbFiles.FileID = tbBlock_Definitions.FileID ) " & _
                            " INNER JOIN tbLayers ON tbFiles.FileID = tbLayers.FileID ) "
            End If

        ElseIf bTextSpecified And sBlockDefinitionsCriteria.Trim.Length = 0 And sBlockReferencesCriteria.Trim.Length > 0 Then
            If sLayersCriteria.Trim.Length = 0 Then
                sJoin = " (( tbFiles INNER JOIN tbTextItems ON tbFiles.FileID = tbTextItems.FileID ) " & _
                            " INNER JOIN tbBlock_References ON tbFiles.FileID = tbBlock_References.FileID ) "
            Else
                sJoin = " ((( tbFiles INNER JOIN tbTextItems ON tbFiles.FileID = tbTextItems.FileID ) " & _
                            " INNER JOIN tbBlock_References ON tbFiles.FileID = tbBlock_References.FileID ) " & _
                            " INNER JOIN tbLayers ON tbFiles.FileID = tbLayers.FileID ) "
            End If

        ElseIf Not bTextSpecified And sBlockDefinitionsCriteria.Trim.Length > 0 And sBlockReferencesCriteria.Trim.Length > 0 Then
            If sLayersCriteria.Trim.Length = 0 Then
                sJoin = " (( tbFiles INNER JOIN tbBlock_Definitions ON tbFiles.FileID = tbBlock_Definitions.FileID ) " & _
                        " INNER JOIN tbBlock_References ON tbFiles.FileID = tbBlock_References.FileID ) "
            Else
                sJoin = " ((( tbFiles INNER JOIN tbBlock_Definitions ON tbFiles.FileID = tbBlock_Definitions.FileID ) " & _
                         " INNER JOIN tbBlock_References ON tbFiles.FileID = tbBlock_References.FileID ) " & _
                         " INNER JOIN tbLayers ON tbFiles.FileID = tbLayers.FileID ) "
            End If

        ElseIf bTextSpecified And sBlockDefinitionsCriteria.Trim.Length > 0 And sBlockReferencesCriteria.Trim.Length > 0 Then
            If sLayersCriteria.Trim.Length = 0 Then
                ' The parentheses here are grouped differently from the other branches, but with
                ' inner joins only, the grouping does not change which rows come back.
                sJoin = " (( tbFiles INNER JOIN tbTextItems ON tbFiles.FileID = tbTextItems.FileID ) " & _
                            " INNER JOIN tbBlock_Definitions ON tbFiles.FileID = tbBlock_Definitions.FileID ) " & _
                            " INNER JOIN tbBlock_References ON tbFiles.FileID = tbBlock_References.FileID "
            Else
                sJoin = " ((( tbFiles INNER JOIN tbTextItems ON tbFiles.FileID = tbTextItems.FileID ) " & _
                            " INNER JOIN tbBlock_Definitions ON tbFiles.FileID = tbBlock_Definitions.FileID ) " & _
                            " INNER JOIN tbBlock_References ON tbFiles.FileID = tbBlock_References.FileID ) " & _
                            " INNER JOIN tbLayers ON tbFiles.FileID = tbLayers.FileID "
            End If
        Else
            'just file name and file path; join not needed
            sJoin = " tbFiles "
            ' Reached only when no text, block definition or block reference criterion is given,
            ' so just the layer, path and name filters remain. For example, a file name pattern
            ' 'A%' alone gives FROM tbFiles with one filter and no join.
            If sLayersCriteria.Trim.Length = 0 Then
                sJoin = " tbFiles "
            Else
                sJoin = " tbFiles INNER JOIN tbLayers ON tbFiles.FileID = tbLayers.FileID "
            End If
        End If

        ' The column list mirrors the criteria, so the result's columns vary from call to call;
        ' FileID is always the last column. IIf returns Object, hence each ToString. Doubling
        ' quotes keeps a value inside its SQL literal: it's becomes 'it''s'. With only a layer
        ' pattern WALL%, the query is SELECT DISTINCT File_Path, File_Name, tbLayers.Name AS
        ' [Layers], FileID FROM tbFiles INNER JOIN tbLayers ... WHERE 1 = 1 AND tbLayers.Name LIKE
        ' 'WALL%'.
        sSQL = _
                " SELECT DISTINCT " & _
                " tbFiles.File_Path AS [File_Path], " & _
                " tbFiles.File_Name AS [File_Name], " & _
                IIf(sTextInModelSpaceCriteria.Trim.Length > 0, " tbTextItems.TextInModelSpace AS [Text in Model Space], ", "").ToString & _
                IIf(sTextPaperSpaceCriteria.Trim.Length > 0, " tbTextItems.TextInPaperSpace as [Text in Paper Space], ", "").ToString & _
                IIf(sTextInBlocksCriteria.Trim.Length > 0, " tbTextItems.TextInBlocks as [Text in Blocks], ", "").ToString & _
                IIf(sLayersCriteria.Trim.Length > 0, " tbLayers.Name as [Layers], ", "").ToString & _
                IIf(sBlockDefinitionsCriteria.Trim.Length > 0, " tbBlock_Definitions.Name as [Block Definitions], ", "").ToString & _
                IIf(sBlockReferencesCriteria.Trim.Length > 0, " tbBlock_References.EffectiveName as [Block References], ", "").ToString & _
                " tbFiles.FileID " & _
                " FROM  " & _
                sJoin & _
                " WHERE " & _
                " 1 = 1 " & _
                IIf(sTextInModelSpaceCriteria.Trim.Length > 0, " AND tbTextItems.TextInModelSpace LIKE '" & sTextInModelSpaceCriteria.Replace("'", "''") & "' ", "").ToString & _
                IIf(sTextPaperSpaceCriteria.Trim.Length > 0, " AND tbTextItems.TextInPaperSpace LIKE '" & sTextPaperSpaceCriteria.Replace("'", "''") & "' ", "").ToString & _
                IIf(sTextInBlocksCriteria.Trim.Length > 0, " AND tbTextItems.TextInBlocks LIKE '" & sTextInBlocksCriteria.Replace("'", "''") & "' ", "").ToString & _
                IIf(sLayersCriteria.Trim.Length > 0, " AND tbLayers.Name LIKE '" & sLayersCriteria.Replace("'", "''") & "' ", "").ToString & _
                IIf(sBlockDefinitionsCriteria.Trim.Length > 0, " AND tbBlock_Definitions.Name LIKE '" & sBlockDefinitionsCriteria.Replace("'", "''") & "' ", "").ToString & _
                IIf(sBlockReferencesCriteria.Trim.Length > 0, " AND tbBlock_References.EffectiveName LIKE '" & sBlockReferencesCriteria.Replace("'", "''") & "' ", "").ToString & _
                IIf(sFilePathCriteria.Trim.Length > 0, " AND tbFiles.File_Path LIKE '" & sFilePathCriteria.Replace("'", "''") & "' ", "").ToString & _
                IIf(sFileNameCriteria.Trim.Length > 0, " AND tbFiles.File_Name LIKE '" & sFileNameCriteria.Replace("'", "''") & "' ", "").ToString

        ' DISTINCT removes the repeated rows that the one-to-many joins produce, but only where
        ' every selected column matches.
        GetEntities = GetDataTable(sSQL)
    End Function
    ''' <summary>
    ''' Returns every tbFiles row. FileID is among the DISTINCT columns, so no file rows are merged.
    ''' Unlike GetEntities, the result carries Message and LastWriteTime.
    ''' </summary>
    Public Function GetAllRec() As System.Data.DataTable
        Dim sSQL As String
        sSQL = "SELECT * FROM tbFiles "
        sSQL = _
                " SELECT DISTINCT " & _
                " tbFiles.File_Path AS [File_Path], " & _
                " tbFiles.File_Name AS [File_Name], " & _
                " tbFiles.Message, " & _
                " tbFiles.LastWriteTime, " & _
                " tbFiles.FileID " & _
                " FROM  " & _
                " tbFiles "

        GetAllRec = GetDataTable(sSQL)
    End Function

    ''' <summary>
    ''' Removes one file's row from tbFiles and its rows from all four child tables. sValue must
    ''' parse as a whole number; text that is empty, non-numeric or outside the Long range makes the
    ''' method return without deleting anything.
    ''' </summary>
    Public Sub DeleteOrphanFileEntries(ByVal sValue As String)
        Dim sSQL As String
        Dim lFileID As Long
        ' NumberStyles.Integer accepts surrounding spaces and a leading sign, so " 42 " parses to
        ' 42. Reformatting the parsed number means only digits and an optional minus sign reach
        ' the SQL.
        If Not Long.TryParse(sValue, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, lFileID) Then Exit Sub
        Dim sFileID As String = lFileID.ToString(Globalization.CultureInfo.InvariantCulture)
        sSQL = "DELETE FROM tbTextItems WHERE tbTextItems.FileID = " & sFileID & ";"
        ' Each DELETE is a separate call with no shared transaction. If a later one throws, the
        ' earlier deletes stay done.
        ExecuteNonQuery(sSQL)
        '
        sSQL = "DELETE FROM tbBlock_Definitions WHERE tbBlock_Definitions.FileID = " & sFileID & ";"
        ExecuteNonQuery(sSQL)
        '
        sSQL = "DELETE FROM tbBlock_References WHERE tbBlock_References.FileID = " & sFileID & ";"
        ExecuteNonQuery(sSQL)
        '
        sSQL = "DELETE FROM tbFiles WHERE tbFiles.FileID = " & sFileID & ";"
        ExecuteNonQuery(sSQL)
        '
        sSQL = "DELETE FROM tbLayers WHERE tbLayers.FileID = " & sFileID & ";"
        ExecuteNonQuery(sSQL)
    End Sub

    ''' <summary>
    ''' Fills five labelled count strings for display. Each ByRef string is set only when its count
    ''' is not negative; otherwise a message box names the table and the string keeps whatever value
    ''' the caller passed in.
    ''' </summary>
    Public Sub ReadTotals(ByRef sFiles As String, _
                            ByRef sBlockDefinitions As String, _
                            ByRef sBlockReferences As String, _
                            ByRef sTextItems As String, _
                            ByRef sLayers As String)
        Dim iCount As Long
        ' GetFilesCount counts FileID values in the named table, so for child tables this is a
        ' count of their rows, not of files.
        iCount = GetFilesCount("tbFiles")
        If iCount < 0 Then
            MsgBox("Error executing query: " & "Files")
        Else
            sFiles = "Total Files:                             " & iCount.ToString
        End If
        '
        iCount = GetFilesCount("tbBlock_Definitions")
        If iCount < 0 Then
            MsgBox("Error executing query: " & "Block Definitions")
        Else
            sBlockDefinitions = "Total Block Definitions:          " & iCount.ToString
        End If
        '
        iCount = GetFilesCount("tbBlock_References")
        If iCount < 0 Then
            MsgBox("Error executing query: " & "Block References")
        Else
            sBlockReferences = "Total Block References:        " & iCount.ToString
        End If
        '
        iCount = GetFilesCount("tbTextItems")
        If iCount < 0 Then
            MsgBox("Error executing query: " & "Text")
        Else
            sTextItems = "Total Text Items:                    " & iCount.ToString
        End If
        '
        iCount = GetFilesCount("tbLayers")
        If iCount < 0 Then
            MsgBox("Error executing query: " & "Layers")
        Else
            sLayers = "Total Layers:                          " & iCount.ToString
        End If
    End Sub
    ''' <summary>
    ''' Works on any table with a FileID column: COUNT([FileID]) counts that table's rows whose
    ''' FileID is not NULL. The table name is spliced into the SQL unquoted, so it must be a plain
    ''' table name. If GetDataTable yields no row, the count is 0.
    ''' </summary>
    Public Function GetFilesCount(ByRef sTableName As String) As Long
        Dim dtCount As DataTable
        Dim sSQL As String
        sSQL = "SELECT COUNT([FileID]) FROM " & sTableName
        dtCount = GetDataTable(sSQL)
        If dtCount.Rows.Count > 0 Then
            GetFilesCount = CInt(dtCount.Rows(0).Item(0))
        Else
            GetFilesCount = 0
        End If
    End Function
    ''' <summary>
    ''' The column names match the fields that the Insert*Data methods read from each row (Name,
    ''' EffectiveName and the three Text columns), so rows staged here can be passed to them
    ''' directly. Calling this again swaps in new empty tables and drops any staged rows.
    ''' </summary>
    Public Sub InitializeDataSets()
        m_dtFiles = New DataTable
        m_dtFiles.Columns.Add("FileID", GetType(Int32))
        m_dtFiles.Columns.Add("File_Path", GetType(String))
        m_dtFiles.Columns.Add("File_Name", GetType(String))
        m_dtFiles.Columns.Add("DateModified", GetType(String))
        m_dtFiles.Columns.Add("Message", GetType(String))
        '
        m_dtBlockDef = New DataTable
        m_dtBlockDef.Columns.Add("FileID", GetType(Int32))
        m_dtBlockDef.Columns.Add("Name", GetType(String))
        '
        m_dtBlockRef = New DataTable
        m_dtBlockRef.Columns.Add("FileID", GetType(Int32))
        m_dtBlockRef.Columns.Add("EffectiveName", GetType(String))
        '
        m_dtLayers = New DataTable
        m_dtLayers.Columns.Add("FileID", GetType(Int32))
        m_dtLayers.Columns.Add("Name", GetType(String))
        '
        m_dtText = New DataTable
        m_dtText.Columns.Add("FileID", GetType(Int32))
        m_dtText.Columns.Add("TextInModelSpace", GetType(String))
        m_dtText.Columns.Add("TextInPaperSpace", GetType(String))
        m_dtText.Columns.Add("TextInBlocks", GetType(String))
    End Sub

    ''' <summary>
    ''' Uses exact equality on both path and name rather than LIKE, so % and _ are matched
    ''' literally. The result is an empty table when the file is not recorded.
    ''' </summary>
    Public Function FindFileInDB(ByVal sDirectoryName As String, ByVal sFileName As String) As DataTable
        Dim sSQL As String
        sSQL = "SELECT * FROM tbFiles WHERE File_Path = '" & sDirectoryName.Replace("'", "''") & "' AND File_Name = '" & sFileName.Replace("'", "''") & "' ;"
        FindFileInDB = GetDataTable(sSQL)
    End Function
    ''' <summary>
    ''' Inserts the file's tbFiles row and then looks it up again by path and name to learn the
    ''' FileID the database assigned. If more than one row already has that path and name,
    ''' Get_FileID returns whichever one the query reads first.
    ''' </summary>
    Public Function InsertFileData(ByVal clsInfo As System.IO.FileInfo, ByVal sDirectoryName As String, ByVal sReadEntitiesResult As String) As Integer
        ' The file's last write time is stored in DateModified as text, in the format produced by
        ' clsUtil.Date_yyyy_MM_dd_HH_m_ss.
        Dim dtDateMod As Date = clsInfo.LastWriteTime
        Dim sSQL As String
        sSQL = " INSERT INTO " & _
                    " tbFiles " & _
                " ( " & _
                    " File_Path, " & _
                    " File_Name, " & _
                    " DateModified, " & _
                    " Message " & _
                " ) VALUES (" & _
                    " '" & sDirectoryName.Replace("'", "''") & "', " & _
                    " '" & clsInfo.Name.Replace("'", "''") & "', " & _
                    " '" & clsUtil.Date_yyyy_MM_dd_HH_m_ss(dtDateMod) & "', " & _
                    " '" & sReadEntitiesResult.Replace("'", "''") & "' " & _
                " ) "

        ' A row count other than exactly 1 raises an exception whose message carries the full SQL,
        ' which stops the method before any FileID lookup.
        If ExecuteNonQuery(sSQL) <> 1 Then Throw New System.SystemException("ExecuteNonQuery(sSQL) <> 1: " & sSQL)

        InsertFileData = Get_FileID(sDirectoryName, clsInfo.Name)
    End Function
    ''' <summary>
    ''' Returns -1 as a not-found marker, since a FileID found in the table is returned as its
    ''' stored value converted with CInt.
    ''' </summary>
    Public Function Get_FileID(ByVal sDirectoryName As String, ByVal sFileName As String) As Integer
        Dim dtTemp As DataTable
        Dim sSQL As String
        sSQL = "SELECT * FROM tbFiles WHERE File_Path = '" & sDirectoryName.Replace("'", "''") & "' AND File_Name = '" & sFileName.Replace("'", "''") & "' ;"
        dtTemp = GetDataTable(sSQL)
        If dtTemp.Rows.Count > 0 Then
            Get_FileID = CInt(dtTemp.Rows(0).Item("FileID"))
        Else
            Get_FileID = -1
        End If
    End Function

    ''' <summary>
    ''' Writes each row's Name under lFileID, all inside one transaction, so either every row of the
    ''' table is stored or none is. An empty table commits nothing and returns True. A DBNull Name
    ''' becomes an empty string through ToString, so it is stored as ''.
    ''' </summary>
    Public Function InsertBlockDefinitionsData(ByRef dtBlockDefinitionsThisFile As System.Data.DataTable, ByVal lFileID As Long) As Boolean
        Dim sSQL As String
        Dim clsCmd As SQLiteCommand = New SQLiteCommand
        Dim clsTransaction As SQLiteTransaction
        Dim clsConnection As SQLiteConnection

        '  prepare.
        '  assume true.
        '
        InsertBlockDefinitionsData = True
        '
        '  command...
        '
        clsConnection = New SQLiteConnection(Me.m_sConnectionString)
        ' Open and BeginTransaction run before the Try, so an exception from either goes straight
        ' to the caller without the rollback or error report below.
        clsConnection.Open()
        clsTransaction = Nothing
        ' One transaction for the whole loop means a single commit instead of one per INSERT.
        clsTransaction = clsConnection.BeginTransaction(IsolationLevel.ReadCommitted)
        clsCmd.Connection = clsConnection
        clsCmd.Transaction = clsTransaction

        Try
            For Each oRow As DataRow In dtBlockDefinitionsThisFile.Rows

                '
                sSQL = _
                 " INSERT INTO " & _
                  " tbBlock_Definitions " & _
                 " ( " & _
                  " FileID, " & _
                  " Name " & _
                 " ) VALUES (" & _
                  " " & lFileID.ToString & ", " & _
                  " '" & oRow.Item("Name").ToString.Replace("'", "''") & "' " & _
                 " ) "
                clsCmd.CommandText = sSQL
                clsCmd.ExecuteNonQuery()
            Next

            ' Reached only after every row's INSERT succeeded; any failure jumps to the Catch
            ' first, so nothing is committed.
            clsTransaction.Commit()

        Catch ex As Exception
            InsertBlockDefinitionsData = False
            Try
                ' Rolling back discards every row this call had inserted, leaving the table as it
                ' was before the call.
                clsTransaction.Rollback()
            Catch exInner As Exception
                'catch just in case the connection has already been broken.
                If Not clsTransaction.Connection Is Nothing Then
                    clsError.FormatErrorText(exInner, "An exception of type " & _
                     exInner.GetType.ToString & " was encountered while attempting to roll back the transaction.")
                End If
            End Try
            ' If FormatErrorText returns True, the End statement ends the whole program at once;
            ' otherwise the method returns False.
            If clsError.FormatErrorText(ex, "") Then End
        Finally
            '
            clsConnection.Close()
            '
        End Try

    End Function

    ''' <summary>
    ''' Follows the same all-or-nothing transaction pattern as InsertBlockDefinitionsData, storing
    ''' each row's EffectiveName; a DBNull value is stored as ''.
    ''' </summary>
    Public Function InsertBlockReferencesData(ByRef dtBlockReferencesThisFile As System.Data.DataTable, ByVal lFileID As Long) As Boolean
        Dim sSQL As String
        Dim clsCmd As SQLiteCommand = New SQLiteCommand
        Dim clsTransaction As SQLiteTransaction
        Dim clsConnection As SQLiteConnection

        '  prepare.
        '  assume true.
        '
        InsertBlockReferencesData = True
        '
        '  command...
        '
        clsConnection = New SQLiteConnection(Me.m_sConnectionString)
        clsConnection.Open()
        clsTransaction = Nothing
        clsTransaction = clsConnection.BeginTransaction(IsolationLevel.ReadCommitted)
        clsCmd.Connection = clsConnection
        clsCmd.Transaction = clsTransaction

        Try
            For Each oRow As DataRow In dtBlockReferencesThisFile.Rows

                '
                sSQL = _
                 " INSERT INTO " & _
                  " tbBlock_References " & _
                 " ( " & _
                  " FileID, " & _
                  " EffectiveName " & _
                 " ) VALUES (" & _
                  " " & lFileID.ToString & ", " & _
                  " '" & oRow.Item("EffectiveName").ToString.Replace("'", "''") & "' " & _
                 " ) "
                clsCmd.CommandText = sSQL
                clsCmd.ExecuteNonQuery()
            Next

            clsTransaction.Commit()

        Catch ex As Exception
            InsertBlockReferencesData = False
            Try
                clsTransaction.Rollback()
            Catch exInner As Exception
                'catch just in case the connection has already been broken.
                If Not clsTransaction.Connection Is Nothing Then
                    clsError.FormatErrorText(exInner, "An exception of type " & _
                     exInner.GetType.ToString & " was encountered while attempting to roll back the transaction.")
                End If
            End Try
            If clsError.FormatErrorText(ex, "") Then End
        Finally
            '
            clsConnection.Close()
            '
        End Try

    End Function

    ''' <summary>
    ''' Follows the same transaction pattern as the other bulk inserts, storing three text columns
    ''' per row under lFileID. Each DBNull column becomes '' independently, so a row may hold text
    ''' in just one of the three.
    ''' </summary>
    Public Function InsertTextData(ByRef dtTextThisFile As System.Data.DataTable, ByVal lFileID As Long) As Boolean
        Dim sSQL As String
        Dim clsCmd As SQLiteCommand = New SQLiteCommand
        Dim clsTransaction As SQLiteTransaction
        Dim clsConnection As SQLiteConnection

        '  prepare.
        '  assume true.
        '
        InsertTextData = True
        '
        '  command...
        '
        clsConnection = New SQLiteConnection(Me.m_sConnectionString)
        clsConnection.Open()
        clsTransaction = Nothing
        clsTransaction = clsConnection.BeginTransaction(IsolationLevel.ReadCommitted)
        clsCmd.Connection = clsConnection
        clsCmd.Transaction = clsTransaction

        Try
            For Each oRow As DataRow In dtTextThisFile.Rows

                '
                sSQL = _
                 " INSERT INTO " & _
                  " tbTextItems " & _
                 " ( " & _
                  " FileID, " & _
                  " TextInModelSpace, " & _
                  " TextInPaperSpace, " & _
                  " TextInBlocks " & _
                 " ) VALUES (" & _
                  " " & lFileID.ToString & ", " & _
                  " '" & oRow.Item("TextInModelSpace").ToString.Replace("'", "''") & "', " & _
                  " '" & oRow.Item("TextInPaperSpace").ToString.Replace("'", "''") & "', " & _
                  " '" & oRow.Item("TextInBlocks").ToString.Replace("'", "''") & "' " & _
                 " ) "
                clsCmd.CommandText = sSQL
                clsCmd.ExecuteNonQuery()
            Next

            clsTransaction.Commit()

        Catch ex As Exception
            InsertTextData = False
            Try
                clsTransaction.Rollback()
            Catch exInner As Exception
                'catch just in case the connection has already been broken.
                If Not clsTransaction.Connection Is Nothing Then
                    clsError.FormatErrorText(exInner, "An exception of type " & _
                     exInner.GetType.ToString & " was encountered while attempting to roll back the transaction.")
                End If
            End Try
            If clsError.FormatErrorText(ex, "") Then End
        Finally
            '
            clsConnection.Close()
            '
        End Try

    End Function

    ''' <summary>
    ''' Overwrites an existing file row's Message and refreshes DateModified from the file's current
    ''' last write time. If no tbFiles row has iFileID, zero rows change and the exception below is
    ''' raised.
    ''' </summary>
    Public Function UpdateFileMessage(ByVal clsInfo As System.IO.FileInfo, ByVal iFileID As Integer, ByVal sMessage As String) As Integer
        Dim dtDateMod As Date = clsInfo.LastWriteTime
        Dim sSQL As String
        Dim lResult As Integer
        sSQL = " UPDATE " & _
                    " tbFiles " & _
                " SET " & _
                    " Message = '" & sMessage.Replace("'", "''") & "'," & _
                    " DateModified = '" & clsUtil.Date_yyyy_MM_dd_HH_m_ss(dtDateMod) & "' " & _
                " WHERE " & _
                    " FileID = " & iFileID.ToString

        If ExecuteNonQuery(sSQL) <> 1 Then Throw New System.SystemException("ExecuteNonQuery(sSQL) <> 1: " & sSQL)

        UpdateFileMessage = lResult

    End Function

    ''' <summary>
    ''' Clears a file's rows from every child table but keeps its tbFiles row, so the FileID stays
    ''' valid for a fresh set of Insert*Data calls. Row counts are ignored; the method returns True
    ''' unless ExecuteNonQuery throws.
    ''' </summary>
    Public Function DeleteEntitiesData(ByVal iFileID As Integer) As Boolean
        Dim lReturn As Long
        Dim sSQL As String
        sSQL = "DELETE FROM tbBlock_Definitions WHERE FileID = " & iFileID & " ;"
        lReturn = ExecuteNonQuery(sSQL)
        sSQL = "DELETE FROM tbBlock_Definitions WHERE FileID = " & iFileID & " ;"
        lReturn = ExecuteNonQuery(sSQL)
        sSQL = "DELETE FROM tbBlock_References WHERE FileID = " & iFileID & " ;"
        lReturn = ExecuteNonQuery(sSQL)
        sSQL = "DELETE FROM tbTextItems WHERE FileID = " & iFileID & " ;"
        lReturn = ExecuteNonQuery(sSQL)
        sSQL = "DELETE FROM tbLayers WHERE FileID = " & iFileID & " ;"
        lReturn = ExecuteNonQuery(sSQL)
        DeleteEntitiesData = True

    End Function


    ''' <summary>
    ''' Empties all five tables one statement at a time, outside any transaction; the returned row
    ''' counts are not acted on.
    ''' </summary>
    Public Sub DeleteAllExistingData()
        'delete all existing data from database
        Dim lResult As Long
        lResult = DeleteAllTableRows("tbFiles")
        If lResult < 1 Then
        End If
        lResult = DeleteAllTableRows("tbBlock_Definitions")
        If lResult < 1 Then
        End If
        lResult = DeleteAllTableRows("tbBlock_References")
        If lResult < 1 Then
        End If
        lResult = DeleteAllTableRows("tbTextItems")
        If lResult < 1 Then
        End If
        lResult = DeleteAllTableRows("tbLayers")
        If lResult < 1 Then
        End If
    End Sub
    ''' <summary>
    ''' The name is spliced in unquoted, so it must be one of the plain table names used above.
    ''' Returns the row count that ExecuteNonQuery reports.
    ''' </summary>
    Public Function DeleteAllTableRows(ByRef sTableName As String) As Long
        Dim sSQL As String
        sSQL = "DELETE FROM " & sTableName & " ;"
        Return ExecuteNonQuery(sSQL)
    End Function


End Class
