' Stand-in for the maker's IT2DBctl database library, which cannot be had here. The real one works
' on an Access database; this one runs the same SQL, for real, on the given file through SQLite
' (Mono.Data.Sqlite), so the pattern's database file is an SQLite file under its .mdb name.
Imports Mono.Data.Sqlite

Public Class clsdbctl

    ''' <summary>The reason the last Execute failed.</summary>
    Public ERR_MSG As String = String.Empty

    Private ReadOnly dbPath As String
    Private conn As SqliteConnection

    Public Sub New(ByVal paraDbPath As String)
        dbPath = paraDbPath
    End Sub

    ''' <summary>Opens the database file; like the Access engine, a missing file is an error.</summary>
    Public Sub DBOpen()
        conn = New SqliteConnection("Data Source=" & dbPath & ";FailIfMissing=True")
        conn.Open()
    End Sub

    ''' <summary>Runs one statement: 0 when it ran, 2 when it failed, with ERR_MSG then set.</summary>
    Public Function Execute(ByVal sql As String) As Integer
        Try
            Using cmd As New SqliteCommand(sql, conn)
                cmd.ExecuteNonQuery()
            End Using
            ERR_MSG = String.Empty
            Return 0
        Catch ex As Exception
            ERR_MSG = ex.Message
            Return 2
        End Try
    End Function

    Public Sub DBClose()
        If conn IsNot Nothing Then
            conn.Close()
            conn = Nothing
        End If
    End Sub

End Class
