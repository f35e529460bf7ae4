' Stand-in for the System.Data.OleDb classes that the project calls, for machines without the
' Jet engine (Mono's own OleDb cannot even be constructed). It is compiled into the program only
' off Windows and hands the work on to SQLite: there a tpData.mdb file is an SQLite database.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Public Property ConnectionString As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>
        ''' An open SQLite connection to the Data Source, its backslashes turned into this
        ''' machine's separator. A missing file is an error, as it is for Jet.
        ''' </summary>
        Friend Function OpenSqlite() As SqliteConnection
            Dim csb As New Common.DbConnectionStringBuilder
            csb.ConnectionString = ConnectionString
            Dim dataSource As String = CStr(csb("Data Source")).Replace("\"c, IO.Path.DirectorySeparatorChar)
            Dim connection As New SqliteConnection("Data Source=" & dataSource & ";FailIfMissing=True")
            connection.Open()
            Return connection
        End Function
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New Collections.Generic.List(Of Object)

        ''' <summary>
        ''' As with OLE DB, parameters are ? in the SQL and bind by position, not by name.
        ''' </summary>
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values.Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            Me.CommandText = cmdText
            Me.Connection = connection
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Using connection As SqliteConnection = SelectCommand.Connection.OpenSqlite(), command As New SqliteCommand(SelectCommand.CommandText, connection)
                For Each value As Object In SelectCommand.Parameters.Values
                    command.Parameters.Add(New SqliteParameter With {.Value = value})
                Next
                Return New SqliteDataAdapter(command).Fill(dataTable)
            End Using
        End Function
    End Class
End Namespace
