Imports System.Data
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.InovarDal

    ''' <summary>
    ''' The SQLite database of the MFA tables. FilePath is the setting that names its file; the schema
    ''' (Schema.sql) is created the first time a file is opened. Values go in as parameters @p0, @p1...
    ''' in the order given.
    ''' </summary>
    Public NotInheritable Class MfaDatabase

        ''' <summary>
        ''' Read at every Open, so changing it sends the next call to a different file.
        ''' </summary>
        Public Shared Property FilePath As String = "mfa.db"

        ''' <summary>
        ''' The file the schema script last ran against; Nothing until the first Open.
        ''' </summary>
        Private Shared _schemaFile As String

        ''' <summary>
        ''' Each public call opens its own connection and disposes of it when done, so no connection
        ''' outlives a call.
        ''' </summary>
        Private Shared Function Open() As SqliteConnection
            Dim conn As New SqliteConnection($"Data Source={FilePath};Version=3")
            conn.Open()
            ' The script runs on the first Open and whenever FilePath differs from the last file
            ' it ran on; alternating between two files reruns it at each switch.
            If _schemaFile <> FilePath Then
                Using reader As New StreamReader(GetType(MfaDatabase).Assembly.GetManifestResourceStream("Schema.sql"))
                    Using cmd = Command(conn, reader.ReadToEnd(), {})
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
                ' Set only after the script has run without error, so a failed run is tried again
                ' at the next Open.
                _schemaFile = FilePath
            End If
            Return conn
        End Function

        Private Shared Function Command(conn As SqliteConnection, sql As String, values As Object()) As SqliteCommand
            Dim cmd = conn.CreateCommand()
            cmd.CommandText = sql
            For i = 0 To values.Length - 1
                ' Names follow position, and Nothing becomes DBNull so the column gets NULL:
                ' Execute(sql, 5, Nothing) binds @p0 = 5 and @p1 = NULL.
                cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function

        Public Shared Function Execute(sql As String, ParamArray values As Object()) As Integer
            Using conn = Open(), cmd = Command(conn, sql, values)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Shared Function Scalar(sql As String, ParamArray values As Object()) As Object
            Using conn = Open(), cmd = Command(conn, sql, values)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Shared Function Query(Of T)(sql As String, read As Func(Of IDataRecord, T), ParamArray values As Object()) As List(Of T)
            Dim rows As New List(Of T)
            ' The record passed to read is valid only during its call, so read must copy out what
            ' it needs.
            Using conn = Open(), cmd = Command(conn, sql, values), reader = cmd.ExecuteReader()
                While reader.Read()
                    rows.Add(read(reader))
                End While
            End Using
            Return rows
        End Function

        ''' <summary>
        ''' A nullable column: Nothing for NULL.
        ''' </summary>
        Public Shared Function Nullable(Of T As Structure)(value As Object) As T?
            ' CType(Nothing, T?) makes If yield a T? rather than T's default; DBNull gives Nothing
            ' and a boxed DateTime gives that DateTime.
            Return If(IsDBNull(value), CType(Nothing, T?), CType(value, T))
        End Function

    End Class

End Namespace
