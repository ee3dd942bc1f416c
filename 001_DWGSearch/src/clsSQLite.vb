' Wraps System.Data.SQLite for the rest of the program, in two styles. The shared methods take a
' folder, a file name and a password and build their own connection string for one-off upkeep:
' creating the file, changing its password, listing tables and columns, and adding tables. SQLite
' errors in these methods are shown in a message box. The instance methods use the connection
' string given to the constructor and open a new connection on each call. Failures there go to
' clsError.FormatErrorText, which ends the process when it returns True; otherwise the method
' returns -1 or Nothing.
Imports System.Data.SQLite
Imports Base

Public Class clsSQLite
    ''' <summary>
    ''' Holds the connection string for every instance method; it is read again on each call, so
    ''' changing it affects later calls only.
    ''' </summary>
    Friend m_sConnectionString As String

    Public Sub New(ByRef sConnectionString As String)
        m_sConnectionString = sConnectionString
    End Sub

    ''' <summary>
    ''' The path and the file name are joined with nothing between them, so sDB_Path must end with a
    ''' separator. sCommand runs only when the file is new, because an existing file makes the
    ''' method return before any SQL executes.
    ''' </summary>
    Public Shared Sub CreateNewDatabaseAndTable(ByVal sDB_Path As String, ByVal dbfile As String, ByVal sPassword As String, ByVal sCommand As String)
        Dim sqCon As New SQLiteConnection("Data Source=" & sDB_Path & dbfile & ";Version=3;Password=" & sPassword & ";")
        Try

            If System.IO.File.Exists(sDB_Path & dbfile) Then
                'already there, skip making
                Exit Sub
            End If

            Dim sqComm As New SQLiteCommand
            With sqComm
                .Connection = sqCon
                .CommandText = sCommand
            End With
            sqCon.Open()
            sqComm.ExecuteNonQuery()
            sqCon.Close()
        Catch ex As SQLiteException
            sqCon.Close()
            System.IO.File.Delete(sDB_Path & dbfile)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation+MsgBoxStyle.OkOnly, "SQLiteException")
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the password was changed and False after showing the SQLite error.
    ''' </summary>
    Public Shared Function ChangePassword(ByVal sDB_Path As String, ByVal dbfile As String, ByVal sOldPassword As String, ByVal sNewPassword As String) As Boolean

        Dim sqCon As SQLiteConnection

        ' An empty old password leaves the Password key out of the connection string, so an
        ' unencrypted file can be opened to set its first password.
        If sOldPassword = "" Then
            sqCon = New SQLiteConnection("Data Source=" & sDB_Path & dbfile & ";Version=3;")
        Else
            sqCon = New SQLiteConnection("Data Source=" & sDB_Path & dbfile & ";Version=3;Password=" & sOldPassword & ";")
        End If

        Try
            sqCon.Open()
            sqCon.ChangePassword(sNewPassword)
            sqCon.Close()
            Return True
        Catch ex As SQLiteException
            sqCon.Close()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation+MsgBoxStyle.OkOnly, "SQLiteException")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the provider's "Tables" schema collection, one row per table, or Nothing after
    ''' showing the error. Like the other shared readers, it leaves out the Password key when the
    ''' password is empty.
    ''' </summary>
    Public Shared Function GetSchemaTables(ByVal sDB_Path As String, ByVal dbfile As String, ByVal sPassword As String) As DataTable

        Dim sqCon As SQLiteConnection

        If sPassword = "" Then
            sqCon = New SQLiteConnection("Data Source=" & sDB_Path & dbfile & ";Version=3;")
        Else
            sqCon = New SQLiteConnection("Data Source=" & sDB_Path & dbfile & ";Version=3;Password=" & sPassword & ";")
        End If

        Try
            sqCon.Open()
            Dim schemaTable As DataTable = sqCon.GetSchema("Tables")
            sqCon.Close()
            Return schemaTable
        Catch ex As SQLiteException
            sqCon.Close()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SQLiteException")
            Return Nothing
        End Try

    End Function
    Public Shared Function GetSchemaColumns(ByVal sDB_Path As String, ByVal dbfile As String, ByVal sPassword As String, ByVal sTableName As String) As DataTable

        Dim sqCon As SQLiteConnection

        If sPassword = "" Then
            sqCon = New SQLiteConnection("Data Source=" & sDB_Path & dbfile & ";Version=3;")
        Else
            sqCon = New SQLiteConnection("Data Source=" & sDB_Path & dbfile & ";Version=3;Password=" & sPassword & ";")
        End If

        Try
            sqCon.Open()
            ' The restrictions follow the ADO.NET order: catalog, schema, table, column. Only the
            ' table slot is filled, so the result lists every column of sTableName.
            Dim columns As String() = New String() {Nothing, Nothing, sTableName, Nothing}
            Dim schemaTable As DataTable = sqCon.GetSchema("Columns", columns)
            sqCon.Close()
            Return schemaTable
        Catch ex As SQLiteException
            sqCon.Close()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SQLiteException")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' create a new table within an existing database file
    ''' </summary>
    ''' <param name="sDB_Path">(String) file path only, no file name, ends with back slash "\"</param>
    ''' <param name="dbfile">(String) database file name without path</param>
    Public Shared Sub AddTable(ByVal sDB_Path As String, ByVal dbfile As String, ByVal sPassword As String, ByVal sCommand As String)
        ' sCommand supplies only the table name and column list, because this method adds the
        ' CREATE TABLE IF NOT EXISTS prefix; a table that already exists is left unchanged and
        ' raises no error.
        Dim sqCon As New SQLiteConnection("Data Source=" & sDB_Path & dbfile & ";Version=3;Password=" & sPassword & ";")
        Try
            Dim sqComm As New SQLiteCommand
            With sqComm
                .Connection = sqCon
                .CommandText = "CREATE TABLE IF NOT EXISTS " & sCommand
            End With
            sqCon.Open()
            sqComm.ExecuteNonQuery()
            sqCon.Close()
        Catch ex As SQLiteException
            sqCon.Close()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation+MsgBoxStyle.OkOnly, "SQLiteException")
        End Try
    End Sub

    ''' <summary>
    ''' Executes the non query.
    ''' </summary>
    ''' <param name="sSQL">The S SQL.</param>
    ''' <returns>Integer.</returns>
    Public Function ExecuteNonQuery(ByVal sSQL As String) As Integer
        Dim conn As New SQLiteConnection(m_sConnectionString)
        Try
            conn.Open()
            Dim cmd As SQLiteCommand = conn.CreateCommand
            cmd.CommandText = sSQL
            ' Returns the rows-affected count from SQLite. Any exception gives -1 instead, so a
            ' caller can tell failure from a zero-row update.
            Return cmd.ExecuteNonQuery
        Catch ex As Exception
            If clsError.FormatErrorText(ex, "") Then Environment.Exit(0)
            Return -1
        Finally
            conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Executes the scalar.
    ''' </summary>
    ''' <param name="sSQL">The S SQL.</param>
    ''' <returns>Long.</returns>
    Public Function ExecuteScalar(ByVal sSQL As String) As Long
        Dim conn As New SQLiteConnection(m_sConnectionString)
        Try
            conn.Open()
            Dim cmd As SQLiteCommand = conn.CreateCommand
            cmd.CommandText = sSQL
            ' The first column of the first row is converted to Long. A conversion failure lands
            ' in the catch like any other error, so a real value of -1 cannot be told apart from
            ' failure.
            Return CLng(cmd.ExecuteScalar)
        Catch ex As Exception
            If clsError.FormatErrorText(ex, "") Then Environment.Exit(0)
            Return -1
        Finally
            conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' reduces the size of a table after a lot of deletes (DELETE or DROP)
    ''' </summary>
    ''' <returns>integer</returns>
    Public Function Vacuum() As Integer
        Dim cmd As String = "Vacuum;"
        Dim conn As New SQLiteConnection(m_sConnectionString)
        Try
            conn.Open()
            Dim SQLiteDBcmd As SQLiteCommand = conn.CreateCommand
            SQLiteDBcmd.CommandText = cmd
            Return SQLiteDBcmd.ExecuteNonQuery
        Catch ex As Exception
            ' Any failure is swallowed and returns -1, without the clsError reporting the other
            ' instance methods use.
            Return -1
        Finally
            conn.Close()
        End Try
    End Function

    Public Function GetDataTableOLD(ByVal sSQL As String) As DataTable
        Try
            Dim con As SQLiteConnection = New SQLiteConnection(m_sConnectionString)
            Dim ds As DataSet = New DataSet
            Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(sSQL, con)
            ' Fill opens and closes the closed connection on its own, so this method never opens
            ' it explicitly.
            da.Fill(ds)
            da.AcceptChangesDuringFill = False
            Return ds.Tables(0)
        Catch ex As Exception
            clsError.FormatErrorText(ex, Command())
            Return Nothing
        End Try
    End Function

    Public Function GetDataTable(ByVal sSQL As String) As DataTable
        Dim conn As New SQLiteConnection(m_sConnectionString)
        Dim ds As New DataSet
        Dim i As Integer
        Dim iRetries As Integer = 5
        Try
            ' Tries the query up to five times. The waits between attempts grow as 1000 * i, so
            ' attempts 1 to 4 are followed by 1000, 2000, 3000 and 4000. After the fifth failure
            ' the error is reported and Nothing is returned.
            For i = 1 To iRetries
                Try
                    Dim da As New System.Data.SQLite.SQLiteDataAdapter(sSQL, conn)
                    ' The same DataSet is filled on every attempt, and the first table is returned
                    ' as soon as a Fill succeeds.
                    da.Fill(ds)
                    Return ds.Tables(0)
                Catch ex As Exception
                    If i < iRetries Then
                        clsUtil.ResponsiveSleep(1000 * i)
                    Else
                        If clsError.FormatErrorText(ex, "") Then Environment.Exit(0)
                        Return Nothing
                    End If
                End Try
            Next
            Return ds.Tables(0)
        Catch ex As Exception
            If clsError.FormatErrorText(ex, "") Then Environment.Exit(0)
            Return Nothing
        Finally
            conn.Close()
        End Try
    End Function

    Public Function GetDataTable(ByVal sSQL As String, ByVal ParamArray parameters As KeyValuePair(Of String, Object)()) As DataTable
        Dim ds As New DataSet
        Try
            Using conn As New System.Data.SQLite.SQLiteConnection(m_sConnectionString)
                Using cmd As New System.Data.SQLite.SQLiteCommand(sSQL, conn)
                    cmd.CommandType = Data.CommandType.Text
                    Dim da As New System.Data.SQLite.SQLiteDataAdapter(cmd)
                    For Each p As KeyValuePair(Of String, Object) In parameters
                        ' Both Nothing and any value whose text is empty are sent as DBNull. For
                        ' example, ("name", "") binds @name to NULL rather than to an empty
                        ' string.
                        If p.Value Is Nothing OrElse p.Value.ToString.Length = 0 Then
                            ' The adapter was built from cmd, so SelectCommand is cmd itself and
                            ' the parameters added here bind to the query that Fill runs.
                            da.SelectCommand.Parameters.AddWithValue("@" & p.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" & p.Key, p.Value)
                        End If
                    Next
                    conn.Open()
                    cmd.CommandText = sSQL
                    da.Fill(ds)
                    Return ds.Tables(0)
                End Using
            End Using
        Catch ex As Exception
            If clsError.FormatErrorText(ex, "") Then Environment.Exit(0)
            Return Nothing
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Binds parameters exactly as the parameterized GetDataTable does, with empty or Nothing
    ''' values becoming NULL, then runs cmd directly. It returns the affected-row count, or -1 when
    ''' an exception is reported and the process keeps running.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal sSQL As String, ByVal ParamArray parameters As KeyValuePair(Of String, Object)()) As Integer
        Dim iAns As Integer
        Try
            Using conn As New System.Data.SQLite.SQLiteConnection(m_sConnectionString)
                Using cmd As New System.Data.SQLite.SQLiteCommand(sSQL, conn)
                    cmd.CommandType = Data.CommandType.Text
                    Dim da As New System.Data.SQLite.SQLiteDataAdapter(cmd)
                    For Each p As KeyValuePair(Of String, Object) In parameters
                        If p.Value Is Nothing OrElse p.Value.ToString.Length = 0 Then
                            ' The adapter exists only to reach cmd through SelectCommand; it never
                            ' runs a Fill here.
                            da.SelectCommand.Parameters.AddWithValue("@" & p.Key, DBNull.Value)
                        Else
                            da.SelectCommand.Parameters.AddWithValue("@" & p.Key, p.Value)
                        End If
                    Next
                    conn.Open()
                    iAns = cmd.ExecuteNonQuery
                End Using
            End Using
            Return iAns
        Catch ex As Exception
            If clsError.FormatErrorText(ex, "") Then Environment.Exit(0)
            Return -1
        End Try
    End Function

End Class
