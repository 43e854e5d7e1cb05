' Keeps program settings in an XML document that is read from one file and written back to it,
' with each setting addressed by a slash-separated path of elements under a single root. The typed
' GetOption and SetOption overloads convert values to and from strings and pass them to the string
' versions, which call getNode to find or create the element chain. Reading a setting that is
' missing or empty writes the default into the document, so the next Store saves it. The
' constructor loads the file, converts a file whose root is "Config" into this element format,
' rewrites the file, and publishes the instance through g_Config.
Option Explicit On 

Imports System.IO
Imports System.Xml

Public Class clsConfig
    Dim m_strConfigFileName As String
    Dim m_xmlDocument As New XmlDocument

    Public Sub Store()
        Dim objWriter As XmlTextWriter

        ' Access-denied errors are ignored without a message, and any other error is shown in a
        ' message box.
        Try

            ' With a Nothing encoding, the writer uses UTF-8.
            objWriter = New XmlTextWriter(m_strConfigFileName, Nothing)
            objWriter.Formatting = Formatting.Indented
            m_xmlDocument.Save(objWriter)

        Catch ex As UnauthorizedAccessException
        Catch ex As Exception
            MsgBox("Fehler in Config: " + ex.ToString)
        Finally
            ' The writer is closed even if Save failed, which releases the file.
            If Not objWriter Is Nothing Then objWriter.Close()
        End Try

    End Sub

    Public Function GetOption(ByVal sOption As String, ByVal blnDefault As Boolean) As Boolean

        GetOption = CBool(GetOption(sOption, CStr(blnDefault)))

    End Function

    Public Function GetOption(ByVal sOption As String, ByVal dblDefault As Double) As Double

        ' CStr and CDbl both use the current culture, so a value written as "1,5" under a German
        ' culture is read back as 1.5.
        GetOption = CDbl(GetOption(sOption, CStr(dblDefault)))

    End Function

    Public Function GetOption(ByVal sOption As String, ByVal intDefault As Integer) As Integer

        GetOption = CInt(GetOption(sOption, CStr(intDefault)))

    End Function


    Public Function GetOption(ByVal sOption As String) As String
        GetOption = GetOption(sOption, "")

    End Function


    Public Function GetOption(ByVal sOption As String, ByVal sDefault As String) As String
        Dim result As String = ""

        Try

            Dim n As XmlNode = getNode(sOption)

            ' A new element created by getNode has empty text, so GetOption("Window/Width", 800)
            ' on an empty document creates Window/Width and stores "800" in it.
            If n.InnerText = "" Then
                result = sDefault
                SetOption(sOption, result)
            Else
                result = n.InnerText
            End If

            GetOption = result

        Catch ex As Exception
            MsgBox("Fehler in Config: " + ex.ToString)
        End Try
    End Function


    Public Sub SetOption(ByVal sOption As String, ByVal blnValue As Boolean)
        SetOption(sOption, CStr(blnValue))
    End Sub

    Public Sub SetOption(ByVal sOption As String, ByVal iValue As Integer)
        SetOption(sOption, CStr(iValue))
    End Sub

    Public Sub SetOption(ByVal sOption As String, ByVal dblValue As Double)
        SetOption(sOption, CStr(dblValue))
    End Sub


    Public Function isEmpty() As Boolean
        Return (m_xmlDocument.FirstChild Is Nothing)
    End Function

    Private Function getNode(ByVal sOption As String) As XmlNode
        Try
            ' The split stops at five parts, so in "a/b/c/d/e/f" the last part keeps "e/f".
            Dim options() As String = sOption.Split("/".ToCharArray, 5)
            Dim i As Integer
            If m_xmlDocument.DocumentElement Is Nothing Then
                ' An empty document gets its root element before the path is walked.
                m_xmlDocument.LoadXml("<SELTETECConfig/>")
            End If
            Dim root As XmlNode = m_xmlDocument.DocumentElement
            Dim n As XmlNode
            Dim s As String
            For i = 0 To options.Length - 1
                s = options(i)
                ' Each part is evaluated as an XPath relative to the current node, so the first
                ' child that matches is reused.
                n = root.SelectSingleNode(s)
                If n Is Nothing Then
                    Dim elem As XmlElement = m_xmlDocument.CreateElement(s)
                    n = root.AppendChild(elem)
                End If
                root = n
            Next
            getNode = root
        Catch ex As Exception
            MsgBox("Fehler in Config: " + ex.ToString)
        End Try
    End Function

    Public Sub SetOption(ByVal sOption As String, ByVal sValue As String)
        Try
            Dim n As XmlNode = getNode(sOption)
            n.InnerText = sValue
        Catch ex As Exception
            MsgBox("Fehler in Config: " + ex.ToString)
        End Try
    End Sub

    Public Sub New(ByVal strConfigFileName As String)

        Try
            m_strConfigFileName = strConfigFileName
            m_xmlDocument = New XmlDocument
            ' Setting the resolver to Nothing stops the document from fetching external DTDs or
            ' entities.
            m_xmlDocument.XmlResolver = Nothing

            If (File.Exists(m_strConfigFileName)) Then
                m_xmlDocument.Load(m_strConfigFileName)
            End If

            If Not m_xmlDocument.DocumentElement Is Nothing Then

                If m_xmlDocument.DocumentElement.Name = "Config" Then
                    ' The converted values are copied into a new, empty document.
                    m_xmlDocument = New XmlDocument

                    Dim objReadDataSet As New DataSet("Config")

                    objReadDataSet.ReadXml(m_strConfigFileName)
                    Dim objRow As DataRow

                    If Not objReadDataSet.Tables.Item("configValues") Is Nothing Then
                        For Each objRow In objReadDataSet.Tables.Item("configValues").Rows
                            ' Each configValues row supplies a name and value pair, and SetOption
                            ' turns it into an element path.
                            SetOption(CStr(objRow.Item("optionName")), CStr(objRow.Item("optionValue")))
                        Next
                    End If

                    ' The file is deleted and then stored again, which replaces the DataSet format
                    ' with the element format.
                    File.Delete(m_strConfigFileName)
                    Store()
                End If
            End If

            ' g_Config is set only if nothing above it threw an exception.
            g_Config = Me

        Catch ex As Exception
            MsgBox("Fehler in Config: " + ex.ToString)
        End Try

    End Sub

End Class
