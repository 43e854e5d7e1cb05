''' <summary>
''' Describes one data column: its index, heading, column name, a type name, a differential flag, a
''' source index (default 0) and a scaling factor (default 1), all fixed at construction and exposed
''' read-only. Visible is the exception: it is not kept in the object but is read from and written
''' to g_Config under the key "Parameter/" followed by DBSpalte, defaulting to False, so instances
''' with the same column name share one visibility setting and it persists with the configuration.
''' Typ resolves the stored type name on every read through Type.GetType, which yields Nothing when
''' the name cannot be resolved.
''' </summary>
Public Class clsDBSpalte
    Private m_intIndex As Integer
    Private m_strÜberschrift As String
    Private m_blnDifferentiell As Boolean
    Private m_strDBSpalte As String
    Private m_strTyp As String
    Private m_dblSkalierung As Double
    Private m_intIndexQuelle As Integer = 0

    Public ReadOnly Property IndexQuelle() As Integer
        Get
            Return m_intIndexQuelle
        End Get
    End Property

    Public ReadOnly Property Index() As Integer
        Get
            Return m_intIndex
        End Get
    End Property

    Public ReadOnly Property Skalierung() As Double
        Get
            Return m_dblSkalierung
        End Get
    End Property


    Public Property Visible() As Boolean
        Get
            Return g_Config.GetOption("Parameter/" & DBSpalte, False)
        End Get
        Set(ByVal Value As Boolean)
            g_Config.SetOption("Parameter/" & DBSpalte, Value)
        End Set
    End Property

    Public ReadOnly Property Differentiell() As Boolean
        Get
            Return m_blnDifferentiell
        End Get

    End Property

    Public ReadOnly Property Überschrift() As String
        Get
            Return m_strÜberschrift
        End Get
    End Property

    Public ReadOnly Property Typ() As Type
        Get
            Return Type.GetType(m_strTyp)
        End Get
    End Property

    Public ReadOnly Property DBSpalte() As String
        Get
            Return m_strDBSpalte
        End Get
    End Property

    ''' <summary>
    ''' Konstruktor der Klasse clsDBSpalte
    ''' </summary>
    Public Sub New(ByVal intIndex As Integer, ByVal strÜberschrift As String, ByVal strDBSpalte As String, ByVal strTyp As String, ByVal blnDifferentiell As Boolean, Optional ByVal intIndexQuelle As Integer = 0, Optional ByVal dblSkalierung As Double = 1)
        m_intIndex = intIndex
        m_strÜberschrift = strÜberschrift
        m_strDBSpalte = strDBSpalte
        m_strTyp = strTyp
        m_blnDifferentiell = blnDifferentiell
        m_intIndexQuelle = intIndexQuelle
        m_dblSkalierung = dblSkalierung

    End Sub

End Class
