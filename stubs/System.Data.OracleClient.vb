' Stand-in for System.Data.OracleClient (the Oracle data provider). It hands every call on to
' Npgsql: a PostgreSQL database on this machine stands in for the suite's Oracle server.
Imports System.Data.Common
Imports Npgsql

Namespace System.Data.OracleClient

    ''' <summary>
    ''' Unlike the real OracleConnection, this class derives from no DbConnection, so it cannot
    ''' stand where a DbConnection is expected, and its connection string is read by Npgsql with
    ''' Npgsql's own keywords.
    ''' </summary>
    Public Class OracleConnection
        Implements IDisposable

        Friend ReadOnly Npgsql As New NpgsqlConnection()

        Public Property ConnectionString As String
            Get
                Return Npgsql.ConnectionString
            End Get
            Set(value As String)
                Npgsql.ConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return Npgsql.State
            End Get
        End Property

        Public Sub Open()
            Npgsql.Open()
        End Sub

        Public Sub Close()
            Npgsql.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Npgsql.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Only CommandText and Connection exist here, with no Parameters, CommandType or Transaction
    ''' as on the real OracleCommand, and the text is run by PostgreSQL, so it must be PostgreSQL
    ''' SQL.
    ''' </summary>
    Public Class OracleCommand
        Public Property CommandText As String
        Public Property Connection As OracleConnection

        Public Function ExecuteReader() As OracleDataReader
            Dim cmd As New NpgsqlCommand(CommandText, Connection.Npgsql)
            Return New OracleDataReader(cmd.ExecuteReader())
        End Function
    End Class

    ''' <summary>Reader over the rows of an Npgsql reader.</summary>
    Public Class OracleDataReader
        Inherits DbDataReader

        ''' <summary>
        ''' The Oracle-typed getters of the real reader, such as GetOracleString or GetOracleNumber,
        ''' are absent; values come back as the .NET types Npgsql gives.
        ''' </summary>
        Private ReadOnly mInner As DbDataReader

        Friend Sub New(inner As DbDataReader)
            mInner = inner
        End Sub

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return mInner.Depth
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return mInner.FieldCount
            End Get
        End Property
        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return mInner.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return mInner.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return mInner.RecordsAffected
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return mInner(ordinal)
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return mInner(name)
            End Get
        End Property

        Public Overrides Sub Close()
            mInner.Close()
        End Sub
        Public Overrides Function GetSchemaTable() As DataTable
            Return mInner.GetSchemaTable()
        End Function
        Public Overrides Function NextResult() As Boolean
            Return mInner.NextResult()
        End Function
        Public Overrides Function Read() As Boolean
            Return mInner.Read()
        End Function
        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return mInner.GetBoolean(ordinal)
        End Function
        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return mInner.GetByte(ordinal)
        End Function
        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
            Return mInner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return mInner.GetChar(ordinal)
        End Function
        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
            Return mInner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Return mInner.GetDataTypeName(ordinal)
        End Function
        Public Overrides Function GetDateTime(ordinal As Integer) As Date
            Return mInner.GetDateTime(ordinal)
        End Function
        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return mInner.GetDecimal(ordinal)
        End Function
        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return mInner.GetDouble(ordinal)
        End Function
        Public Overrides Function GetEnumerator() As IEnumerator
            Return mInner.GetEnumerator()
        End Function
        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Return mInner.GetFieldType(ordinal)
        End Function
        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return mInner.GetFloat(ordinal)
        End Function
        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Return mInner.GetGuid(ordinal)
        End Function
        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return mInner.GetInt16(ordinal)
        End Function
        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return mInner.GetInt32(ordinal)
        End Function
        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return mInner.GetInt64(ordinal)
        End Function
        Public Overrides Function GetName(ordinal As Integer) As String
            Return mInner.GetName(ordinal)
        End Function
        Public Overrides Function GetOrdinal(name As String) As Integer
            Return mInner.GetOrdinal(name)
        End Function
        Public Overrides Function GetString(ordinal As Integer) As String
            Return mInner.GetString(ordinal)
        End Function
        Public Overrides Function GetValue(ordinal As Integer) As Object
            Return mInner.GetValue(ordinal)
        End Function
        Public Overrides Function GetValues(values() As Object) As Integer
            Return mInner.GetValues(values)
        End Function
        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return mInner.IsDBNull(ordinal)
        End Function
    End Class

    ''' <summary>Runs parameterized SQL (@p0, @p1, ...) on the connection for the other stand-ins.</summary>
    Friend Module OracleStub
        Friend Function QueryTable(cnn As OracleConnection, sql As String, ParamArray values() As Object) As DataTable
            Using cmd As New NpgsqlCommand(sql, cnn.Npgsql)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, values(i))
                Next
                Dim table As New DataTable()
                Using reader = cmd.ExecuteReader()
                    table.Load(reader)
                End Using
                Return table
            End Using
        End Function

        ''' <summary>The first row of the query, or Nothing when there is none.</summary>
        Friend Function QueryRow(cnn As OracleConnection, sql As String, ParamArray values() As Object) As DataRow
            Dim table = QueryTable(cnn, sql, values)
            Return If(table.Rows.Count = 0, Nothing, table.Rows(0))
        End Function
    End Module

End Namespace
