' Shared helpers for a Windows Forms application: they keep form bounds between sessions, turn
' database nulls into defaults, size grid columns to their text, count running processes, wrap and
' shorten text for message boxes, check for serial ports and network hosts, query a web service
' and supply fixed lookup lists. openForm and closeForm work as a pair through the global
' g_Config: closeForm writes the "UI/<form>/..." keys, and openForm reads them the next time the
' form opens. Most methods catch their own exceptions and pass them to the global g_Errorhandler.
' The constructor creates that handler if none exists yet. After a caught exception, a method
' returns the default value of its return type.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Collections
Imports System.Diagnostics
Imports System.Data
Imports System.io
imports System.Web
Imports System.Runtime.InteropServices
Imports System.Configuration.Install
Imports Microsoft.Win32
Imports System.net
Imports System.Net.Sockets
Imports Microsoft.VisualBasic
Public Class clsCommons
    #Region "Konstanten und Deklarationen für Windows-Funktionen"
    Const FILE_SHARE_READ As Integer = &H1
    Const FILE_SHARE_WRITE As Integer = &H2
    Const OPEN_EXISTING As Integer = &H3
    Const FILE_ATTRIBUTE_NORMAL As Integer = &H80
    Const FILE_FLAG_OVERLAPPED As Integer = &H40000000
    Const GENERIC_WRITE As Integer = &H40000000
    Const GENERIC_READ As Integer = &H80000000
    
    Private Declare Function CreateFile Lib "kernel32" Alias "CreateFileA" _
                (ByVal lpFilename As String, _
                ByVal dwDesiredAccess As Long, _
                ByVal dwShareMode As Long, _
                ByVal lpSecurityAttributes As Long, _
                ByVal dwCreationDisposition As Long, _
                ByVal dwFlagsAndAttributes As Long, _
                ByVal hTemplateFile As Long) As Long
    Private Declare Function CloseHandle Lib "kernel32" _
                (ByVal hObject As Long) As Long
    #End Region

    #Region "Public Sub openForm"
    ''' <summary>
    ''' Restores a form's saved size, location and window state from g_Config, using the given
    ''' defaults for keys not stored yet. The key prefix is the form name with every "frm" removed,
    ''' so a form named frmKunde reads "UI/Kunde/SizeWidth". Location falls back to (10, 10). The
    ''' window state is set last, after the normal bounds are in place.
    ''' </summary>
    Public Sub openForm(ByVal f As Form, ByVal defaultX As Integer, ByVal defaultY As Integer, Optional blnFixed As Boolean = False)
        Try
            Dim strType As String
            strType = f.Name.Replace("frm", "")
            ' Fixed-size forms keep their designer size, so only their location and state are
            ' restored.
            If Not blnFixed Then
                f.Size = New Size(g_Config.GetOption("UI/" & strType & "/SizeWidth", defaultX), _
                                g_Config.GetOption("UI/" & strType & "/SizeHeight", defaultY))
            End If
            f.Location = New Point(g_Config.GetOption("UI/" & strType & "/LocationX", 10), _
                                g_Config.GetOption("UI/" & strType & "/LocationY", 10))
            f.WindowState = g_Config.GetOption("UI/" & strType & "/WindowsState", _
                                               FormWindowState.Normal)
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same as the full overload, with 400 x 400 as the default size.
    ''' </summary>
    Public Sub openForm(ByVal f As Form, Optional blnFixed As Boolean = False)
        Me.openForm(f, 400, 400, blnFixed)
    End Sub
    ''' <summary>
    ''' The NZ overloads are chosen by the type of the default argument: NZ(DBNull.Value, 0) calls
    ''' the Integer version and returns 0, and NZ("12", 0.0) returns 12.0. If the conversion throws,
    ''' the error is reported and the function returns the type's default value (False, 0, Nothing
    ''' or Date.MinValue).
    ''' </summary>
    Function NZ(ByVal Value As Object, ByVal bDefault As Boolean) As Boolean
        Try
            If Value Is Nothing Then
                Return bDefault
            End If
            If Convert.IsDBNull(Value) Then
                Return bDefault
            End If
            Return CType(Value, Boolean)
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function
    Function NZ(ByVal Value As Object, ByVal dblDefault As Double) As Double
        Try
            If Value Is Nothing Then
                Return dblDefault
            End If
            If Convert.IsDBNull(Value) Then
                Return dblDefault
            End If
            Return CDbl(Value)
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function
    Function NZ(ByVal Value As Object, ByVal iDefault As Integer) As Integer
        Try
            If Value Is Nothing Then
                Return iDefault
            End If
            If Convert.IsDBNull(Value) Then
                Return iDefault
            End If
            Return CInt(Value)
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function
    Function NZ(ByVal Value As Object, ByVal sDefault As String) As String
        Try
            If Value Is Nothing Then
                Return sDefault
            End If
            If Convert.IsDBNull(Value) Then
                Return sDefault
            End If
            Return CStr(Value)
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function
    Function NZ(ByVal Value As Object, ByVal dDefault As Date) As Date
        Try
            If Value Is Nothing Then
                Return dDefault
            End If
            If Convert.IsDBNull(Value) Then
                Return dDefault
            End If
            Return CDate(Value)
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function
#End Region

#Region "Public Sub closeForm"
    ''' <summary>
    ''' Writes the form's bounds and window state under the same keys openForm reads.
    ''' </summary>
    Public Sub closeForm(ByVal f As Form, Optional blnFixed As Boolean = False)
    Try
        Dim strType As String
        strType = f.Name.Replace("frm", "")
        ' Size and location are stored only in the Normal state, so a maximized form does not
        ' overwrite its normal bounds with the screen-filling ones.
        If f.WindowState = FormWindowState.Normal Then
            If Not blnFixed Then
                g_Config.SetOption("UI/" & strType & "/SizeWidth", f.Size.Width)
                g_Config.SetOption("UI/" & strType & "/SizeHeight", f.Size.Height)
            End If
            g_Config.SetOption("UI/" & strType & "/LocationX", f.Location.X)
            g_Config.SetOption("UI/" & strType & "/LocationY", f.Location.Y)
        End If
        ' The window state is saved unless minimized, and openForm restores it after size and
        ' location.
        If f.WindowState <> FormWindowState.Minimized Then
            g_Config.SetOption("UI/" & strType & "/WindowsState", f.WindowState)
        End If
    Catch ex As Exception
        g_Errorhandler.ErrorHandler(ex)
    End Try
    End Sub
#End Region

#Region "Public Sub autosizeGrid"
    ''' <summary>
    ''' Widens each column of the first table style to fit its header text and the cell text of the
    ''' visible rows, plus a margin. The grid must have at least one table style, or indexing
    ''' TableStyles(0) throws into the error handler.
    ''' </summary>
    Public Sub autosizeGrid(ByVal grid As DataGrid, ByVal intPadding As Integer)

        Dim column As DataGridColumnStyle
        Dim row As DataRow
        Dim table As DataTable
        Dim I, intColumns As Integer
        Dim fltPadding As Single
        Dim theSize As SizeF
        Dim g As Graphics
        Dim ds As DataSet

        Try

            If grid.DataSource Is Nothing Then Exit Sub

            ' A DataSet source uses the table named by DataMember, and a DataTable source is used
            ' directly. Any other source type leaves the grid unchanged.
            If TypeOf grid.DataSource Is DataSet Then
                ds = CType(grid.DataSource, DataSet)
                table = ds.Tables(grid.DataMember)
            ElseIf TypeOf grid.DataSource Is DataTable Then
                table = CType(grid.DataSource, DataTable)
            Else
                Exit Sub
            End If

            If table.Rows.Count = 0 Then Exit Sub

            For Each column In grid.TableStyles(0).GridColumnStyles
                intColumns = intColumns + 1
            Next

            grid.BeginInit()
            g = grid.CreateGraphics()
            ' The margin is the measured width of intPadding "M" characters. For example,
            ' intPadding 2 adds the width of "MM" to each column.
            theSize = g.MeasureString(New String("M"c, intPadding), grid.Font)
            fltPadding = theSize.Width        'M is the most wide char of the font
            ' A single column is stretched to the grid width minus the margin instead of being
            ' fitted to its content.
            If intColumns = 1 Then
                column = grid.TableStyles(0).GridColumnStyles(0)
                column.Width = CInt(grid.Width - fltPadding)
            Else
                row = table.Rows(0)
                For Each column In grid.TableStyles(0).GridColumnStyles
                    theSize = g.MeasureString(column.HeaderText, grid.Font)
                    ' Header width gives each column its starting width. The row loop below only
                    ' ever widens it, through Math.Max.
                    column.Width = CInt(theSize.Width + fltPadding)
                Next
                ' Only rows 0 to VisibleRowCount - 2 are measured, so widths follow what is on
                ' screen rather than the whole table.
                For I = 0 To grid.VisibleRowCount - 2
                    For Each column In grid.TableStyles(0).GridColumnStyles
                        row = table.Rows(I)
                        theSize = g.MeasureString(row(column.MappingName).ToString(), grid.Font)
                        column.Width = CInt(Math.Max(theSize.Width + fltPadding, column.Width))
                    Next
                Next
            End If
            grid.EndInit()
            g.Dispose()
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try

    End Sub
#End Region

#Region "Public Sub KillApplication"
    ''' <summary>
    ''' Ends the current process at once through Process.Kill, so no form closing events or Finally
    ''' blocks run.
    ''' </summary>
    Public Shared Sub KillApplication()

        Dim CurrentProcess As Process = System.Diagnostics.Process.GetCurrentProcess
        CurrentProcess.Kill()

    End Sub
#End Region

#Region "Public Function runningProcesses"
    ''' <summary>
    ''' Returns how many processes share this program's process name, this one included. With one
    ''' other copy running, the result is 2. Any failure returns 0.
    ''' </summary>
    Public Function runningProcesses() As Integer

        Dim runningProcess, runningApp As System.Diagnostics.Process
        runningApp = Process.GetCurrentProcess
        Dim iInstances As Integer
        Dim processes() As System.Diagnostics.Process

        iInstances = 0
        Try
            processes = System.Diagnostics.Process.GetProcessesByName(runningApp.ProcessName)
            For Each runningProcess In processes
                iInstances += 1
            Next
            Return iInstances
        Catch ex As Exception
            Return 0
        End Try
    End Function
#End Region

    #Region "Public Function runningProcesses(alWindowtitles As ArrayList, strProcessname As String) As Integer"
    ''' <summary>
    ''' Counts processes named strProcessname whose main window title equals one of the given
    ''' titles. A process is counted once for each matching list entry, so a title listed twice
    ''' counts twice. On error, the error is reported and 0 is returned.
    ''' </summary>
    Public Function runningProcesses(alWindowtitles As ArrayList, ByVal strProcessname As String) As Integer

        Dim iInstances As Integer = 0

        Try
            Dim processes() As System.Diagnostics.Process
            processes = System.Diagnostics.Process.GetProcessesByName(strProcessname)
            For Each runningProcess As Process In processes
                
                For Each strWindowstitle As String In alWindowtitles
                    If runningProcess.MainWindowTitle = strWindowstitle Then
                        iInstances += 1
                    End If
                Next
            Next
            Return iInstances
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function
    #End Region

    #Region "Public Function countLines(String s) As Integer"
        ''' <summary>
        ''' An empty string gives 1. A Nothing argument throws, gets reported, and returns 0.
        ''' </summary>
        Public Function countLines(ByVal s As String) As Integer
            Try
                ' The text is split at each whole line break: "a" & vbCrLf & "b" gives 2.
                Return UBound(s.Split(New String() {Environment.NewLine}, StringSplitOptions.None)) + 1
            Catch ex As Exception
                g_Errorhandler.ErrorHandler(ex)
                Return 0
            End Try
        End Function
    #End Region

#Region "Public Shared Function IsNetworkConnected"
    ''' <summary>
    ''' Reports whether a TCP connection to port 80 of the host can be opened. Any failure, such as
    ''' an unknown host, refusal or timeout, gives False. The client is closed in every case.
    ''' </summary>
    Public Shared Function IsNetworkConnected(ByVal strServer As String) As Boolean
        'tests a connection with host
        Dim NewTcpClient As New TcpClient

        Try
            NewTcpClient.Connect(strServer, 80)
            Return True
        Catch ex As Exception
            Return False
        Finally
            NewTcpClient.Close()
        End Try
    End Function
#End Region

#Region "Public Shared Function WordWrap"
    ''' <summary>
    ''' Splits text into pieces of roughly intCharacters characters, breaking at line breaks and
    ''' spaces. A piece can be longer than intCharacters, because a long line is cut at the first
    ''' space at or after that position. For example, "hello world foo bar" with 10 gives "hello
    ''' world" (space at index 11) and "foo bar". Empty text gives one empty entry.
    ''' </summary>
    Public Shared Function WordWrap(ByVal strText As String, _
                            ByVal intCharacters As Integer) As ArrayList

        Dim intLastSpace As Integer
        Dim intP As Integer
        Dim strSubString As String
        Dim strString As String = ""

        Dim gl_Ausgabetext As New ArrayList

        Try

            strString = strText.Trim

            Do

                intP = strString.IndexOf(Environment.NewLine)
                ' A line break counts only if it falls before intCharacters. Otherwise the space
                ' rule below decides the cut.
                If intP < intCharacters And intP > -1 Then

                    strSubString = strString.Substring(0, intP + 1)
                    strString = strString.Substring(intP + 1, strString.Length - intP - 1)

                Else

                    If strString.Length < intCharacters Then
                        strSubString = strString
                        strString = ""
                    Else
                        intLastSpace = strString.IndexOf(" ", intCharacters)
                        ' Text with no space past the limit is taken whole as the last piece.
                        If intLastSpace = -1 Then
                            strSubString = strString
                            strString = ""
                        Else
                            strSubString = strString.Substring(0, intLastSpace + 1)
                            strString = strString.Substring(intLastSpace + 1, _
                                                    strString.Length - intLastSpace - 1)
                        End If
                    End If

                End If

                ' Trim also removes any CR or LF left at either end of a piece after the cut.
                gl_Ausgabetext.Add(strSubString.Replace(Environment.NewLine, "").Trim)

            Loop While strString.Length <> 0

            Return gl_Ausgabetext

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try

    End Function
    #End Region
#region "Public Function myMessageBox"
Public Function myMessageBox(ByVal strPrompt As string, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal strTitle As String = "SELTETEC Meldung") As MsgBoxResult
    Try
        ' The limit counts line breaks. Thirteen or more trigger shortening, and the first 12
        ' lines are kept.
        If ubound(strPrompt.Split(New String() {Environment.NewLine}, StringSplitOptions.None))>12 Then
            Dim strBuffer() As String = strPrompt.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
            strPrompt = string.Join(Environment.NewLine, strBuffer, 0,12) & " (gekürzt...)"
        End If
        ' Returns the button the user pressed.
        Return MsgBox(strPrompt, Buttons, strTitle)
    Catch ex As Exception
        g_Errorhandler.ErrorHandler(ex)
    end try
End Function
#End Region

#Region "Public Function myMessageBoxQuestion"
''' <summary>
''' Shows the same shortened prompt as myMessageBox, always with Yes/No buttons and a question icon,
''' so the result is Yes or No.
''' </summary>
Public Function myMessageBoxQuestion(ByVal strPrompt As string,  Optional ByVal strTitle As String = "SELTETEC Meldung") As MsgBoxResult
    Try
        If ubound(strPrompt.Split(New String() {Environment.NewLine}, StringSplitOptions.None))>12 Then
            Dim strBuffer() As String = strPrompt.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
            strPrompt = string.Join(Environment.NewLine, strBuffer, 0,12) & " (gekürzt...)"
        End If
        Return MsgBox(strPrompt, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, strTitle)
    Catch ex As Exception
        g_Errorhandler.ErrorHandler(ex)
    end try
End Function
#End Region


#Region "Sub New()"
''' <summary>
''' Makes sure the shared error handler exists before any method of this class reports an exception
''' to it.
''' </summary>
Public Sub New()
MyBase.New()
If g_Errorhandler Is Nothing Then
    g_Errorhandler = New clsErrorHandler(1)
End If
End Sub
#End Region

#Region "Public Function COMPortAvailable(intComPort as Integer)"
''' <summary>
''' Looks for the port among the values of the registry key that lists serial ports. The value data
''' are port names, so 3 is matched against "COM3". If the key is missing, OpenSubKey returns
''' Nothing, the loop throws, and the result is False. The key is closed in Finally when it was
''' opened.
''' </summary>
Public Function COMPortAvailable(ByVal intComport As Integer) As Boolean
    Dim s As String
    Dim mykey As Microsoft.Win32.RegistryKey
    Try
        'Registry-Key öffnen
        mykey = Registry.LocalMachine.OpenSubKey("HARDWARE\DEVICEMAP\SerialComm")
        'Alle Values durchsuchen
        For Each s In mykey.GetValueNames
            If mykey.GetValue(s) = "COM" & intComport Then
                Return True
            End If
        Next
        Return False
    Catch ex As Exception
        Return False
    Finally
        If Not mykey Is Nothing Then mykey.Close()
    End Try
End Function
#End Region

#Region "Public Function getWebrequest(alParameters As ArrayList, strHost As String) As ArrayList"
    ''' <summary>
    ''' One name/value pair of the web service query string. Only the value is URL-encoded.
    ''' </summary>
    Public Structure DATA_REQUEST_PARAMETER
        Public strBezeichnung As String
        Public strWert As String
    End Structure

''' <summary>
''' Calls "webservice.php" under strHost with the parameters as a query string and returns the
''' response body line by line. For example, host "base/" with the pair a / "x y" requests
''' "base/webservice.php?a=x%20y". On error, the URL and the lines read so far are reported, and
''' Nothing is returned.
''' </summary>
Public Function getWebrequest(alParameters As ArrayList, ByVal strHost As String) As ArrayList
    Dim alReturn As New ArrayList
    Dim myParameter As DATA_REQUEST_PARAMETER
    Dim myWebrequest As WebRequest
    Dim webresponse As WebResponse
    Dim strbuffer As String
    Dim ioread As StreamReader
    Dim strJson As String = ""
    Try
        strHost = strHost & "webservice.php?"
        For Each myParameter In alParameters
            strHost = strHost & myParameter.strBezeichnung & "=" & myURLEncode(myParameter.strWert) & "&"
        Next
        ' Drops the trailing "&", or the "?" itself when the list is empty.
        strHost = strHost.Substring(0, strHost.Length - 1)
        myWebrequest = WebRequest.Create(strHost)
        webresponse = myWebrequest.GetResponse
        ioread = New StreamReader(webresponse.GetResponseStream)

        strJson = ""
        ' ReadLine returns Nothing at the end of the stream. That Nothing is added before the loop
        ' test, so the returned list always ends with a Nothing entry.
        Do
            strbuffer = ioread.ReadLine
            alReturn.Add(strbuffer)
            ' The "|"-joined copy is used only in the error report.
            strJson = strJson & strbuffer & "|"
        Loop Until strbuffer Is Nothing

        ioread.Close()
        Return alReturn
    Catch ex As Exception
        g_Errorhandler.ErrorHandler(ex, strHost & ": " & strJson)
    End Try
End Function

''' <summary>
''' Percent-encodes the trimmed text, keeping only ASCII digits and letters. Every other character
''' becomes "%" plus its two-digit hex Asc code, so a space gives %20. Asc uses the system ANSI code
''' page, so "ä" gives %E4 under Windows-1252. Empty text returns Nothing, which concatenates as an
''' empty string.
''' </summary>
Private Function myURLEncode(ByVal sText As String) As String
    Dim i, k As Integer
        Dim sTemp, sChar, sReturn As String
  Try
   sTemp = Trim(sText)
   For i = 1 To Len(sTemp)
    sChar = Mid(sTemp, i, 1)
    k = Asc(sChar)
    If (k >= 48 And k <= 57) Or (k >= 97 And k <= 122) Or (k >= 65 And k <= 90) Then
	    sReturn = sReturn & sChar
    Else
	    sReturn = sReturn & "%" & Hex(k).PadLeft(2, "0"c)
    End If
   Next
   Return sReturn
  Catch ex As Exception
   g_Errorhandler.ErrorHandler(ex)
  End Try
End Function
#End Region

#Region "Public Function getReligionen() As Arraylist"
''' <summary>
''' Returns a new list of the fixed religion entries in display order on each call, so callers may
''' change it freely.
''' </summary>
Public Function getReligionen() As ArrayList
Dim gl_Religionen As New ArrayList
Try
gl_Religionen.add("römisch-katholisch")
gl_Religionen.add("evangelisch")
gl_Religionen.add("mohammedanisch")
gl_Religionen.add("griechisch-orthodox")
gl_Religionen.add("serbisch-orthodox")
gl_Religionen.add("Zeugen Jehovas")
gl_Religionen.add("neuapostolisch")
gl_Religionen.add("andere")
gl_Religionen.add("orthodox")
gl_Religionen.add("anglikanisch")
gl_Religionen.add("altkatholisch")
gl_Religionen.add("konfessionslos")

Return gl_Religionen

Catch ex As Exception
g_Errorhandler.ErrorHandler(ex)
End Try
End Function
#End Region

#Region "Public Function getAnreden() As ArrayList"
''' <summary>
''' Returns a new list of the three salutation entries.
''' </summary>
Public Function getAnreden() As ArrayList
Dim gl_Anreden As New ArrayList
Try
gl_Anreden.Add("Herr")
gl_Anreden.add("Frau")
gl_Anreden.Add("Dr.")
Return gl_Anreden
Catch ex As Exception
g_Errorhandler.ErrorHandler(ex)
End Try
End Function
#End Region

#Region "Public Function getBundesländer(ByVal strLand As String) As ArrayList"
''' <summary>
''' "D" gives the 16 German states and "A" the 9 Austrian states. Any other code, including the
''' other codes returned by getLänder, gives an empty list.
''' </summary>
Public Function getBundesländer(ByVal strLand As String) As ArrayList
Dim gl_Bundesländer As New ArrayList
Try
Select Case strLand
Case "D"
	gl_Bundesländer.Add("Baden-Württemberg")
	gl_Bundesländer.Add("Bayern")
	gl_Bundesländer.Add("Berlin")
	gl_Bundesländer.Add("Brandenburg")
	gl_Bundesländer.Add("Bremen")
	gl_Bundesländer.Add("Hamburg")
	gl_Bundesländer.Add("Hessen")
	gl_Bundesländer.Add("Mecklenburg-Vorpommern")
	gl_Bundesländer.Add("Niedersachsen")
	gl_Bundesländer.Add("Nordrhein-Westfalen")
	gl_Bundesländer.Add("Rheinland-Pfalz")
	gl_Bundesländer.Add("Saarland")
	gl_Bundesländer.Add("Sachsen")
	gl_Bundesländer.Add("Sachsen-Anhalt")
	gl_Bundesländer.Add("Schleswig-Holstein")
	gl_Bundesländer.Add("Thüringen")
Case "A"
	gl_Bundesländer.Add("Burgenland")
	gl_Bundesländer.Add("Kärnten")
	gl_Bundesländer.Add("Niederösterreich")
	gl_Bundesländer.Add("Oberösterreich")
	gl_Bundesländer.Add("Salzburg")
	gl_Bundesländer.Add("Steiermark")
	gl_Bundesländer.Add("Tirol")
	gl_Bundesländer.Add("Vorarlberg")
	gl_Bundesländer.Add("Wien")
End Select
Return gl_Bundesländer
Catch ex As Exception
g_Errorhandler.ErrorHandler(ex)
End Try
End Function
#End Region

#Region "Public Function getLänder() As ArrayList"
''' <summary>
''' Returns the seven country codes in display order. Only "D" and "A" have state lists in
''' getBundesländer.
''' </summary>
Public Function getLänder() As ArrayList
Dim gl_Länder As New ArrayList
Try
gl_Länder.Add("D")
gl_Länder.Add("A")
gl_Länder.Add("CH")
gl_Länder.Add("I")
gl_Länder.Add("FL")
gl_Länder.Add("HR")
gl_Länder.Add("BiH")

Return gl_Länder
Catch ex As Exception
g_Errorhandler.ErrorHandler(ex)
End Try
End Function
#End Region
End Class
