' Stand-in for the OLE DB database engine (the ACE provider that opens communes.accdb), which Mono
' does not implement. It holds only the members that Main.vb and ListeCommune.vb call, and hands
' them on to SQLite through Mono.Data.Sqlite: the connection opens, as an SQLite file, the file
' that its connection string's Data Source names. Built only off Windows (see the .vbproj).
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Sqlite As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim parts As New Common.DbConnectionStringBuilder
            parts.ConnectionString = connectionString
            Sqlite = New SqliteConnection("Data Source=" + CStr(parts("Data Source")))
        End Sub

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Friend ReadOnly Sqlite As SqliteCommand

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            Sqlite = New SqliteCommand(sql, connection.Sqlite)
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            SelectCommand = New OleDbCommand(sql, connection)
        End Sub

        Public Function Fill(ByVal ds As DataSet) As Integer
            Return New SqliteDataAdapter(SelectCommand.Sqlite).Fill(ds)
        End Function
    End Class

End Namespace
