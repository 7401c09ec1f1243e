' Stand-in for the OLE DB Jet provider, which exists only on Windows. It hands the program's own
' SQL to SQLite through Mono.Data.Sqlite: the connection's Data Source names a text file of SQL
' (Northwind.sql, put beside the exe as Northwind.mdb), and each Fill runs it into a new
' in-memory database before it runs the select.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public ConnectionString As String
    End Class

    Public Class OleDbCommand
        Public CommandText As String
        Public Connection As OleDbConnection

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            CommandText = sql
            Me.Connection = connection
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public SelectCommand As OleDbCommand

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Dim builder As New Common.DbConnectionStringBuilder
            builder.ConnectionString = SelectCommand.Connection.ConnectionString
            Using db As New SqliteConnection("Data Source=:memory:")
                db.Open()
                Using create As New SqliteCommand(IO.File.ReadAllText(builder("Data Source")), db)
                    create.ExecuteNonQuery()
                End Using
                Using adapter As New SqliteDataAdapter(SelectCommand.CommandText, db)
                    Return adapter.Fill(dataSet, srcTable)
                End Using
            End Using
        End Function
    End Class

End Namespace
