' Stand-in for the Windows-only Jet OLE DB provider (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0): only the
' members that ModIO calls, handing on to SQLite through Mono.Data.Sqlite. The .mdb files are SQLite database files.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Sqlite As New SqliteConnection

        ''' <summary>
        ''' Only the Jet string's Data Source is kept. A file that does not exist fails to open, as
        ''' with Jet, and no empty database is made.
        ''' </summary>
        Public WriteOnly Property ConnectionString As String
            Set(ByVal value As String)
                Dim jet As New DbConnectionStringBuilder With {.ConnectionString = value}
                Sqlite.ConnectionString = New SqliteConnectionStringBuilder With {
                    .DataSource = CStr(jet("Data Source")), .FailIfMissing = True}.ConnectionString
            End Set
        End Property

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand With {.Connection = Me}
        End Function

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Sqlite.BeginTransaction())
        End Function

        Public Sub Close()
            Sqlite.Close()
        End Sub

        Public Sub Dispose()
            Sqlite.Dispose()
        End Sub
    End Class

    Public Class OleDbCommand
        Friend ReadOnly Sqlite As New SqliteCommand
        Private _transaction As OleDbTransaction

        ''' <summary>
        ''' Write-only and reads value.Sqlite at once, so setting Nothing throws here, while
        ''' OleDbCommand.Connection can also be read and accepts null.
        ''' </summary>
        Public WriteOnly Property Connection As OleDbConnection
            Set(ByVal value As OleDbConnection)
                Sqlite.Connection = value.Sqlite
            End Set
        End Property

        ''' <summary>
        ''' Setting Nothing throws here, unlike OleDbCommand, where a null Transaction is accepted.
        ''' </summary>
        Public Property Transaction As OleDbTransaction
            Get
                Return _transaction
            End Get
            Set(ByVal value As OleDbTransaction)
                _transaction = value
                Sqlite.Transaction = value.Sqlite
            End Set
        End Property

        ''' <summary>
        ''' Write-only here, while OleDbCommand.CommandText can also be read.
        ''' </summary>
        Public WriteOnly Property CommandText As String
            Set(ByVal value As String)
                Sqlite.CommandText = value
            End Set
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return Sqlite.ExecuteNonQuery()
        End Function

        Public Sub Dispose()
            Sqlite.Dispose()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly Sqlite As SqliteDataAdapter

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Sqlite = New SqliteDataAdapter(selectCommand.Sqlite)
        End Sub

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return Sqlite.Fill(dataTable)
        End Function

        Public Sub Dispose()
            Sqlite.Dispose()
        End Sub
    End Class

    Public Class OleDbTransaction
        Friend ReadOnly Sqlite As SqliteTransaction

        Friend Sub New(ByVal transaction As SqliteTransaction)
            Sqlite = transaction
        End Sub

        Public Sub Commit()
            Sqlite.Commit()
        End Sub

        Public Sub Rollback()
            Sqlite.Rollback()
        End Sub

        Public Sub Dispose()
            Sqlite.Dispose()
        End Sub
    End Class

End Namespace
