Imports System.IO
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' FTP client for clsAutoUpdate. Login connects and changes into the remote folder; every data
''' transfer uses its own passive connection. Failed commands raise an exception with the server's
''' reply, except in Login, which answers False.
''' </summary>
Public Class clsFTP
    Private m_strHost As String
    Private m_strRemoteFolder As String
    Private m_strUser As String
    Private m_strPassword As String
    Private m_intPort As Integer
    Private m_tcpControl As TcpClient
    Private m_srReply As StreamReader
    Private m_strReply As String

    ''' <summary>
    ''' Reads one reply, multi-line replies ("123-" up to "123 ") included, and returns its code.
    ''' </summary>
    Private Function readReply() As Integer
        Dim strLine As String = m_srReply.ReadLine()
        If strLine Is Nothing OrElse strLine.Length < 3 Then Throw New IOException("FTP: Verbindung beendet")
        m_strReply = strLine
        If strLine.Length > 3 AndAlso strLine.Chars(3) = "-"c Then
            Do
                strLine = m_srReply.ReadLine()
                If strLine Is Nothing Then Throw New IOException("FTP: Verbindung beendet")
            Loop Until strLine.StartsWith(m_strReply.Substring(0, 3) & " ")
        End If
        Return CInt(m_strReply.Substring(0, 3))
    End Function

    Private Function sendCommand(ByVal strCommand As String) As Integer
        Dim arrBytes() As Byte = Encoding.ASCII.GetBytes(strCommand & vbCrLf)
        m_tcpControl.GetStream().Write(arrBytes, 0, arrBytes.Length)
        Return readReply()
    End Function

    ''' <summary>
    ''' Raises an exception unless the reply code to the command is one of the expected ones.
    ''' </summary>
    Private Sub expectReply(ByVal intCode As Integer, ByVal strCommand As String, ByVal ParamArray arrCodes() As Integer)
        If Array.IndexOf(arrCodes, intCode) < 0 Then
            Throw New IOException("FTP-Befehl " & strCommand.Split(" "c)(0) & " fehlgeschlagen: " & m_strReply)
        End If
    End Sub

    Private Sub sendCommandExpect(ByVal strCommand As String, ByVal ParamArray arrCodes() As Integer)
        expectReply(sendCommand(strCommand), strCommand, arrCodes)
    End Sub

    ''' <summary>
    ''' Opens the data connection that the server names in its reply to PASV, "227 ... (h1,h2,h3,h4,p1,p2)".
    ''' </summary>
    Private Function openDataConnection() As TcpClient
        sendCommandExpect("PASV", 227)
        Dim strAddress As String = m_strReply.Substring(m_strReply.IndexOf("(") + 1)
        Dim arrParts() As String = strAddress.Substring(0, strAddress.IndexOf(")")).Split(","c)
        Return New TcpClient(String.Join(".", arrParts, 0, 4), CInt(arrParts(4)) * 256 + CInt(arrParts(5)))
    End Function

    ''' <summary>
    ''' Runs a transfer command and copies its data to the target stream.
    ''' </summary>
    Private Sub transfer(ByVal strCommand As String, ByVal target As Stream)
        Dim tcpData As TcpClient = openDataConnection()
        Try
            sendCommandExpect(strCommand, 125, 150)
            tcpData.GetStream().CopyTo(target)
        Finally
            tcpData.Close()
        End Try
        expectReply(readReply(), strCommand, 226, 250)
    End Sub

    Public Function Login() As Boolean
        Try
            m_tcpControl = New TcpClient(m_strHost, m_intPort)
            m_srReply = New StreamReader(m_tcpControl.GetStream(), Encoding.ASCII)
            If readReply() <> 220 Then Return False
            If sendCommand("USER " & m_strUser) = 331 Then
                If sendCommand("PASS " & m_strPassword) <> 230 Then Return False
            ElseIf Not m_strReply.StartsWith("230") Then
                Return False
            End If
            Return sendCommand("CWD " & m_strRemoteFolder) = 250
        Catch ex As SocketException
            Return False
        Catch ex As IOException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Names in the current folder that match the mask, with the wildcards of the Like operator.
    ''' </summary>
    Public Function GetFileList(ByVal strMask As String) As String()
        Dim msList As New MemoryStream
        transfer("NLST", msList)
        Dim alNames As New ArrayList
        For Each strName As String In Encoding.ASCII.GetString(msList.ToArray()).Split(ControlChars.Lf)
            If strName.TrimEnd(ControlChars.Cr) Like strMask Then alNames.Add(strName)
        Next
        Return CType(alNames.ToArray(GetType(String)), String())
    End Function

    Public Sub ChangeDirectory(ByVal strFolder As String)
        sendCommandExpect("CWD " & strFolder, 250)
    End Sub

    Public Sub DownloadFile(ByVal strRemoteFile As String, ByVal strLocalFile As String)
        sendCommandExpect("TYPE I", 200)
        Using fsLocal As New FileStream(strLocalFile, FileMode.Create)
            transfer("RETR " & strRemoteFile, fsLocal)
        End Using
    End Sub

    Public Sub New(ByVal strHost As String, ByVal strRemoteFolder As String, ByVal strUser As String, ByVal strPassword As String, ByVal intPort As Integer)
        m_strHost = strHost
        m_strRemoteFolder = strRemoteFolder
        m_strUser = strUser
        m_strPassword = strPassword
        m_intPort = intPort
    End Sub
End Class
