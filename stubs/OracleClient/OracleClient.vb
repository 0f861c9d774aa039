' Stand-in for System.Data.OracleClient, written for LP2545 from its callers.
' There is no Oracle server here: the classes hand every call on to Npgsql and the PostgreSQL
' server named in the connection string. Only the members that LP2545 calls are present.
Namespace System.Data.OracleClient

    Public Class OracleConnection
        Friend mcnn As Npgsql.NpgsqlConnection

        Public Sub New()
            mcnn = New Npgsql.NpgsqlConnection()
        End Sub

        Public Sub New(ByVal connectionString As String)
            mcnn = New Npgsql.NpgsqlConnection(connectionString)
        End Sub

        Public Property ConnectionString As String
            Get
                Return mcnn.ConnectionString
            End Get
            Set(value As String)
                mcnn.ConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return mcnn.State
            End Get
        End Property

        Public Sub Open()
            mcnn.Open()
        End Sub

        Public Sub Close()
            mcnn.Close()
        End Sub
    End Class

    Public Class OracleCommand
        Private mcmd As New Npgsql.NpgsqlCommand()
        Private mcnnOra As OracleConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OracleConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Property CommandText As String
            Get
                Return mcmd.CommandText
            End Get
            Set(value As String)
                mcmd.CommandText = value
            End Set
        End Property

        Public Property Connection As OracleConnection
            Get
                Return mcnnOra
            End Get
            Set(value As OracleConnection)
                mcnnOra = value
                mcmd.Connection = If(value Is Nothing, Nothing, value.mcnn)
            End Set
        End Property

        ''' <summary>
        ''' Parameters here is Npgsql's own collection and is passed straight to the NpgsqlCommand,
        ''' unlike System.Data.OracleClient, where it is an OracleParameterCollection that holds
        ''' OracleParameter objects.
        ''' </summary>
        Public ReadOnly Property Parameters As Npgsql.NpgsqlParameterCollection
            Get
                Return mcmd.Parameters
            End Get
        End Property

        Public Function ExecuteReader() As OracleDataReader
            ' Npgsql runs the text as PostgreSQL SQL, so Oracle-only syntax in CommandText is not
            ' translated here, while the real OracleCommand sends it to an Oracle server.
            Return New OracleDataReader(mcmd.ExecuteReader())
        End Function
    End Class

    ''' <summary>Reader handed on from Npgsql; DataTable.Load reads it through DbDataReader.</summary>
    Public Class OracleDataReader
        Inherits DbDataReader
        Private mdr As DbDataReader

        Friend Sub New(ByVal dr As DbDataReader)
            mdr = dr
        End Sub

        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return mdr(ordinal)
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return mdr(name)
            End Get
        End Property
        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return mdr.Depth
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return mdr.FieldCount
            End Get
        End Property
        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return mdr.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return mdr.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return mdr.RecordsAffected
            End Get
        End Property
        Public Overrides Sub Close()
            mdr.Close()
        End Sub
        Public Overrides Function GetSchemaTable() As DataTable
            Return mdr.GetSchemaTable()
        End Function
        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return mdr.GetBoolean(ordinal)
        End Function
        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return mdr.GetByte(ordinal)
        End Function
        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
            Return mdr.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return mdr.GetChar(ordinal)
        End Function
        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
            Return mdr.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Return mdr.GetDataTypeName(ordinal)
        End Function
        Public Overrides Function GetDateTime(ordinal As Integer) As DateTime
            Return mdr.GetDateTime(ordinal)
        End Function
        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return mdr.GetDecimal(ordinal)
        End Function
        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return mdr.GetDouble(ordinal)
        End Function
        Public Overrides Function GetEnumerator() As IEnumerator
            Return mdr.GetEnumerator()
        End Function
        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Return mdr.GetFieldType(ordinal)
        End Function
        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return mdr.GetFloat(ordinal)
        End Function
        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Return mdr.GetGuid(ordinal)
        End Function
        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return mdr.GetInt16(ordinal)
        End Function
        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return mdr.GetInt32(ordinal)
        End Function
        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return mdr.GetInt64(ordinal)
        End Function
        Public Overrides Function GetName(ordinal As Integer) As String
            Return mdr.GetName(ordinal)
        End Function
        Public Overrides Function GetOrdinal(name As String) As Integer
            Return mdr.GetOrdinal(name)
        End Function
        Public Overrides Function GetString(ordinal As Integer) As String
            Return mdr.GetString(ordinal)
        End Function
        Public Overrides Function GetValue(ordinal As Integer) As Object
            Return mdr.GetValue(ordinal)
        End Function
        Public Overrides Function GetValues(values() As Object) As Integer
            Return mdr.GetValues(values)
        End Function
        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return mdr.IsDBNull(ordinal)
        End Function
        Public Overrides Function NextResult() As Boolean
            Return mdr.NextResult()
        End Function
        Public Overrides Function Read() As Boolean
            Return mdr.Read()
        End Function
    End Class

End Namespace
