' Stand-in for the Jet OLE DB provider (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0), which Mono
' does not implement: the Visual Basic twin of OleDb.cs, compiled from source into
' 008_DropDownInDataGrid, where these classes win over System.Data's. The work goes to SQLite through
' Mono.Data.Sqlite: the file named by the connection string's Data Source, the SQL as written (Jet's
' "Delete * From" taken as "Delete From"), ? parameters bound in the order added, and failures
' raised as OleDbException.
Imports System.Collections.Generic
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbException
        Inherits Exception

        ''' <summary>
        ''' Unlike the real OleDbException, which has no public constructor and carries an Errors
        ''' collection and an error code, this one is built directly and holds only a message and
        ''' the inner exception.
        ''' </summary>
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public NotInheritable Class OleDbConnection
        Friend ReadOnly Inner As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim builder As New DbConnectionStringBuilder()
            builder.ConnectionString = connectionString
            ' Only the Data Source key is read; Provider and any other keys are ignored, whereas
            ' the real OleDbConnection loads the provider that the Provider key names.
            Inner = New SqliteConnection("Data Source=" & CStr(builder("Data Source")) & ";FailIfMissing=True")
        End Sub

        Public ReadOnly Property State() As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Sub Open()
            Try
                Inner.Open()
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Friend Shared Function JetToSqlite(ByVal sql As String) As String
            Return Regex.Replace(sql, "^\s*Delete\s+\*\s+From", "Delete From", RegexOptions.IgnoreCase)
        End Function
    End Class

    Public NotInheritable Class OleDbParameter
        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

        Public Property ParameterName() As String
        Public Property Value() As Object
    End Class

    Public NotInheritable Class OleDbCommand
        Private ReadOnly _commandText As String
        Private ReadOnly _connection As OleDbConnection
        Private ReadOnly _parameters As New List(Of OleDbParameter)

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            _commandText = commandText
            _connection = connection
        End Sub

        Public ReadOnly Property Parameters() As List(Of OleDbParameter)
            Get
                Return _parameters
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Using command As New SqliteCommand(OleDbConnection.JetToSqlite(_commandText), _connection.Inner)
                ' Unnamed parameters take the ? marks in order.
                For Each parameter As OleDbParameter In _parameters
                    command.Parameters.Add(New SqliteParameter With {.Value = parameter.Value})
                Next
                Try
                    Return command.ExecuteNonQuery()
                Catch ex As SqliteException
                    Throw New OleDbException(ex.Message, ex)
                End Try
            End Using
        End Function
    End Class

    Public NotInheritable Class OleDbDataAdapter
        Private ReadOnly _selectCommand As String
        Private ReadOnly _connection As OleDbConnection

        Public Sub New(ByVal selectCommand As String, ByVal connection As OleDbConnection)
            _selectCommand = selectCommand
            _connection = connection
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Using adapter As New SqliteDataAdapter(OleDbConnection.JetToSqlite(_selectCommand), _connection.Inner)
                Try
                    Return adapter.Fill(dataSet, srcTable)
                Catch ex As SqliteException
                    Throw New OleDbException(ex.Message, ex)
                End Try
            End Using
        End Function
    End Class

End Namespace
