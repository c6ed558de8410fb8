' Stand-in for the host's data source (TORTERIO.XMLStructure.TORTERIODataSource): SQL Server's place
' is taken by PostgreSQL through Npgsql.
Imports System.Data.Common
Imports Npgsql

Namespace TORTERIO.XMLStructure

    Public Class TORTERIODataSource
        Private m_connection As NpgsqlConnection

        Public Sub New(name As String, connectionString As String)
            Me.Name = name
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property ConnectionString As String

        ''' <summary>The open connection between OpenConnection and CloseConnection, else Nothing.</summary>
        Public ReadOnly Property Connection As DbConnection
            Get
                Return m_connection
            End Get
        End Property

        Public Function OpenConnection() As Boolean
            If m_connection Is Nothing Then
                m_connection = New NpgsqlConnection(ConnectionString)
                m_connection.Open()
            End If
            Return True
        End Function

        Public Sub CloseConnection()
            If m_connection IsNot Nothing Then m_connection.Dispose()
            m_connection = Nothing
        End Sub

        Public Function RunQuery(sql As String, Optional parameters As DbParameter() = Nothing) As DataTable
            Return RunQueryTimeOut(sql, 30, parameters)
        End Function

        Public Function RunQueryTimeOut(sql As String, timeout As Integer, Optional parameters As DbParameter() = Nothing) As DataTable
            Using con As New NpgsqlConnection(ConnectionString)
                con.Open()
                Using cmd As New NpgsqlCommand(sql, con)
                    cmd.CommandTimeout = timeout
                    If parameters IsNot Nothing Then
                        For Each p In parameters
                            cmd.Parameters.AddWithValue(p.ParameterName.TrimStart("@"c), If(p.Value, DBNull.Value))
                        Next
                    End If
                    Dim dt As New DataTable()
                    Using r = cmd.ExecuteReader()
                        dt.Load(r)
                    End Using
                    Return dt
                End Using
            End Using
        End Function

        Public Function ExcecuteNonQuery(sql As String, Optional parameters As DbParameter() = Nothing) As Boolean
            RunQuery(sql, parameters)
            Return True
        End Function

        Public Function ExcecuteProcedure(name As String, Optional parameters As DbParameter() = Nothing) As Boolean
            Throw New NotImplementedException()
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

End Namespace
