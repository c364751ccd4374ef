' Stand-in for System.Data.OleDb, which Mono does not implement, and for the MSSQL server the page
' talks to, which can't be had here: only the members the page calls, handing on to MariaDB through
' MySqlConnector, which takes the page's ? placeholders in order as OleDb does.
Imports MySqlConnector

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Friend ReadOnly Inner As New MySqlConnection

        Public Property ConnectionString As String
            Get
                Return Inner.ConnectionString
            End Get
            Set(ByVal value As String)
                Inner.ConnectionString = value
            End Set
        End Property

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Friend ReadOnly Inner As New MySqlCommand

        ''' <summary>
        ''' Connection can only be set in this stub, while the real OleDbCommand.Connection can also
        ''' be read.
        ''' </summary>
        Public WriteOnly Property Connection As OleDbConnection
            Set(ByVal value As OleDbConnection)
                Inner.Connection = value.Inner
            End Set
        End Property

        Public Property CommandType As CommandType
            Get
                Return Inner.CommandType
            End Get
            Set(ByVal value As CommandType)
                Inner.CommandType = value
            End Set
        End Property

        Public Property CommandText As String
            Get
                Return Inner.CommandText
            End Get
            Set(ByVal value As String)
                Inner.CommandText = value
            End Set
        End Property

        Public ReadOnly Property Parameters As MySqlParameterCollection
            Get
                Return Inner.Parameters
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return Inner.ExecuteNonQuery()
        End Function

        Public Function ExecuteScalar() As Object
            Return Inner.ExecuteScalar()
        End Function
    End Class

    Public Class OleDbDataAdapter
        ''' <summary>
        ''' SelectCommand is a read-only field here, while the real OleDbDataAdapter exposes it as a
        ''' property that can be replaced.
        ''' </summary>
        Public ReadOnly SelectCommand As New OleDbCommand

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            SelectCommand.CommandText = sql
            SelectCommand.Connection = connection
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal table As String) As Integer
            Return New MySqlDataAdapter(SelectCommand.Inner).Fill(dataSet, table)
        End Function
    End Class
End Namespace
