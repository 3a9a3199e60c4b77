' Stand-in for System.Data.OracleClient (the Oracle client the program was linked against, which
' can't be had here). It runs the program's Oracle SQL on MariaDB through MySqlConnector: the
' Oracle-shaped connection string is mapped, each session is put in Oracle mode, and :NAME
' placeholders are bound from Parameters.
Imports MySqlConnector

Namespace System.Data.OracleClient

    Public Class OracleConnection
        Friend ReadOnly mcnn As New MySqlConnection()
        ' Oracle lets a reader stay open while the next command runs; MariaDB does not, so the
        ' last reader is closed before another command starts.
        Friend mrdOpen As MySqlDataReader
        Private mstrConnectionString As String = ""

        ''' <summary>Oracle form: Data Source=host:port/database;User Id=…;Password=…</summary>
        Public Property ConnectionString As String
            Get
                Return mstrConnectionString
            End Get
            Set(ByVal value As String)
                mstrConnectionString = value
                mcnn.ConnectionString = fncMapConnectionString(value)
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return mcnn.State
            End Get
        End Property

        ''' <summary>
        ''' Unlike System.Data.OracleClient, Open also runs a statement on the new session: MariaDB
        ''' keeps sql_mode per session, so each Open switches the session to Oracle mode before any
        ''' of the program's SQL runs.
        ''' </summary>
        Public Sub Open()
            mcnn.Open()
            Using cmd As New MySqlCommand("SET SESSION sql_mode='ORACLE'", mcnn)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            mcnn.Close()
        End Sub

        Public Function BeginTransaction() As OracleTransaction
            If mrdOpen IsNot Nothing AndAlso Not mrdOpen.IsClosed Then mrdOpen.Close()
            Return New OracleTransaction(mcnn.BeginTransaction())
        End Function


        Private Shared Function fncMapConnectionString(ByVal strOracle As String) As String
            Dim builder As New MySqlConnectionStringBuilder()
            For Each strPart As String In strOracle.Split(";"c)
                Dim intEq As Integer = strPart.IndexOf("="c)
                If intEq < 0 Then Continue For
                Dim strKey As String = strPart.Substring(0, intEq).Trim().ToUpperInvariant()
                Dim strValue As String = strPart.Substring(intEq + 1).Trim()
                ' Only Data Source, User Id and Password are read. Any other key is dropped
                ' without error, including keys that System.Data.OracleClient would honour
                ' (Pooling, Integrated Security) or reject as unknown.
                Select Case strKey
                    Case "DATA SOURCE"
                        ' host[:port][/database]
                        Dim strHost As String = strValue
                        Dim intSlash As Integer = strHost.IndexOf("/"c)
                        If intSlash >= 0 Then
                            builder.Database = strHost.Substring(intSlash + 1)
                            strHost = strHost.Substring(0, intSlash)
                        End If
                        Dim intColon As Integer = strHost.IndexOf(":"c)
                        If intColon >= 0 Then
                            builder.Port = CUInt(strHost.Substring(intColon + 1))
                            strHost = strHost.Substring(0, intColon)
                        End If
                        builder.Server = strHost
                    Case "USER ID"
                        builder.UserID = strValue
                    Case "PASSWORD"
                        builder.Password = strValue
                End Select
            Next
            ' The character set and the 5-second connect timeout are fixed here, whatever the
            ' Oracle string asks for.
            builder.CharacterSet = "utf8mb4"
            builder.ConnectionTimeout = 5
            Return builder.ConnectionString
        End Function
    End Class

    Public Class OracleTransaction
        Friend ReadOnly mtrn As MySqlTransaction

        Friend Sub New(ByVal trn As MySqlTransaction)
            mtrn = trn
        End Sub

        Public Sub Commit()
            mtrn.Commit()
        End Sub

        Public Sub Rollback()
            mtrn.Rollback()
        End Sub

    End Class

    Public Class OracleParameterCollection
        Friend ReadOnly mlst As New List(Of KeyValuePair(Of String, Object))

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            mlst.Add(New KeyValuePair(Of String, Object)(parameterName.TrimStart(":"c), If(value, DBNull.Value)))
        End Sub
    End Class

    Public Class OracleCommand
        Public Property CommandText As String = ""
        Public Property Connection As OracleConnection
        Public Property Transaction As OracleTransaction
        Public ReadOnly Property Parameters As New OracleParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal cnn As OracleConnection)
            CommandText = cmdText
            Connection = cnn
        End Sub

        Public Function ExecuteReader() As OracleDataReader
            Dim rd As MySqlDataReader = fncMake().ExecuteReader()
            Connection.mrdOpen = rd
            Return New OracleDataReader(rd)
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As MySqlCommand = fncMake()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As MySqlCommand = fncMake()
                Return cmd.ExecuteScalar()
            End Using
        End Function


        ' :NAME outside quoted text becomes @NAME, the form MySqlConnector binds.
        Private Function fncMake() As MySqlCommand
            Dim sb As New Text.StringBuilder()
            Dim chrQuote As Char = Nothing
            Dim i As Integer = 0
            Do While i < CommandText.Length
                Dim c As Char = CommandText(i)
                If chrQuote <> Nothing Then
                    If c = chrQuote Then chrQuote = Nothing
                ElseIf c = "'"c OrElse c = """"c Then
                    chrQuote = c
                ElseIf c = ":"c AndAlso i + 1 < CommandText.Length AndAlso
                       (Char.IsLetter(CommandText(i + 1)) OrElse CommandText(i + 1) = "_"c) Then
                    c = "@"c
                End If
                sb.Append(c)
                i += 1
            Loop
            If Connection.mrdOpen IsNot Nothing AndAlso Not Connection.mrdOpen.IsClosed Then Connection.mrdOpen.Close()
            Dim cmd As New MySqlCommand(sb.ToString(), Connection.mcnn)
            If Transaction IsNot Nothing Then cmd.Transaction = Transaction.mtrn
            For Each kv As KeyValuePair(Of String, Object) In Parameters.mlst
                cmd.Parameters.AddWithValue("@" & kv.Key, kv.Value)
            Next
            Return cmd
        End Function
    End Class

    Public Class OracleDataReader
        Private ReadOnly mrd As MySqlDataReader

        Friend Sub New(ByVal rd As MySqlDataReader)
            mrd = rd
        End Sub

        Public Function Read() As Boolean
            Return mrd.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return mrd.GetValue(i)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return mrd.GetValue(mrd.GetOrdinal(name))
            End Get
        End Property

        Public ReadOnly Property IsClosed As Boolean
            Get
                Return mrd.IsClosed
            End Get
        End Property

        Public Sub Close()
            mrd.Close()
        End Sub

    End Class

End Namespace
