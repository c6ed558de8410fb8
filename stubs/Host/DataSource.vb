' Stand-in for the host's data source (TORTERIO.XMLStructure.TORTERIODataSource): SQL Server's place
' is taken by PostgreSQL through Npgsql. Every statement passes the T-SQL bridge (SqlBridge.vb), also
' the commands made from Connection. Failing statements throw, as the callers' Catch blocks expect.
Imports System.Data.Common
Imports Npgsql

Namespace TORTERIO.XMLStructure

    Public Class TORTERIODataSource
        Private ReadOnly m_connection As BridgedConnection

        Public Sub New(name As String, connectionString As String)
            Me.Name = name
            Me.ConnectionString = connectionString
            m_connection = New BridgedConnection(connectionString)
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property ConnectionString As String

        ''' <summary>The data source's own connection: open between OpenConnection and CloseConnection,
        ''' closed (but there, e.g. for a report runner to open) otherwise.</summary>
        Public ReadOnly Property Connection As DbConnection
            Get
                Return m_connection
            End Get
        End Property

        ''' <summary>Opens Connection; False when the database cannot be reached.</summary>
        Public Function OpenConnection() As Boolean
            Try
                If m_connection.State <> ConnectionState.Open Then m_connection.Open()
                Return True
            Catch ex As Exception
                System.Diagnostics.Trace.TraceError("OpenConnection " & Name & ": " & ex.Message)
                Return False
            End Try
        End Function

        Public Sub CloseConnection()
            m_connection.Close()
        End Sub

        Public Function RunQuery(sql As String, Optional parameters As DbParameter() = Nothing) As DataTable
            Return RunQueryTimeOut(sql, 30, parameters)
        End Function

        Public Function RunQueryTimeOut(sql As String, timeout As Integer, Optional parameters As DbParameter() = Nothing) As DataTable
            Using con As New NpgsqlConnection(ConnectionString), cmd As New NpgsqlCommand() With {.Connection = con, .CommandTimeout = timeout}
                SqlBridge.Prepare(cmd, sql, parameters)
                Dim dt As New DataTable()
                Using da As New NpgsqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
                Return dt
            End Using
        End Function

        ''' <summary>Runs the statement(s); True when done (a failure throws).</summary>
        Public Function ExcecuteNonQuery(sql As String, Optional parameters As DbParameter() = Nothing) As Boolean
            Using con As New NpgsqlConnection(ConnectionString), cmd As New NpgsqlCommand() With {.Connection = con}
                SqlBridge.Prepare(cmd, sql, parameters)
                con.Open()
                cmd.ExecuteNonQuery()
            End Using
            Return True
        End Function

        ''' <summary>Calls the stored procedure with its parameters by name, e.g. "[dbo].[spEMUpdatePrices]".</summary>
        Public Function ExcecuteProcedure(name As String, Optional parameters As DbParameter() = Nothing) As Boolean
            Dim args = If(parameters, {}).Select(Function(p) p.ParameterName.TrimStart("@"c)).Select(Function(n) n & " => @" & n)
            Return ExcecuteNonQuery("CALL " & name & "(" & String.Join(", ", args) & ")", parameters)
        End Function

        ''' <summary>The first row of the result, or Nothing.</summary>
        Public Function GetFirstRow(sql As String) As DataRow
            Dim dt = RunQuery(sql)
            Return If(dt.Rows.Count > 0, dt.Rows(0), Nothing)
        End Function

        ''' <summary>The named (else the first) column of the first row, or Nothing.</summary>
        Public Function GetValue(sql As String, Optional column As String = Nothing) As Object
            Dim row = GetFirstRow(sql)
            If row Is Nothing Then Return Nothing
            Return If(column Is Nothing, row(0), row(column))
        End Function

        Public Function GetNewParameter(name As String, value As Object) As DbParameter
            Return New NpgsqlParameter(name, If(value, DBNull.Value))
        End Function
    End Class

    ''' <summary>The SQL Server data source of the host; here the same PostgreSQL source.</summary>
    Public Class TORTERIOSqlServerDS
        Inherits TORTERIODataSource
        Public Sub New(name As String, connectionString As String)
            MyBase.New(name, connectionString)
            Dim b As New NpgsqlConnectionStringBuilder(connectionString)
            ServerName = b.Host
            DefaultDatabase = b.Database
        End Sub
        Public ReadOnly Property ServerName As String
        Public ReadOnly Property DefaultDatabase As String
    End Class

    ''' <summary>A thin connection whose commands pass the bridge.</summary>
    Friend Class BridgedConnection
        Inherits DbConnection
        Friend ReadOnly Inner As NpgsqlConnection

        Public Sub New(connectionString As String)
            Inner = New NpgsqlConnection(connectionString)
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return Inner.ConnectionString
            End Get
            Set(value As String)
                Inner.ConnectionString = value
            End Set
        End Property
        Public Overrides ReadOnly Property Database As String
            Get
                Return Inner.Database
            End Get
        End Property
        Public Overrides ReadOnly Property DataSource As String
            Get
                Return Inner.DataSource
            End Get
        End Property
        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return Inner.ServerVersion
            End Get
        End Property
        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property
        Public Overrides Sub ChangeDatabase(databaseName As String)
            Inner.ChangeDatabase(databaseName)
        End Sub
        Public Overrides Sub Open()
            Inner.Open()
        End Sub
        Public Overrides Sub Close()
            Inner.Close()
        End Sub
        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Return Inner.BeginTransaction(isolationLevel)
        End Function
        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New BridgedCommand(Me)
        End Function
    End Class

    ''' <summary>A command on BridgedConnection: its text and parameters are bridged when it runs.</summary>
    Friend Class BridgedCommand
        Inherits DbCommand
        Private ReadOnly m_inner As New NpgsqlCommand()
        Private ReadOnly m_parameters As NpgsqlParameterCollection = New NpgsqlCommand().Parameters
        Private m_connection As BridgedConnection

        Public Sub New(connection As BridgedConnection)
            m_connection = connection
        End Sub

        Public Overrides Property CommandText As String
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource
        Protected Overrides Property DbConnection As DbConnection
            Get
                Return m_connection
            End Get
            Set(value As DbConnection)
                m_connection = CType(value, BridgedConnection)
            End Set
        End Property
        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return m_parameters
            End Get
        End Property
        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return m_inner.Transaction
            End Get
            Set(value As DbTransaction)
                m_inner.Transaction = CType(value, NpgsqlTransaction)
            End Set
        End Property
        Public Overrides Sub Cancel()
            m_inner.Cancel()
        End Sub
        ''' <summary>
        ''' Prepare does nothing here: no statement is prepared on the server, unlike
        ''' NpgsqlCommand.Prepare, which prepares the command's statement on the server.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub
        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New NpgsqlParameter()
        End Function

        Private Function Bridged() As NpgsqlCommand
            m_inner.Connection = m_connection.Inner
            m_inner.CommandTimeout = CommandTimeout
            SqlBridge.Prepare(m_inner, CommandText, m_parameters.Cast(Of DbParameter)())
            Return m_inner
        End Function
        Public Overrides Function ExecuteNonQuery() As Integer
            Return Bridged().ExecuteNonQuery()
        End Function
        Public Overrides Function ExecuteScalar() As Object
            Return Bridged().ExecuteScalar()
        End Function
        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Return Bridged().ExecuteReader(behavior)
        End Function
    End Class

End Namespace
