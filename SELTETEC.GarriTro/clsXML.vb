''' <summary>
''' Base for objects that write themselves to XML and read themselves back. XML_CreateNode makes an
''' element named by XML_NodeName, either as the root of a new document or as a child of a given
''' parent, and hands it to the overridable XML_SaveNodes to fill. XML_Save writes that element's
''' document to a file, and the XML property returns its markup. XML_Load reads a file and passes
''' its root element to the overridable XML_LoadNode, while the protected helpers add attributes and
''' child text elements or read child text back.
''' </summary>
Public MustInherit Class clsXML
    Private m_strNodeName As String
    Public Overridable Property ID() As Integer
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)


        End Set
    End Property
    Protected ReadOnly Property XML() As String
        Get
            Return Me.XML_CreateNode().OuterXml

        End Get
    End Property

    Public Property XML_NodeName() As String
        Get
            Return m_strNodeName
        End Get
        Set(ByVal Value As String)
            m_strNodeName = Value
        End Set
    End Property
    Public Overridable Sub XML_LoadNode(ByVal node As System.Xml.XmlElement)

    End Sub
   Protected Overridable Sub XML_SaveNodes(ByRef xmlDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

   End Sub

   Public Sub XML_Load(ByVal strFile As String)
      Dim objxml As New System.Xml.XmlDocument
      ' With no resolver set, external resources referenced by the file are not fetched while it
      ' loads.
      objxml.XmlResolver = Nothing
        Try
            objxml.Load(strFile)
            XML_LoadNode(objxml.DocumentElement)
        Catch ex As System.IO.FileNotFoundException
            MsgBox("Kann Datei " & strFile & " nicht finden!!!")
        Catch ex As Exception

            g_ErrorHandler.ErrorHandler(ex)
        End Try
   End Sub
   Public Sub XML_Save(ByVal strFile As String)
      Dim sw As New System.Xml.XmlTextWriter(strFile, Nothing)

      Try
         sw.Formatting = System.Xml.Formatting.Indented
                Me.XML_CreateNode().OwnerDocument.Save(sw)
                sw.Close()
      Catch ex As Exception
         g_ErrorHandler.ErrorHandler(ex)

      End Try
   End Sub
    Protected Sub XML_NodeAppendAttribute(ByVal xmlDoc As System.Xml.XmlDocument, ByVal node As System.Xml.XmlElement, ByVal strName As String, ByVal strValue As String)
        Try
            Dim attr As System.Xml.XmlAttribute
            attr = xmlDoc.CreateAttribute(strName)
            attr.Value = strValue
            ' SetNamedItem replaces any attribute of the same name, so calling this twice with one
            ' name leaves a single attribute holding the later value.
            attr = CType(node.Attributes.SetNamedItem(attr), System.Xml.XmlAttribute)
            attr.Value = strValue
        Catch ex As Exception
            g_ErrorHandler.ErrorHandler(ex)
        End Try
    End Sub
    Protected Sub XML_NodeAppendChildElement(ByVal xmlDoc As System.Xml.XmlDocument, ByVal node As System.Xml.XmlElement, ByVal strName As String, ByVal strValue As String)
        Try
            Dim xmlEl As System.Xml.XmlElement = xmlDoc.CreateElement(strName)
            Dim xmlText As System.Xml.XmlText = xmlDoc.CreateTextNode(strValue)
            node.AppendChild(xmlEl)
            ' The element just appended is the last child, so the text lands inside it, giving for
            ' instance <Name>value</Name>.
            node.LastChild.AppendChild(xmlText)
        Catch ex As Exception
            g_ErrorHandler.ErrorHandler(ex)
        End Try
    End Sub
    Protected Function XML_GetNodeText(ByVal parent As System.Xml.XmlElement, ByVal strChildName As String, Optional ByVal blnIstZahl As Boolean = False) As String
        Dim xmlChild As System.Xml.XmlNode
        Try


            ' The child name is used as an XPath relative to the parent. A missing child yields
            ' "0" for numeric fields and an empty string otherwise, and an error yields Nothing.
            xmlChild = parent.SelectSingleNode(strChildName)
            If xmlChild Is Nothing Then
                If blnIstZahl Then Return "0" Else Return ""
            End If

            Return xmlChild.InnerText
        Catch ex As Exception
            g_ErrorHandler.ErrorHandler(ex)

            Return Nothing

        End Try
    End Function

    Public Overridable Function XML_CreateNode(Optional ByRef Parent As System.Xml.XmlElement = Nothing) As System.Xml.XmlElement
        Try


            Dim xmlRoot As System.Xml.XmlElement
            Dim xmlDoc As System.Xml.XmlDocument

            If Parent Is Nothing Then
                xmlDoc = New System.Xml.XmlDocument
                ' XML_NodeName must be set before this call, since it becomes the tag of the new
                ' root element.
                xmlDoc.LoadXml("<" & XML_NodeName & "/>")
                xmlRoot = xmlDoc.DocumentElement
            Else
                xmlDoc = Parent.OwnerDocument
                xmlRoot = xmlDoc.CreateElement(XML_NodeName)
                Parent.AppendChild(xmlRoot)
            End If

            XML_SaveNodes(xmlDoc, xmlRoot)

            Return xmlRoot

        Catch ex As Exception
            g_ErrorHandler.ErrorHandler(ex)
            Return Nothing
        End Try
    End Function
    Public Sub New()
        ' Makes sure the shared error handler exists before any method of a derived object reports
        ' to it.
        If g_Errorhandler Is Nothing Then g_Errorhandler = New clsErrorHandler(1)
        ID = 0
    End Sub
End Class
