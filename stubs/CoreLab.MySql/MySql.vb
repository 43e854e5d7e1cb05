' Replacement for the CoreLab MySQL driver with the members that SELTETEC.BrireNex calls. It hands
' every call on to MySqlConnector, and reaches the server through an SSH.NET tunnel when the
' connection string asks for "Protocol=SSH". Driver errors leave it as MySqlException, whose Code is
' the server's error number.
Imports System.Data
Imports System.Data.Common
Imports Renci.SshNet
Imports Driver = MySqlConnector

Public Class MySqlException
    Inherits DbException

    Private m_intCode As Integer

    Public ReadOnly Property Code() As Integer
        Get
            Return m_intCode
        End Get
    End Property

    Public Sub New(ByVal inner As Driver.MySqlException, ByVal intCode As Integer)
        MyBase.New(inner.Message, inner)
        m_intCode = intCode
    End Sub

    ''' <summary>
    ''' Runs a driver call and turns its errors into MySqlException. A session that the server
    ''' closed during the call is reported as the MySQL client's 2013, lost connection to the server.
    ''' </summary>
    Friend Shared Function Wrap(Of T)(ByVal driverCall As Func(Of T), Optional ByVal con As MySqlConnection = Nothing) As T
        Try
            Return driverCall()
        Catch ex As Driver.MySqlException
            Throw New MySqlException(ex, If(ex.Number = 0 AndAlso con IsNot Nothing AndAlso con.State <> ConnectionState.Open, 2013, ex.Number))
        End Try
    End Function
End Class

Public Class SshOptions
    Public Host As String = ""
    Public Port As Integer = 22
    Public User As String = ""
    Public Password As String = ""
End Class

''' <summary>
''' Keeps one driver connection that Close and Open reuse. The driver's pool hands the same session
''' back without resetting it, so LAST_INSERT_ID and table locks survive a Close and Open.
''' </summary>
Public Class MySqlConnection

    Public Host As String = "localhost"
    Public Port As Integer = 3306
    Public Database As String = ""
    Public UserId As String = ""
    Public Password As String = ""
    Public Unicode As Boolean
    Public Compress As Boolean
    Public ConnectionTimeout As Integer = 15
    Public ReadOnly SshOptions As New SshOptions

    Private m_strConnectionString As String = ""
    Private m_blnSsh As Boolean
    Private m_ssh As SshClient
    Private m_sshPort As ForwardedPortLocal
    Friend Inner As Driver.MySqlConnection

    ''' <summary>
    ''' Only the Protocol key is read: "Protocol=SSH" asks for the SSH tunnel.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return m_strConnectionString
        End Get
        Set(ByVal value As String)
            Dim csb As New DbConnectionStringBuilder With {.ConnectionString = value}
            m_strConnectionString = value
            m_blnSsh = csb.ContainsKey("Protocol") AndAlso String.Equals(CStr(csb("Protocol")), "SSH", StringComparison.OrdinalIgnoreCase)
        End Set
    End Property

    Public ReadOnly Property State() As ConnectionState
        Get
            Return If(Inner Is Nothing, ConnectionState.Closed, Inner.State)
        End Get
    End Property

    ''' <summary>
    ''' Forwards a local port through SSH to Host:Port and returns that port.
    ''' </summary>
    Private Function openTunnel() As Integer
        If m_ssh Is Nothing OrElse Not m_ssh.IsConnected Then
            m_ssh = New SshClient(SshOptions.Host, SshOptions.Port, SshOptions.User, SshOptions.Password)
            m_ssh.Connect()
            m_sshPort = New ForwardedPortLocal("127.0.0.1", 0, Host, CUInt(Port))
            m_ssh.AddForwardedPort(m_sshPort)
            m_sshPort.Start()
        End If
        Return CInt(m_sshPort.BoundPort)
    End Function

    Public Sub Open()
        If Inner Is Nothing Then
            ' MySqlConnector accepts CharacterSet but always exchanges strings as utf8mb4.
            Dim csb As New Driver.MySqlConnectionStringBuilder With {
                .Server = Host, .Port = CUInt(Port), .Database = Database, .UserID = UserId, .Password = Password,
                .CharacterSet = If(Unicode, "utf8mb4", "latin1"), .UseCompression = Compress,
                .ConnectionTimeout = CUInt(ConnectionTimeout), .ConnectionReset = False}
            If m_blnSsh Then
                csb.Server = "127.0.0.1"
                csb.Port = CUInt(openTunnel())
            End If
            Inner = New Driver.MySqlConnection(csb.ConnectionString)
        End If
        Try
            Inner.Open()
        Catch ex As Driver.MySqlException
            Throw New MySqlException(ex, ex.Number)
        End Try
    End Sub

    Public Sub Close()
        If Inner IsNot Nothing Then Inner.Close()
    End Sub

    Public Function Ping() As Boolean
        Return Inner IsNot Nothing AndAlso Inner.Ping()
    End Function

    Public Shared Sub ClearAllPools()
        Driver.MySqlConnection.ClearAllPools()
    End Sub
End Class

Public Class MySqlParameter
    Public ParameterName As String
    Public DbType As DbType
    Public Value As Object

    Public Sub New(ByVal strName As String, ByVal enmType As DbType)
        ParameterName = strName
        DbType = enmType
    End Sub
End Class

Public Class MySqlParameterCollection
    Friend ReadOnly Items As New List(Of MySqlParameter)

    Public Function Add(ByVal param As MySqlParameter) As MySqlParameter
        Items.Add(param)
        Return param
    End Function
End Class

Public Class MySqlCommand
    Public Connection As MySqlConnection
    Public CommandText As String = ""
    Public CommandType As CommandType = CommandType.Text
    Public CommandTimeout As Integer = 30
    Public ReadOnly Parameters As New MySqlParameterCollection

    ''' <summary>
    ''' The driver's command for the current text, parameters and connection. A connection whose
    ''' session the server closed is opened again first.
    ''' </summary>
    Friend Function ToDriver() As Driver.MySqlCommand
        If Connection IsNot Nothing AndAlso Connection.Inner IsNot Nothing AndAlso Connection.State <> ConnectionState.Open Then Connection.Open()
        Dim cmd As New Driver.MySqlCommand(CommandText, If(Connection Is Nothing, Nothing, Connection.Inner))
        cmd.CommandType = CommandType
        cmd.CommandTimeout = CommandTimeout
        For Each param As MySqlParameter In Parameters.Items
            cmd.Parameters.Add(New Driver.MySqlParameter(param.ParameterName, If(param.Value, DBNull.Value)) With {.DbType = param.DbType})
        Next
        Return cmd
    End Function

    Public Function ExecuteNonQuery() As Integer
        Return MySqlException.Wrap(Function() ToDriver().ExecuteNonQuery(), Connection)
    End Function

    Public Function ExecuteScalar() As Object
        Return MySqlException.Wrap(Function() ToDriver().ExecuteScalar(), Connection)
    End Function

    Public Function ExecuteReader() As MySqlDataReader
        Return New MySqlDataReader(MySqlException.Wrap(Function() ToDriver().ExecuteReader(), Connection))
    End Function
End Class

Public Class MySqlDataReader
    Private m_reader As Driver.MySqlDataReader

    Friend Sub New(ByVal reader As Driver.MySqlDataReader)
        m_reader = reader
    End Sub

    Public ReadOnly Property HasRows() As Boolean
        Get
            Return m_reader.HasRows
        End Get
    End Property

    Public ReadOnly Property FieldCount() As Integer
        Get
            Return m_reader.FieldCount
        End Get
    End Property

    Public Function Read() As Boolean
        Return MySqlException.Wrap(Function() m_reader.Read())
    End Function

    Public Function GetValues(ByVal values() As Object) As Integer
        Return m_reader.GetValues(values)
    End Function

    Public Sub Close()
        m_reader.Close()
    End Sub
End Class

Public Class MySqlDataAdapter
    Public SelectCommand As MySqlCommand

    Public Sub New(ByVal command As MySqlCommand)
        SelectCommand = command
    End Sub

    Public Function Fill(ByVal dt As DataTable) As Integer
        Return MySqlException.Wrap(Function() New Driver.MySqlDataAdapter(SelectCommand.ToDriver()).Fill(dt), SelectCommand.Connection)
    End Function
End Class
