' Wraps the local SQLite index database with table-specific operations on top of the clsSQLite
' base class: counting rows, emptying tables, finding, inserting and updating file records, and
' writing per-file entity rows. InitializeDataSets builds in-memory DataTables that callers reach
' through the Get_dt properties. Callers fill these with rows keyed by FileID and pass them back
' to the matching Insert_ method, which writes each row and then clears the table for reuse. A
' file's FileID comes from InsertFileData, and DeleteEntitiesData removes that file's entity rows
' by the same key. All SQL is built by string concatenation, with text values in single quotes
' whose embedded quotes are doubled.
Option Explicit On

Imports System.IO
Imports System.Data
Imports System.Data.SQLite
Imports Base
Imports Base.clsError
Imports Base.clsUtil

''' <summary>
''' A few specific SQL functions for dealing with the local db
''' </summary>
Public Class clsSQLite_Local : Inherits clsSQLite
    Public Sub New(ByRef sConnectionString As String)
        MyBase.New(sConnectionString)

    End Sub

    ''' <summary>
    ''' returns the row totals of the tables in the local sqlite db
    ''' </summary>
    Public Sub ReadTotals(ByRef sFiles As String, ByRef sBlockDefinitions As String, ByRef sBlockReferences As String, ByRef sTextItems As String, ByRef sLayers As String)
        ' Each count is checked on its own: a negative result is treated as a failed query and
        ' shown in a message box. The matching ByRef string is then left as the caller passed it,
        ' and the remaining tables are still read.
        Dim lFiles As Long = GetFilesCount("tbFiles")
        If lFiles < 0 Then
            MsgBox("Error executing query: Files")
        Else
            sFiles = "Total Files:                             " & lFiles.ToString
        End If

        Dim lBlockDefinitions As Long = GetFilesCount("tbBlock_Definitions")
        If lBlockDefinitions < 0 Then
            MsgBox("Error executing query: Block Definitions")
        Else
            sBlockDefinitions = "Total Block Definitions:          " & lBlockDefinitions.ToString
        End If

        Dim lBlockReferences As Long = GetFilesCount("tbBlock_References")
        If lBlockReferences < 0 Then
            MsgBox("Error executing query: Block References")
        Else
            sBlockReferences = "Total Block References:        " & lBlockReferences.ToString
        End If

        Dim lTextItems As Long = GetFilesCount("tbTextItems")
        If lTextItems < 0 Then
            MsgBox("Error executing query: Text")
        Else
            sTextItems = "Total Text Items:                    " & lTextItems.ToString
        End If

        Dim lLayers As Long = GetFilesCount("tbLayers")
        If lLayers < 0 Then
            MsgBox("Error executing query: Layers")
        Else
            sLayers = "Total Layers:                          " & lLayers.ToString
        End If
    End Sub

    ''' <summary>
    ''' Counts FileID values rather than rows, so every table passed in needs a FileID column, and
    ''' rows with a null FileID are not counted. ReadTotals reads a negative return as a failure.
    ''' </summary>
    Public Function GetFilesCount(ByRef sTableName As String) As Long
        Dim sSQL As String = "SELECT COUNT([FileID]) FROM " & sTableName
        Return ExecuteScalar(sSQL)
    End Function

    ''' <summary>
    ''' Builds the five buffers. Columns are added without a type, so each holds strings. This must
    ''' run before the Get_dt properties are used, or they return Nothing, and calling it again
    ''' replaces the buffers with empty ones. Column names must match those the Insert_ methods read
    ''' by name.
    ''' </summary>
    Public Sub InitializeDataSets()
        m_dtFiles = New DataTable
        m_dtFiles.Columns.Add("FileID")
        m_dtFiles.Columns.Add("File_Path")
        m_dtFiles.Columns.Add("File_Name")
        m_dtFiles.Columns.Add("Message")
        m_dtFiles.Columns.Add("Updt_Time")
        m_dtFiles.Columns.Add("Updt_Pers")

        m_dtBlockDef = New DataTable
        m_dtBlockDef.Columns.Add("FileID")
        m_dtBlockDef.Columns.Add("Name")
        m_dtBlockDef.Columns.Add("ID")

        m_dtBlockRef = New DataTable
        m_dtBlockRef.Columns.Add("FileID")
        m_dtBlockRef.Columns.Add("EffectiveName")
        m_dtBlockRef.Columns.Add("ID")

        m_dtLayers = New DataTable
        m_dtLayers.Columns.Add("FileID")
        m_dtLayers.Columns.Add("Name")
        m_dtLayers.Columns.Add("ID")

        m_dtText = New DataTable
        m_dtText.Columns.Add("FileID")
        m_dtText.Columns.Add("TextInModelSpace")
        m_dtText.Columns.Add("TextInPaperSpace")
        m_dtText.Columns.Add("TextInBlocks")
        m_dtText.Columns.Add("ID")
    End Sub
    ''' <summary>
    ''' Buffers created by InitializeDataSets. Four are handed to callers through properties and
    ''' emptied by the matching Insert_ method after a full write.
    ''' </summary>
    Private m_dtFiles As DataTable
    Private m_dtBlockDef As DataTable
    Private m_dtBlockRef As DataTable
    Private m_dtLayers As DataTable
    Private m_dtText As DataTable

    ''' <summary>
    ''' empty all tables
    ''' </summary>
    Public Sub DeleteAllExistingData()
        ' Clears the five tables in turn. The results are not acted on, so a failed delete on one
        ' table does not stop the rest.
        Dim lResults As Long = DeleteAllTableRows("tbFiles")
        If lResults < 1 Then
        End If
        lResults = DeleteAllTableRows("tbBlock_Definitions")
        If lResults < 1 Then
        End If
        lResults = DeleteAllTableRows("tbBlock_References")
        If lResults < 1 Then
        End If
        lResults = DeleteAllTableRows("tbTextItems")
        If lResults < 1 Then
        End If
        lResults = DeleteAllTableRows("tbLayers")
        If lResults < 1 Then
        End If
    End Sub
    ''' <summary>
    ''' The table name is concatenated straight into the SQL, so it must be one of the fixed table
    ''' names. Returns whatever the base ExecuteNonQuery returns.
    ''' </summary>
    Public Function DeleteAllTableRows(ByRef sTableName As String) As Long
        Dim sSQL As String = "DELETE FROM " & sTableName & " ;"
        Return ExecuteNonQuery(sSQL)
    End Function
    Public Function FindFileInDB(ByVal sDirectoryName As String, ByVal sFileName As String) As DataTable
        ' Matches on both directory and file name as stored by InsertFileData. Single quotes are
        ' doubled, so a name such as A'B.dwg becomes 'A''B.dwg' in the SQL. The returned table has
        ' no rows when the file is not in tbFiles.
        Dim sSQL As String = "SELECT * FROM tbFiles WHERE File_Path = '" & sDirectoryName.Replace("'", "''") & "' AND File_Name = '" & sFileName.Replace("'", "''") & "' ;"
        Return GetDataTable(sSQL)
    End Function
    Public Function UpdateFileMessage(ByVal clsInfo As FileInfo, ByVal iFileID As Integer, ByVal sMessage As String) As Integer
        Try
            ' Rewrites the message, the file's last write time and the update stamp for one
            ' existing FileID. A Nothing message is stored as an empty string. LastWriteTime goes
            ' through ToString, so its text follows the current culture's date format.
            Dim sSQL As String = " UPDATE " & _
                " tbFiles " & _
                " SET " & _
                " Message = '" & If(sMessage, "").Replace("'", "''") & "', " & _
                " LastWriteTime = '" & clsInfo.LastWriteTime.ToString & "', " & _
                " Updt_Time = '" & Date_yyyy_MM_dd_HH_m_ss(Now) & "' " & _
                " WHERE " & _
                " FileID = " & iFileID.ToString
            Dim iResult As Integer = MyBase.ExecuteNonQuery(sSQL)
            ' Anything but exactly one affected row, for example 0 when the FileID is not in
            ' tbFiles, becomes an exception, so it takes the same error path as a database
            ' failure.
            If iResult <> 1 Then Throw New SystemException("ExecuteNonQuery(sSQL) <> 1: " & sSQL)
            Return 1
        Catch ex As Exception
            ' FormatErrorText decides whether the application stops: on True, End terminates the
            ' program; otherwise the caller gets 0 instead of 1.
            If FormatErrorText(ex, "") Then End
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Removes one file's entity rows from the child tables by FileID and leaves tbFiles untouched.
    ''' Results are not checked, and the return is always True.
    ''' </summary>
    Public Function DeleteEntitiesData(ByVal iFileID As Integer) As Boolean
        Dim sSQL As String = "DELETE FROM tbBlock_Definitions WHERE FileID = " & iFileID & " ;"
        ExecuteNonQuery(sSQL)
        sSQL = "DELETE FROM tbBlock_Definitions WHERE FileID = " & iFileID & " ;"
        ExecuteNonQuery(sSQL)
        sSQL = "DELETE FROM tbBlock_References WHERE FileID = " & iFileID & " ;"
        ExecuteNonQuery(sSQL)
        sSQL = "DELETE FROM tbTextItems WHERE FileID = " & iFileID & " ;"
        ExecuteNonQuery(sSQL)
        sSQL = "DELETE FROM tbLayers WHERE FileID = " & iFileID & " ;"
        ExecuteNonQuery(sSQL)
        Return True
    End Function
    ''' <summary>
    ''' Adds one tbFiles row and returns its new FileID, the key the entity tables use. Updt_Pers is
    ''' always written as 0, and a Nothing directory or message is stored as an empty string.
    ''' </summary>
    Public Function InsertFileData(ByVal clsInfo As FileInfo, ByVal sDirectoryName As String, ByVal sReadEntitiesResult As String) As Integer
        Try
            Dim sSQL As String = " INSERT INTO " & _
                    " tbFiles " & _
                    " ( " & _
                    " File_Path, " & _
                    " File_Name, " & _
                    " Message, " & _
                    " LastWriteTime, " & _
                    " Updt_Time, " & _
                    " Updt_Pers " & _
                    " ) " & _
                    "VALUES" & _
                    " ( " & _
                    " '" & If(sDirectoryName, "").Replace("'", "''") & "', " & _
                    " '" & clsInfo.Name.Replace("'", "''") & "', " & _
                    " '" & If(sReadEntitiesResult, "").Replace("'", "''") & "', " & _
                    " '" & clsInfo.LastWriteTime.ToString & "', " & _
                    " '" & Date_yyyy_MM_dd_HH_m_ss(Now) & "', " & _
                    " 0 " & _
                    " ) "
            sSQL += "; SELECT Last_Insert_Rowid();"
            Dim iFileID As Integer
            ' The INSERT and the last-row-id SELECT run as one batch through GetDataTable. The new
            ' key is read from the first cell of the first returned row.
            Dim dt As DataTable = MyBase.GetDataTable(sSQL & "; SELECT Last_Insert_Rowid();")
            ' CInt throws if the row id is beyond Integer range; that lands in the catch below and
            ' yields 0.
            iFileID = CInt(dt.Rows(0)(0))
            Return iFileID
        Catch ex As Exception
            If FormatErrorText(ex, "") Then End
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Writes every buffered block definition on a connection opened just for this call, reusing
    ''' one command and replacing its text per row. Only FileID and Name are read from each row. The
    ''' result is the affected-row count of the last insert: 0 for an empty table, or -1 if an
    ''' insert fails and FormatErrorText lets the program continue.
    ''' </summary>
    Public Function Insert_BlockDef(ByRef dt As DataTable, ByVal iFileID As Integer) As Integer
        Try
            Dim iResult As Integer
            Dim sSQL As String
            Dim sqliteCon As New SQLiteConnection(m_sConnectionString)
            Try
                sqliteCon.Open()
                Dim mycommand As SQLiteCommand = sqliteCon.CreateCommand
                For Each dr As DataRow In dt.Rows
                    ' FileID is inserted unquoted, so the buffered value must be numeric text.
                    ' Name is quoted with its single quotes doubled.
                    sSQL = " INSERT INTO " & _
                    " tbBlock_Definitions " & _
                    " ( " & _
                    " FileID, " & _
                    " Name, " & _
                    " Updt_Time " & _
                    " ) " & _
                    "VALUES" & _
                    " ( " & _
                    " " & dr("FileID").ToString & ", " & _
                    " '" & dr("Name").ToString.Replace("'", "''") & "', " & _
                    " '" & Date_yyyy_MM_dd_HH_m_ss(Now) & "' " & _
                    " ) "
                    mycommand.CommandText = sSQL
                    iResult = mycommand.ExecuteNonQuery()
                Next
                ' The buffer is emptied only after every row was written, so it can be filled
                ' again for the next file. After a failure the rows stay in it.
                dt.Clear()
            Catch ex As Exception
                ' On an inner failure the program may exit here. Otherwise -1 is returned after
                ' the Finally closes the connection.
                If clsError.FormatErrorText(ex, "") Then Environment.Exit(0)
                Return -1
            Finally
                ' Runs on success, on failure and on the early Return, so the connection is closed
                ' on every path out of the inner Try.
                sqliteCon.Close()
            End Try
            Return iResult
        Catch ex As Exception
            ' Only failures outside the inner Try reach here, such as building the connection from
            ' a bad connection string, and they return 0.
            If FormatErrorText(ex, "") Then End
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as Insert_BlockDef for block references. Each row's FileID and EffectiveName
    ''' are inserted, and the buffer is cleared after the last row. The result is the last insert's
    ''' row count, -1 on an inner failure or 0 on an outer one.
    ''' </summary>
    Public Function Insert_BlockRef(ByRef dt As DataTable, ByVal iFileID As Integer) As Integer
        Try
            Dim iResult As Integer
            Dim sSQL As String
            Dim sqliteCon As New SQLiteConnection(m_sConnectionString)
            Try
                sqliteCon.Open()
                Dim mycommand As SQLiteCommand = sqliteCon.CreateCommand
                For Each dr As DataRow In dt.Rows
                    sSQL = " INSERT INTO " & _
                        " tbBlock_References " & _
                        " ( " & _
                        " FileID, " & _
                        " EffectiveName, " & _
                        " Updt_Time " & _
                        " ) " & _
                        "VALUES" & _
                        " ( " & _
                        " " & dr("FileID").ToString & ", " & _
                        " '" & dr("EffectiveName").ToString.Replace("'", "''") & "', " & _
                        " '" & Date_yyyy_MM_dd_HH_m_ss(Now) & "' " & _
                        " ) "
                    mycommand.CommandText = sSQL
                    iResult = mycommand.ExecuteNonQuery()
                Next
                dt.Clear()
            Catch ex As Exception
                If clsError.FormatErrorText(ex, "") Then Environment.Exit(0)
                Return -1
            Finally
                sqliteCon.Close()
            End Try
            Return iResult
        Catch ex As Exception
            If FormatErrorText(ex, "") Then End
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Same pattern for text items. The three text columns are stored as quoted strings with
    ''' doubled quotes, and a DBNull cell becomes an empty string through ToString.
    ''' </summary>
    Public Function Insert_TextItems(ByRef dt As DataTable, ByVal iFileID As Integer) As Integer
        Try
            Dim iResult As Integer
            Dim sSQL As String
            Dim sqliteCon As New SQLiteConnection(m_sConnectionString)
            Try
                sqliteCon.Open()
                Dim mycommand As SQLiteCommand = sqliteCon.CreateCommand
                For Each dr As DataRow In dt.Rows
                    sSQL = " INSERT INTO " & _
                            " tbTextItems " & _
                            " ( " & _
                            " FileID, " & _
                            " TextInModelSpace, " & _
                            " TextInPaperSpace, " & _
                            " TextInBlocks, " & _
                            " Updt_Time " & _
                            " ) " & _
                            "VALUES" & _
                            " ( " & _
                            " " & dr("FileID").ToString & ", " & _
                            " '" & dr("TextInModelSpace").ToString.Replace("'", "''") & "', " & _
                            " '" & dr("TextInPaperSpace").ToString.Replace("'", "''") & "', " & _
                            " '" & dr("TextInBlocks").ToString.Replace("'", "''") & "', " & _
                            " '" & Date_yyyy_MM_dd_HH_m_ss(Now) & "' " & _
                            " ) "
                    mycommand.CommandText = sSQL
                    iResult = mycommand.ExecuteNonQuery()
                Next
                ' Clearing here keeps the text buffer from being written twice when it is reused
                ' for the next file.
                dt.Clear()
            Catch ex As Exception
                If clsError.FormatErrorText(ex, "") Then Environment.Exit(0)
                Return -1
            Finally
                sqliteCon.Close()
            End Try
            Return iResult
        Catch ex As Exception
            If FormatErrorText(ex, "") Then End
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Same pattern for layers, reading FileID and Name from each buffered row and clearing the
    ''' buffer once all rows are written.
    ''' </summary>
    Public Function Insert_Layers(ByRef dt As DataTable, ByVal iFileID As Integer) As Integer
        Try
            Dim iResult As Integer
            Dim sSQL As String
            Dim sqliteCon As New SQLiteConnection(m_sConnectionString)
            Try
                sqliteCon.Open()
                Dim mycommand As SQLiteCommand = sqliteCon.CreateCommand
                For Each dr As DataRow In dt.Rows
                    sSQL = " INSERT INTO " & _
                        " tbLayers " & _
                        " ( " & _
                        " FileID, " & _
                        " Name, " & _
                        " Updt_Time " & _
                        " ) " & _
                        "VALUES" & _
                        " ( " & _
                        " " & dr("FileID").ToString & ", " & _
                        " '" & dr("Name").ToString.Replace("'", "''") & "', " & _
                        " '" & Date_yyyy_MM_dd_HH_m_ss(Now) & "' " & _
                        " ) "
                    mycommand.CommandText = sSQL
                    iResult = mycommand.ExecuteNonQuery()
                Next
                dt.Clear()
            Catch ex As Exception
                If clsError.FormatErrorText(ex, "") Then Environment.Exit(0)
                Return -1
            Finally
                sqliteCon.Close()
            End Try
            Return iResult
        Catch ex As Exception
            If FormatErrorText(ex, "") Then End
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the buffer itself, not a copy, so rows callers add here are the rows Insert_BlockDef
    ''' later writes and clears.
    ''' </summary>
    Public ReadOnly Property Get_dtBlockDef() As DataTable
        Get
            Return m_dtBlockDef
        End Get
    End Property
    Public ReadOnly Property Get_dtBlockRef() As DataTable
        Get
            Return m_dtBlockRef
        End Get
    End Property
    Public ReadOnly Property Get_dtText() As DataTable
        Get
            Return m_dtText
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing until InitializeDataSets has run, like the other Get_dt properties.
    ''' </summary>
    Public ReadOnly Property Get_dtLayers() As DataTable
        Get
            Return m_dtLayers
        End Get
    End Property
End Class
