''' <summary>
''' Holds a text Bezeichnung together with an integer ID, both set by the constructor and writable
''' afterwards.
''' </summary>
Public Class clsItemdata
    Private m_strBezeichnung As String
    Private m_intID As Int32

    Public Property ID() As Int32
        Get
            Return m_intID
        End Get
        Set(ByVal Value As Int32)
            m_intID = Value
        End Set
    End Property

    Public Property Bezeichnung() As String
        Get
            Return m_strBezeichnung
        End Get
        Set(ByVal Value As String)
            m_strBezeichnung = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigns through the properties, so any setter logic also applies here.
    ''' </summary>
    Public Sub New(ByVal sBezeichnung As String, ByVal iID As Int32)
        Bezeichnung = sBezeichnung
        ID = iID
    End Sub

End Class
