' Stand-in for the Jet engine and its access layers (ADOX, ADODB and the OleDb provider), which
' cannot be had here: no COM, and Mono's OleDb is not implemented. The .mdb files are SQLite
' database files, and each call hands its work to SQLite through Mono.Data.Sqlite. Only the
' members that the program calls are here.

Namespace Global.ADOX
    Public Class Catalog
        Public Sub Create(ByVal connectString As String)
            Mono.Data.Sqlite.SqliteConnection.CreateFile(Global.System.Data.OleDb.OleDbConnection.DataSource(connectString))
        End Sub
    End Class
End Namespace

Namespace Global.ADODB
    Public Class Connection
        Friend Sqlite As Mono.Data.Sqlite.SqliteConnection

        Public Sub Open(ByVal connectionString As String)
            Sqlite = New Global.System.Data.OleDb.OleDbConnection With {.ConnectionString = connectionString}.OpenSqlite()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub
    End Class

    Public Class Command
        Public ActiveConnection As Connection
        Public CommandText As String

        Public Sub Execute()
            Using cmd As New Mono.Data.Sqlite.SqliteCommand(CommandText, ActiveConnection.Sqlite)
                cmd.ExecuteNonQuery()
            End Using
        End Sub
    End Class
End Namespace

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Public ConnectionString As String

        ''' <summary>The file that Data Source names in a Jet connection string, quoted or not.</summary>
        Friend Shared Function DataSource(ByVal jetConnectionString As String) As String
            Dim jet As New Common.DbConnectionStringBuilder With {.ConnectionString = jetConnectionString}
            Return CStr(jet("Data Source"))
        End Function

        ''' <summary>As Jet does, a missing file is an error and is not created.</summary>
        Friend Function OpenSqlite() As Mono.Data.Sqlite.SqliteConnection
            Dim target As New Mono.Data.Sqlite.SqliteConnectionStringBuilder With {.DataSource = DataSource(ConnectionString), .FailIfMissing = True}
            Dim cn As New Mono.Data.Sqlite.SqliteConnection(target.ConnectionString)
            cn.Open()
            Return cn
        End Function
    End Class

    Public Class OleDbCommand
        Public CommandText As String
        Public Connection As OleDbConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub
    End Class

    ''' <summary>Each call opens the file, runs the SelectCommand's text through SQLite and closes it.</summary>
    Public Class OleDbDataAdapter
        Public SelectCommand As OleDbCommand
        Public AcceptChangesDuringFill As Boolean = True
        Friend Builder As OleDbCommandBuilder

        Public Function FillSchema(ByVal dataTable As DataTable, ByVal schemaType As SchemaType) As DataTable
            Return Run(Function(da) da.FillSchema(dataTable, schemaType))
        End Function

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return Run(Function(da) da.Fill(dataTable))
        End Function

        Public Function Update(ByVal dataTable As DataTable) As Integer
            Return Run(Function(da) da.Update(dataTable))
        End Function

        Private Function Run(Of T)(ByVal work As Func(Of Mono.Data.Sqlite.SqliteDataAdapter, T)) As T
            Try
                Using cn As Mono.Data.Sqlite.SqliteConnection = SelectCommand.Connection.OpenSqlite(),
                      da As New Mono.Data.Sqlite.SqliteDataAdapter(SelectCommand.CommandText, cn)
                    da.AcceptChangesDuringFill = AcceptChangesDuringFill
                    ' The SQLite builder hooks itself to the adapter and makes its commands as Update needs them.
                    If Builder IsNot Nothing Then
                        Dim commands As New Mono.Data.Sqlite.SqliteCommandBuilder(da)
                    End If
                    Return work(da)
                End Using
            Catch ex As Mono.Data.Sqlite.SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function
    End Class

    ''' <summary>Gives its adapter the INSERT, UPDATE and DELETE commands, made from the SELECT.</summary>
    Public Class OleDbCommandBuilder
        Public Sub New(ByVal adapter As OleDbDataAdapter)
            adapter.Builder = Me
        End Sub
    End Class

    Public Class OleDbException
        Inherits Common.DbException

        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub
    End Class
End Namespace
