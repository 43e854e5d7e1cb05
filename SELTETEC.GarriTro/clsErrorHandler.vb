Imports System.IO

''' <summary>
''' Exceptionhandler
''' </summary>
''' <remarks>
''' Initialisieren mit:
''' <code>
''' g_Errorhandler = new clsErrorhandler(1)
''' g_Errorhandler.ErrorHandler(ex)
''' </code>
''' Beispiel Konfiguration: (zu finden in folgenden Sections:
'''  IPC, Applications, Terminals, Client, Exception)
''' <xmp>
''' Applicationname=SELTETEC LUM
''' FileName=c:\seltetec_errors.txt
''' LogName=SELTETEC LUM Errors
''' </xmp>
''' </remarks>
Public Class clsErrorHandler
    Private TEXT_SEPARATOR As String _
    = "*********************************************"

    Dim m_strApplicationName As String
    Dim m_strSmtpServer As String
    Dim m_strEmailAdressFrom As String
    Dim m_strEmailAdressTo As String
    Dim m_strLogFileName As String
    Dim m_strLogFileName2 As String
    Dim m_strLogName As String
    Dim m_intLanguage As Integer


#Region " Overloads "
    'code with Silent parameter
    Public Sub ErrorHandler(ByVal ex As Exception, ByVal blnSilent As Boolean)
        ErrorHandler(ex, "", "", blnSilent)
    End Sub

    Public Sub ErrorHandler(ByVal ex As Exception)
        ErrorHandler(ex, False)
    End Sub

    'additional sExtraInfo + sSql
    Public Sub ErrorHandler(ByVal ex As Exception, ByVal sExtraInfo As String, ByVal sSQL As String _
    , ByVal blnSilent As Boolean)
        Dim additionalInfo As New System.Collections.Specialized.NameValueCollection

        If sExtraInfo.Length > 0 Then
            additionalInfo.Add("Extra", sExtraInfo)
        End If

        If sSQL.Length > 0 Then
            additionalInfo.Add("SQL Befehl", sSQL)
        End If

        ErrorHandler(ex, additionalInfo, blnSilent)
    End Sub

    Public Sub ErrorHandler(ByVal ex As Exception, ByVal sExtraInfo As String, ByVal sSQL As String)
        ErrorHandler(ex, sExtraInfo, sSQL, False)
    End Sub

    'additional info 
    Public Sub ErrorHandler(ByVal ex As Exception, ByVal sExtraInfo As String)
        ErrorHandler(ex, sExtraInfo, "")
    End Sub

    'additional info in  NameValueCollection
    Public Sub ErrorHandler(ByVal ex As Exception _
    , ByVal additionalInfo As Collections.Specialized.NameValueCollection)
        ErrorHandler(ex, additionalInfo, False)
    End Sub

    Public Sub ErrorHandler(ByVal ex As Exception _
    , ByVal additionalInfo As Collections.Specialized.NameValueCollection _
    , ByVal intLanguage As Integer)
        m_intLanguage = intLanguage
        ErrorHandler(ex, additionalInfo, False)
    End Sub
#End Region

    'base code
    Public Sub ErrorHandler(ByVal ex As Exception _
    , ByVal additionalInfo As Collections.Specialized.NameValueCollection _
    , ByVal blnSilent As Boolean)
        Dim strEntry As String

        strEntry = getErrormessage(ex, additionalInfo)
        VerifyValidSource()
        WriteToLog(strEntry, EventLogEntryType.Error)
        WriteToLogfile(strEntry)
        SendMail(strEntry)

        If Not blnSilent Then
            Select Case m_intLanguage
                Case 1
                    MsgBox("Es ist ein dokumentierter Fehler aufgetreten. " & vbCrLf & ex.Message _
                    & vbCrLf & "Bitte benachrichtigen Sie SELTETEC.")
                Case 2
                    MsgBox("An runtime error occured. " & vbCrLf & ex.Message _
                    & vbCrLf & "Please contact your software distributor or helpline.")
                Case Else
                    MsgBox("Es ist ein dokumentierter Fehler aufgetreten. " & vbCrLf & ex.Message _
                    & vbCrLf & "Bitte benachrichtigen Sie SELTETEC.")
            End Select
        End If
        clsCommons.KillApplication()
    End Sub

    Private Function getErrormessage(ByVal ex As Exception _
    , ByVal additionalInfo As Collections.Specialized.NameValueCollection) As String
        Dim properties() As System.Reflection.PropertyInfo
        Dim exProperties As Collections.Specialized.NameValueCollection
        Dim messages As New Text.StringBuilder
        Dim i As Integer
        Dim ix As Integer
        Dim ixEnd As Integer
        Dim property_item As Reflection.PropertyInfo
        Dim myException As Exception

        If additionalInfo Is Nothing Then
            additionalInfo = New Collections.Specialized.NameValueCollection
        End If

        'get computer name Of current machine
        Try
            additionalInfo.Add("MachineName", Environment.MachineName)
        Catch e As Security.SecurityException
            additionalInfo.Add("MachineName", "Permission Denied")
        Catch
            additionalInfo.Add("MachineName", "Information could not be accessed.")
        End Try

        'get the full time stamp
        Try
            additionalInfo.Add("TimeStamp", DateTime.Now.ToString())
        Catch e As Security.SecurityException
            additionalInfo.Add("TimeStamp", "Permission Denied")
        Catch
            additionalInfo.Add("TimeStamp", "Information could not be accessed.")
        End Try

        'get the full name of the exception (usually assemblyname + error classname)
        Try
            additionalInfo.Add("FullName", System.Reflection.Assembly.GetExecutingAssembly().FullName)
        Catch e As Security.SecurityException
            additionalInfo.Add("FullName", "Permission Denied")
        Catch
            additionalInfo.Add("FullName", "Information could not be accessed.")
        End Try

        'get the friendly name of the assembly domain
        Try
            additionalInfo.Add("AppDomainName", AppDomain.CurrentDomain.FriendlyName)
        Catch e As Security.SecurityException
            additionalInfo.Add("AppDomainName", "Permission Denied")
        Catch
            additionalInfo.Add("AppDomainName", "Information could not be accessed.")
        End Try

        'get the user logged onto the thread at the time of the exception
        Try
            additionalInfo.Add("ThreadIdentity", Threading.Thread.CurrentPrincipal.Identity.Name)
        Catch e As Security.SecurityException
            additionalInfo.Add("ThreadIdentity", "Permission Denied")
        Catch
            additionalInfo.Add("ThreadIdentity", "Information could not be accessed.")
        End Try

        'get the user logged onto windows at the time of the exception
        Try
            additionalInfo.Add("WindowsIdentity", System.Security.Principal.WindowsIdentity.GetCurrent().Name)
        Catch e As Security.SecurityException
            additionalInfo.Add("WindowsIdentity", "Permission Denied")
        Catch
            additionalInfo.Add("WindowsIdentity", "Information could not be accessed.")
        End Try

        'add a section header to help differentiate the different sections 
        'of information

        Try
            messages.Append(Environment.NewLine)
            messages.Append(Environment.NewLine)
            messages.AppendFormat("{0}General Information {0}{1}{0}Additional Info:", _
            Environment.NewLine, TEXT_SEPARATOR)

            'loop through all of the extra information and append it to the 
            'StringBuilder with proper formatting
            For Each s As String In additionalInfo
                messages.AppendFormat("{0}{1}: {2}", Environment.NewLine, s, additionalInfo.Get(s))
            Next

            myException = ex

            'loop through each of the exceptions that have been thrown 
            'and format the output to make it more readable for the reader
            Do
                'add a section header containing the current exception 
                'object number, so the reader can differentiate each 
                'section of information corresponding to each 
                'exception object (in case there are multiple/inner exceptions)
                messages.AppendFormat("{0}{0}{1}) Exception Information{0}{2}", _
                Environment.NewLine, i.ToString(), TEXT_SEPARATOR)

                messages.AppendFormat("{0}Exception Type: {1}", Environment.NewLine, _
                myException.GetType().FullName)

                'get an array containing the rest of the properties 
                'within the exception object
                '(other properties are likely to be from custom exception classes)
                properties = myException.GetType().GetProperties()

                'loop through each propery within the exception object 
                'and append it to the StringBuilder
                For Each property_item In properties
                    'excludes InnerException because it is handled by the outer loop 
                    'and StackTrace since it is handled below
                    If property_item.Name <> "InnerException" And property_item.Name <> "StackTrace" Then
                        'check to see if the Property value is NULL (or Nothing)
                        If property_item.GetValue(myException, Nothing) Is Nothing Then
                            messages.AppendFormat("{0}{1}: NULL", Environment.NewLine, property_item.Name)

                        ElseIf property_item.Name = "AdditionalInformation" Then
                            If Not property_item.GetValue(myException, Nothing) Is Nothing Then
                                exProperties = CType(property_item.GetValue(myException, Nothing), Collections.Specialized.NameValueCollection)
                                If exProperties.Count > 0 Then
                                    'indicate that the exception thrower put something in 
                                    'their AdditionalInformation
                                    messages.AppendFormat("{0}AdditionalInformation:", Environment.NewLine)
                                    ixEnd = exProperties.Count - 1

                                    For ix = 0 To ixEnd
                                        messages.AppendFormat("{0}{1}: {2}", Environment.NewLine, exProperties.GetKey(ix), exProperties(ix))
                                    Next ix
                                End If
                            End If

                        Else
                            'output the Property name and value to the StringBuilder
                            messages.AppendFormat("{0}{1}: {2}", Environment.NewLine, _
                            property_item.Name, property_item.GetValue(myException, Nothing))

                        End If 'property_item.GetValue(myException, Nothing) Is Nothing
                    End If 'property_item.Name <> "InnerException" And .Name <> StackTrace
                Next property_item

                'make sure that the last thing that is checked is the 
                'StackTrace property
                If Not myException.StackTrace Is Nothing Then
                    messages.AppendFormat("{0}{0}StackTrace Information{0}{1}", _
                    Environment.NewLine, TEXT_SEPARATOR)

                    messages.AppendFormat("{0}{1}", Environment.NewLine, _
                    myException.StackTrace)

                End If

                'now that this exception's information has been 
                'appended to the StringBuilder, loop to the next 
                'inner exception if one exists
                myException = myException.InnerException
                i += 1 'increment the exception number to e used in the 
                'exception header seperator

            Loop While Not myException Is Nothing

            'return the complete output of the StringBuilder containing 
            'a detailed, readable output of the NameValueCollection information
            'passed in as the second paramter and the myriad of exception 
            'information it also contains
            getErrormessage = messages.ToString()

        Catch ex2 As Exception
            'we've run into a pretty significant error (most likely calling 
            'ToString on one of the properties)
        End Try
    End Function

    Private Sub WriteToLog(ByVal entry As String, ByVal type As EventLogEntryType)
        'http://msdn2.microsoft.com/en-us/library/system.diagnostics.eventloginstaller.aspx
        Try
            EventLog.WriteEntry(m_strApplicationName, entry, type)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SendMail(ByVal entry As String)
        Dim subject As String
        Dim messagebody As String

        subject = "Exception Notification"
        messagebody = entry

        Try
            If m_strEmailAdressTo.Length = 0 Or m_strEmailAdressFrom.Length = 0 Then Exit Sub
            If m_strSmtpServer.Length > 0 Then
                System.Web.Mail.SmtpMail.SmtpServer = m_strSmtpServer
            End If
            System.Web.Mail.SmtpMail.Send(m_strEmailAdressFrom, m_strEmailAdressTo, subject, messagebody)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WriteToLogfile(ByVal entry As String)
        Dim s As FileStream
        Dim output As StreamWriter

        Try
            If m_strLogFileName.Length > 0 Then
                s = File.Open(m_strLogFileName, FileMode.Append, FileAccess.Write)
                output = New StreamWriter(s)
                output.Write(entry)
                output.Close()
                s.Close()
            End If

            If m_strLogFileName2.Length > 0 Then
                s = File.Open(m_strLogFileName2, FileMode.Append, FileAccess.Write)
                output = New StreamWriter(s)
                output.Write(entry)
                output.Close()
                s.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub VerifyValidSource()
        Try
            If Not EventLog.SourceExists(m_strApplicationName) Then
                EventLog.CreateEventSource(m_strApplicationName, m_strLogName)
            End If
        Catch ex As Exception
        End Try
    End Sub

    'constructor
    Public Sub New(ByVal intLanguage As Integer)

        'read initvalues from configuration
        If g_Config Is Nothing Then
            m_strApplicationName = "SELTETECException"
            m_strLogName = "SELTETECException Log"
            m_strLogFileName = "c:\seltetec_errors.txt"
            m_strLogFileName2 = ""
            m_strSmtpServer = ""
            m_strEmailAdressFrom = "exception@company.example"
            m_strEmailAdressTo = "info@company.example"
        Else
            m_strApplicationName = g_Config.GetOption("Exception/Applicationname" _
            , "SELTETECException")
            m_strLogName = g_Config.GetOption("Exception/LogName" _
            , "SELTETECException Log")
            m_strLogFileName = g_Config.GetOption("Exception/FileName" _
            , "c:\seltetec_errors.txt")
            m_strLogFileName2 = g_Config.GetOption("Exception/LogFileName2" _
            , "")
            m_strSmtpServer = g_Config.GetOption("Exception/SmtpServer" _
            , "")
            m_strEmailAdressFrom = g_Config.GetOption("Exception/AdressFrom" _
            , "exception@company.example")
            m_strEmailAdressTo = g_Config.GetOption("Exception/EmailAdressTo" _
            , "info@company.example")
        End If

        m_intLanguage = intLanguage
    End Sub
End Class
