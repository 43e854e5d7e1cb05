' Stand-in for OpenNETCF.Desktop.Communication, the RAPI link to a Windows CE device. The device is a
' folder on this machine named by the environment variable RAPI_DEVICE_DIR: device paths such as
' "\My Documents\data.xml" lie below it, and its registry values are lines "key\name=value" in the
' file registry.txt of that folder. Without that folder no device is present.
Imports System.IO

''' <summary>
''' A failed device operation.
''' </summary>
Public Class RAPIException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class RAPI

    Public Enum RAPIFileTime
        LastAccessTime
    End Enum

    Private m_blnConnected As Boolean

    ''' <summary>
    ''' The device folder, or Nothing when no device is present.
    ''' </summary>
    Friend Shared Function DeviceFolder() As String
        Dim strFolder As String = Environment.GetEnvironmentVariable("RAPI_DEVICE_DIR")
        If String.IsNullOrEmpty(strFolder) OrElse Not Directory.Exists(strFolder) Then Return Nothing
        Return strFolder
    End Function

    Private Shared Function DevicePath(ByVal strDeviceFile As String) As String
        Dim strFolder As String = DeviceFolder()
        If strFolder Is Nothing Then Throw New RAPIException("No device is connected")
        Return Path.Combine(strFolder, strDeviceFile.Replace("\"c, Path.DirectorySeparatorChar).TrimStart(Path.DirectorySeparatorChar))
    End Function

    Public ReadOnly Property DevicePresent() As Boolean
        Get
            Return DeviceFolder() IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Stays True only while the device folder exists.
    ''' </summary>
    Public ReadOnly Property Connected() As Boolean
        Get
            Return m_blnConnected AndAlso DevicePresent
        End Get
    End Property

    Public Sub Connect(ByVal blnWait As Boolean, ByVal intTimeoutSeconds As Integer)
        If Not DevicePresent Then Throw New RAPIException("No device is connected")
        m_blnConnected = True
    End Sub

    Public Sub Disconnect()
        m_blnConnected = False
    End Sub

    Public Function DeviceFileExists(ByVal strDeviceFile As String) As Boolean
        Return File.Exists(DevicePath(strDeviceFile))
    End Function

    Public Sub CopyFileFromDevice(ByVal strLocalFile As String, ByVal strDeviceFile As String, ByVal blnOverwrite As Boolean)
        Try
            File.Copy(DevicePath(strDeviceFile), strLocalFile, blnOverwrite)
        Catch ex As IOException
            Throw New RAPIException(ex.Message)
        End Try
    End Sub

    Public Sub CopyFileToDevice(ByVal strLocalFile As String, ByVal strDeviceFile As String, ByVal blnOverwrite As Boolean)
        Try
            File.Copy(strLocalFile, DevicePath(strDeviceFile), blnOverwrite)
        Catch ex As IOException
            Throw New RAPIException("Could not create remote file ")
        End Try
    End Sub

    Public Sub DeleteDeviceFile(ByVal strDeviceFile As String)
        If Not DeviceFileExists(strDeviceFile) Then Throw New RAPIException("Could not delete remote file")
        File.Delete(DevicePath(strDeviceFile))
    End Sub

    Public Function GetDeviceFileSize(ByVal strDeviceFile As String) As Long
        If Not DeviceFileExists(strDeviceFile) Then Throw New RAPIException("Could not open remote file")
        Return New FileInfo(DevicePath(strDeviceFile)).Length
    End Function

    Public Function GetDeviceFileTime(ByVal strDeviceFile As String, ByVal enmTime As RAPIFileTime) As DateTime
        If Not DeviceFileExists(strDeviceFile) Then Throw New RAPIException("Could not open remote file")
        Return File.GetLastAccessTime(DevicePath(strDeviceFile))
    End Function

    ''' <summary>
    ''' Fails when the directory exists already, as on the device.
    ''' </summary>
    Public Sub CreateDeviceDirectory(ByVal strDeviceDirectory As String)
        Dim strPath As String = DevicePath(strDeviceDirectory)
        If Directory.Exists(strPath) Then Throw New RAPIException("Could not create remote directory")
        Directory.CreateDirectory(strPath)
    End Sub

End Class

Public Class CERegistry

    Public Shared ReadOnly Property LocalMachine() As CERegistryKey
        Get
            Return New CERegistryKey("")
        End Get
    End Property

End Class

Public Class CERegistryKey
    Private m_strKey As String

    Friend Sub New(ByVal strKey As String)
        m_strKey = strKey
    End Sub

    ''' <summary>
    ''' Nothing when the registry file holds no value below the key, as for a missing key.
    ''' </summary>
    Public Function OpenSubKey(ByVal strSubKey As String) As CERegistryKey
        Dim key As New CERegistryKey(If(m_strKey = "", strSubKey, m_strKey & "\" & strSubKey))
        If Not Lines().Any(Function(strLine) strLine.StartsWith(key.m_strKey & "\", StringComparison.OrdinalIgnoreCase)) Then Return Nothing
        Return key
    End Function

    ''' <summary>
    ''' The lines of the registry file; none when the device or the file is missing.
    ''' </summary>
    Private Shared Function Lines() As String()
        Dim strFolder As String = RAPI.DeviceFolder()
        If strFolder Is Nothing OrElse Not File.Exists(Path.Combine(strFolder, "registry.txt")) Then Return New String() {}
        Return File.ReadAllLines(Path.Combine(strFolder, "registry.txt"))
    End Function

    ''' <summary>
    ''' Nothing when the device, its registry file or the value is missing.
    ''' </summary>
    Public Function GetValue(ByVal strName As String) As Object
        For Each strLine As String In Lines()
            Dim intPos As Integer = strLine.IndexOf("="c)
            If intPos > 0 AndAlso String.Equals(strLine.Substring(0, intPos), m_strKey & "\" & strName, StringComparison.OrdinalIgnoreCase) Then
                Return strLine.Substring(intPos + 1)
            End If
        Next
        Return Nothing
    End Function

End Class
