' Stand-in for the Jet OLE DB provider (Microsoft.Jet.OLEDB.4.0), which Mono lacks: only the members
' that the pages call. It takes the Data Source out of the connection string and hands the SQL on
' to SQLite through Mono.Data.Sqlite, so the database file is a SQLite file.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection

        Friend ReadOnly DataSource As String

        Public Sub New(ByVal connectionString As String)
            Dim builder As New Common.DbConnectionStringBuilder
            builder.ConnectionString = connectionString
            DataSource = CStr(builder("Data Source"))
        End Sub

    End Class

    Public Class OleDbDataAdapter

        Private ReadOnly mstrSQL As String
        Private ReadOnly mConnection As OleDbConnection

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            mstrSQL = selectCommandText
            mConnection = selectConnection
        End Sub

        ' Opens the SQLite file for this call only and closes it again, as Fill does with a
        ' closed connection.
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Dim builder As New SqliteConnectionStringBuilder
            builder.DataSource = mConnection.DataSource
            builder.FailIfMissing = True
            Using conn As New SqliteConnection(builder.ConnectionString)
                Using adapter As New SqliteDataAdapter(mstrSQL, conn)
                    Return adapter.Fill(dataTable)
                End Using
            End Using
        End Function

    End Class

End Namespace
