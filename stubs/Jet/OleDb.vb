' Stand-in for the Jet OLEDB provider (System.Data.OleDb): the program's Jet SQL goes to the SQLite
' files through Mono.Data.Sqlite. Only the members the program uses.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Opens the file named by Data Source of the Jet connection string. Provider, mode, locking
    ''' and password are ignored. A missing file fails on Open, as with Jet.
    ''' </summary>
    Friend Class OleDbConnection
        Implements IDisposable

        Friend cnSqlite As SqliteConnection

        Public Sub New(ByVal strConnection As String)
            Dim csbJet As New Common.DbConnectionStringBuilder With {.ConnectionString = strConnection}
            Dim strDatei As String = CStr(csbJet("Data Source"))
            ' The paths are joined with "\"; SQLite opens the file itself, without MONO_IOMAP.
            If IO.Path.DirectorySeparatorChar <> "\"c Then strDatei = strDatei.Replace("\"c, IO.Path.DirectorySeparatorChar)
            cnSqlite = New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = strDatei, .FailIfMissing = True}.ToString)
        End Sub

        Public Sub Open()
            cnSqlite.Open()
        End Sub

        Public Sub Close()
            cnSqlite.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            cnSqlite.Dispose()
        End Sub

    End Class

    ''' <summary>
    ''' Jet SQL with "?" markers. The values bind by position, as with Jet; the names given to
    ''' AddWithValue are ignored.
    ''' </summary>
    Friend Class OleDbCommand
        Implements IDisposable

        Friend cmdSqlite As SqliteCommand
        Private strJetSQL As String
        Public ReadOnly Parameters As New OleDbParameterCollection

        Public Sub New(ByVal strSQL As String, ByVal cnAkt As OleDbConnection)
            strJetSQL = strSQL
            cmdSqlite = New SqliteCommand(cnAkt.cnSqlite)
        End Sub

        ''' <summary>
        ''' A command made by the command builder; its SQL and parameters stay as they are.
        ''' </summary>
        Friend Sub New(ByVal cmdAkt As SqliteCommand)
            cmdSqlite = cmdAkt
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return Vorbereiten().ExecuteNonQuery()
        End Function

        ''' <summary>
        ''' Sets the SQLite text and binds the values in order to the unnamed "?" markers. The only
        ''' Jet form the program sends that SQLite lacks is "DELETE table WHERE ...".
        ''' </summary>
        Friend Function Vorbereiten() As SqliteCommand
            If strJetSQL IsNot Nothing Then
                cmdSqlite.CommandText = Text.RegularExpressions.Regex.Replace(strJetSQL, "^\s*DELETE\s+(?!FROM\s)", "DELETE FROM ", Text.RegularExpressions.RegexOptions.IgnoreCase)
                cmdSqlite.Parameters.Clear()
                For Each objWert As Object In Parameters
                    cmdSqlite.Parameters.Add(New SqliteParameter With {.Value = objWert})
                Next
            End If
            Return cmdSqlite
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            cmdSqlite.Dispose()
        End Sub

    End Class

    ''' <summary>
    ''' The values for the "?" markers, in the order they were added.
    ''' </summary>
    Friend Class OleDbParameterCollection
        Inherits List(Of Object)

        Public Sub AddWithValue(ByVal strName As String, ByVal objWert As Object)
            Add(objWert)
        End Sub

    End Class

    ''' <summary>
    ''' Fills and updates DataTables through a SQLite adapter. Column types come from the declared
    ''' column types of the schema (TEXT, INT, SMALLINT, BIT, DATETIME).
    ''' </summary>
    Friend Class OleDbDataAdapter
        Implements IDisposable

        Friend daSqlite As New SqliteDataAdapter
        Public SelectCommand As OleDbCommand

        Public Sub New(ByVal cmdSelect As OleDbCommand)
            SelectCommand = cmdSelect
        End Sub

        Public Sub New(ByVal strSQL As String, ByVal cnAkt As OleDbConnection)
            SelectCommand = New OleDbCommand(strSQL, cnAkt)
        End Sub

        Public WriteOnly Property InsertCommand As OleDbCommand
            Set(ByVal value As OleDbCommand)
                daSqlite.InsertCommand = value.Vorbereiten()
            End Set
        End Property

        Public WriteOnly Property UpdateCommand As OleDbCommand
            Set(ByVal value As OleDbCommand)
                daSqlite.UpdateCommand = value.Vorbereiten()
            End Set
        End Property

        Friend Function SqliteAdapter() As SqliteDataAdapter
            daSqlite.SelectCommand = SelectCommand.Vorbereiten()
            Return daSqlite
        End Function

        Public Function Fill(ByVal dtAkt As DataTable) As Integer
            Return SqliteAdapter().Fill(dtAkt)
        End Function

        Public Function Fill(ByVal dsAkt As DataSet, ByVal strTabelle As String) As Integer
            Return SqliteAdapter().Fill(dsAkt, strTabelle)
        End Function

        Public Function Update(ByVal dtAkt As DataTable) As Integer
            Return daSqlite.Update(dtAkt)
        End Function

        Public Function Update(ByVal dsAkt As DataSet, ByVal strTabelle As String) As Integer
            Return daSqlite.Update(dsAkt, strTabelle)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            daSqlite.Dispose()
        End Sub

    End Class

    ''' <summary>
    ''' Derives INSERT, UPDATE and DELETE from the adapter's SELECT. UPDATE and DELETE find the row
    ''' by its primary key alone, so changed or null values elsewhere never make them miss it. The
    ''' adapter gets its DELETE from here during Update.
    ''' </summary>
    Friend Class OleDbCommandBuilder
        Implements IDisposable

        Private cbSqlite As SqliteCommandBuilder

        Public Sub New(ByVal daAkt As OleDbDataAdapter)
            cbSqlite = New SqliteCommandBuilder(daAkt.SqliteAdapter()) With {.ConflictOption = ConflictOption.OverwriteChanges}
        End Sub

        Public Function GetInsertCommand() As OleDbCommand
            Return New OleDbCommand(cbSqlite.GetInsertCommand())
        End Function

        Public Function GetUpdateCommand() As OleDbCommand
            Return New OleDbCommand(cbSqlite.GetUpdateCommand())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            cbSqlite.Dispose()
        End Sub

    End Class

End Namespace
