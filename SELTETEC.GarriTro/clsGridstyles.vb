' Wraps the column styles of the RustemSoft DataGridColumns library, and a DataColumn, in small
' subclasses whose constructors set mapping name, header text, read-only flag, width and alignment
' in one call. This lets a grid layout be declared with one line per column. Every column style
' except the check column shows an empty cell for null values, while the check column shows
' "false". The button and combo box wrappers turn the base events into simpler events for the form
' that hosts the grid. Creating a clsGridstyles instance activates the library's licence, and any
' failure goes to the global error handler.
Option Explicit

Imports RustemSoft.DataGridColumns
Imports RustemSoft

''' <summary>
''' Only the constructor does work here; the nested classes can be used without an instance, so the
''' licence activation runs only when some code calls New on this class.
''' </summary>
Public Class clsGridstyles

    Public Sub New()

        Try

            ' Activation registers a licensee and company name with the column library; exceptions
            ' are not rethrown, so construction always completes.
            Dim objAct As New ActivateAssembly
            objAct.LicenseeName = "Erika Muster"
            objAct.CompanyName = "Musterfirma AG"
            objAct.Activate()

        Catch ex As Exception

            g_Errorhandler.ErrorHandler(ex)

        End Try
        
    End Sub


    Public Class myDataGridButtonColumn
        Inherits DataGridButtonColumn

        ''' <summary>
        ''' Carries only the cell value of the clicked row; the sender and mapping name of the base
        ''' Click event are dropped.
        ''' </summary>
        Public Event Clicked(ByVal sColumnValue As String)

        Public Sub New(ByVal strMappingName As String, ByVal strHeaderText As String, Optional ByVal blnReadOnly As Boolean = False, Optional ByVal intWidth As Int32 = 100, Optional ByVal almAlign As HorizontalAlignment = HorizontalAlignment.Left)
            MyBase.New()
            Me.MappingName = strMappingName
            Me.HeaderText = strHeaderText
            Me.ReadOnly = blnReadOnly
            Me.NullText = ""
            Me.Width = intWidth
            Me.Alignment = almAlign
        End Sub

        ''' <summary>
        ''' Forwards the base Click event, so a Clicked handler cannot tell which column fired
        ''' unless it is attached to one column only.
        ''' </summary>
        Private Sub myDataGridButtonColumn_Click(ByVal sender As DataGridButtonColumn, ByVal ColumnMappingName As String, ByVal ColumnValueAtRow As String) Handles MyBase.Click
            RaiseEvent Clicked(ColumnValueAtRow)
        End Sub

    End Class

    Public Class myDataGridXPButtonColumn
        Inherits DataGridXPButtonColumn

        Public Event Clicked(ByVal sColumnValue As String)

        Public Sub New(ByVal strMappingName As String, ByVal strHeaderText As String, Optional ByVal blnReadOnly As Boolean = False, Optional ByVal intWidth As Int32 = 100, Optional ByVal almAlign As HorizontalAlignment = HorizontalAlignment.Left)
            MyBase.New()
            Me.MappingName = strMappingName
            Me.HeaderText = strHeaderText
            Me.ReadOnly = blnReadOnly
            Me.NullText = ""
            Me.Width = intWidth
            Me.Alignment = almAlign
        End Sub

        ''' <summary>
        ''' Same forwarding as the plain button column: only ColumnValueAtRow reaches Clicked
        ''' subscribers.
        ''' </summary>
        Private Sub myDataGridXPButtonColumn_Click(ByVal sender As DataGridXPButtonColumn, ByVal ColumnMappingName As String, ByVal ColumnValueAtRow As String) Handles MyBase.Click
            RaiseEvent Clicked(ColumnValueAtRow)
        End Sub

    End Class

    Public Class myDataColumn
        Inherits DataColumn

        ''' <summary>
        ''' Konstruktor einer DataColumn für typisierte Datasets
        ''' </summary>
        ''' <param name="strColumnName">Name der Spalte</param>
        ''' <param name="strDatatype">Datentyp (muss vollqualifizierter Name des Typs sein) </param>
        ''' <param name="blnAllowNull">lässt Nullwerte zu</param>
        ''' <param name="objDefaultValue">Defaultwert</param>
        Public Sub New(ByVal strColumnName As String, ByVal strDatatype As String, ByVal blnAllowNull As Boolean, ByVal objDefaultValue As Object)
            MyBase.New()
            Me.ColumnName = strColumnName
            ' Type.GetType resolves names such as System.Int32 or System.String from the core
            ' library; a type from another assembly needs its assembly-qualified name, otherwise
            ' GetType returns Nothing.
            Me.DataType = System.Type.GetType(strDatatype)
            Me.AllowDBNull = blnAllowNull
            ' DataColumn converts DefaultValue to the current DataType, so this assignment has to
            ' stay after the DataType assignment.
            Me.DefaultValue = objDefaultValue
        End Sub

    End Class

    Public Class myDataGridTextBoxColumn
        Inherits DataGridTextBoxColumn

        Public Sub New(ByVal strMappingName As String, ByVal strHeaderText As String, Optional ByVal blnReadOnly As Boolean = False, Optional ByVal intWidth As Int32 = 100, Optional ByVal strFormat As String = "", Optional ByVal almAlign As HorizontalAlignment = HorizontalAlignment.Left)
            MyBase.New()
            Me.MappingName = strMappingName
            Me.HeaderText = strHeaderText
            Me.ReadOnly = blnReadOnly
            Me.NullText = ""
            Me.Width = intWidth
            ' An empty format keeps the default text form; a value such as "N2" would show 1234.5
            ' as 1,234.50 under an English culture.
            Me.Format = strFormat
            Me.Alignment = almAlign
        End Sub

    End Class

    Public Class myDataGridLabelColumn
        Inherits DataGridLabelColumn

        Public Sub New(ByVal strMappingName As String, ByVal strHeaderText As String, Optional ByVal blnReadOnly As Boolean = False, Optional ByVal intWidth As Int32 = 100, Optional ByVal almAlign As HorizontalAlignment = HorizontalAlignment.Left, Optional ByVal strColorname As String = "")
            ' Colorname kann als lowercase-String aus der KnownColor-Enumeration stammen

            MyBase.New()

            ' r keeps its default empty colour when no name is given, but it is only read inside
            ' the matching If below.
            Dim r As Color
            ' Passing Nothing for strColorname throws here, since only the empty-string default is
            ' handled.
            If strColorname.Length > 0 Then
                r = Color.FromName(strColorname)
            End If

            Me.MappingName = strMappingName
            Me.HeaderText = strHeaderText
            Me.ReadOnly = blnReadOnly
            Me.NullText = ""
            Me.Width = intWidth
            Me.Alignment = almAlign

            If strColorname.Length > 0 Then
                ' BackColor is set only for a non-empty name, so columns without a colour keep the
                ' grid's default background.
                Me.BackColor = r
            End If

        End Sub
    End Class

    Public Class myDataGridCheckColumn
        Inherits DataGridCheckColumn

        Public Sub New(ByVal strMappingName As String, ByVal strHeaderText As String, Optional ByVal blnReadOnly As Boolean = False, Optional ByVal intWidth As Int32 = 100, Optional ByVal almAlign As HorizontalAlignment = HorizontalAlignment.Left)
            MyBase.New()
            Me.MappingName = strMappingName
            Me.HeaderText = strHeaderText
            Me.ReadOnly = blnReadOnly
            ' Null cells show the text "false" instead of an empty string, unlike every other
            ' column style in this class.
            Me.NullText = "false"
            Me.Width = intWidth
            Me.Alignment = almAlign
        End Sub

    End Class

    Public Class myDataGridBoolColumn
        Inherits DataGridBoolColumn

        Public Sub New(ByVal strMappingName As String, ByVal strHeaderText As String, Optional ByVal blnReadOnly As Boolean = False, Optional ByVal intWidth As Int32 = 100, Optional ByVal almAlign As HorizontalAlignment = HorizontalAlignment.Left)
            MyBase.New()
            Me.MappingName = strMappingName
            Me.HeaderText = strHeaderText
            Me.ReadOnly = blnReadOnly
            Me.NullText = ""
            Me.Width = intWidth
            Me.Alignment = almAlign
        End Sub

    End Class

    Public Class myDataGridComboBoxColumn
        Inherits DataGridComboBoxColumn

        Public Event SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs)

        ''' <summary>
        ''' Handles needs the base ComboBox member to be declared WithEvents; sender and arguments
        ''' are passed on unchanged.
        ''' </summary>
        Private Sub comboSelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox.SelectionChangeCommitted
            RaiseEvent SelectionChangeCommitted(sender, e)
        End Sub

    End Class

    Public Class myDataGridDateTimePicker
        Inherits DataGridDateTimePicker

        Public Sub New(ByVal strMappingName As String, ByVal strHeaderText As String, Optional ByVal blnReadOnly As Boolean = False, Optional ByVal intWidth As Int32 = 100)
            MyBase.New()
            Me.MappingName = strMappingName
            Me.HeaderText = strHeaderText
            Me.ReadOnly = blnReadOnly
            Me.NullText = ""
            Me.Width = intWidth
            ' The custom format shows a two-digit day, a two-digit month and a four-digit year,
            ' separated by dots.
            Me.picker.Format = DateTimePickerFormat.Custom
            Me.picker.CustomFormat = "dd.MM.yyyy"
        End Sub

    End Class

    Public Class myDataGridNumericUpDownColumn
        Inherits DataGridNumericUpDownColumn

        Public Sub New(ByVal strMappingName As String, ByVal strHeaderText As String, Optional ByVal blnReadOnly As Boolean = False, Optional ByVal intWidth As Int32 = 100, Optional ByVal intMinimum As Int32 = 0, Optional ByVal intMaximum As Int32 = 99, Optional ByVal intDecimalPlaces As Int32 = 0)
            MyBase.New()
            Me.MappingName = strMappingName
            Me.HeaderText = strHeaderText
            Me.ReadOnly = blnReadOnly
            Me.NullText = ""
            Me.Width = intWidth
            ' Maximum is assigned before Minimum; with the defaults the range is 0 to 99 and no
            ' decimal places are shown.
            Me.NumericUpDown.Maximum = intMaximum
            Me.NumericUpDown.Minimum = intMinimum
            Me.NumericUpDown.DecimalPlaces = intDecimalPlaces
        End Sub

    End Class

End Class
