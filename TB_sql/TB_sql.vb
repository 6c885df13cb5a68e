Imports Mono.Data.Sqlite

''' <summary>
''' Database class of MiniMeter and MiniMeter Configuration. The data is kept in an SQLite file
''' through Mono.Data.Sqlite, because the Access engine that an .mdb needs is not to be had here;
''' the file keeps the name that the caller gives it.
''' </summary>
Public Class TB_sql

    Private conn As SqliteConnection                        ' Open connection to the database file

    ' Open the database file path & file. Like opening a missing .mdb, a missing file throws and
    ' no empty database is created. Plain SQLite has no password, so password is not used.
    ' ------------------------------------------------------------------------------------------
    Public Sub open(ByVal path As String, ByVal file As String, ByVal password As String)

        Dim builder As New SqliteConnectionStringBuilder()
        builder.DataSource = path & file
        builder.FailIfMissing = True
        conn = New SqliteConnection(builder.ToString())
        conn.Open()

    End Sub

    ' Run a SELECT; one String() a row, in the order of the SELECT's columns
    ' ----------------------------------------------------------------------
    Public Function getTable(ByVal sql As String) As ArrayList

        Dim rows As New ArrayList
        Using cmd As New SqliteCommand(sql, conn)
            Using reader As SqliteDataReader = cmd.ExecuteReader()
                While reader.Read()
                    Dim row(reader.FieldCount - 1) As String
                    For i As Integer = 0 To reader.FieldCount - 1
                        row(i) = reader(i).ToString()                       ' NULL gives ""
                    Next
                    rows.Add(row)
                End While
            End Using
        End Using
        Return rows

    End Function

    Public Sub addRow(ByVal sql As String)
        execute(sql)
    End Sub

    ' values fill the parameters @p0, @p1 … of sql, in order
    Public Sub updateRow(ByVal sql As String, ByVal ParamArray values() As Object)
        execute(sql, values)
    End Sub

    Public Sub deleteRow(ByVal sql As String, ByVal ParamArray values() As Object)
        execute(sql, values)
    End Sub

    Public Sub closeSql()
        conn.Close()
    End Sub

    Private Sub execute(ByVal sql As String, ByVal ParamArray values() As Object)
        Using cmd As New SqliteCommand(sql, conn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Class
