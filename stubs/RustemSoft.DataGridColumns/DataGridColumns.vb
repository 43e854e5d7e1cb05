' Stand-in for the RustemSoft DataGridColumns library: plain DataGrid column styles with the members
' that SELTETEC.GarriTro uses, and the library's licence activation, which here always refuses.
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Licence activation of the library. This stand-in holds no licence: Activate always refuses.
''' </summary>
Public Class ActivateAssembly
    Public LicenseeName As String
    Public CompanyName As String

    Public Function Activate() As Boolean
        Return False
    End Function
End Class

Namespace DataGridColumns

    ''' <summary>
    ''' Paints each cell as text on the column's BackColor. While a cell is edited, the column's
    ''' control sits over it; Commit writes the control's value back to the row.
    ''' </summary>
    Public MustInherit Class DataGridHostedColumn
        Inherits DataGridColumnStyle

        Private m_intEditRow As Integer = -1
        Public BackColor As Color = Color.Empty

        Protected MustOverride ReadOnly Property EditControl() As Control
        Protected MustOverride Property ControlValue() As Object

        Protected Overridable Function FormatValue(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return NullText
            Return CStr(value)
        End Function

        Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal blnReadOnly As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
            If blnReadOnly OrElse Me.ReadOnly OrElse EditControl Is Nothing Then Return
            If EditControl.Parent Is Nothing Then DataGridTableStyle.DataGrid.Controls.Add(EditControl)
            ControlValue = GetColumnValueAtRow(source, rowNum)
            EditControl.Bounds = bounds
            EditControl.Visible = True
            m_intEditRow = rowNum
        End Sub

        Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
            If m_intEditRow = rowNum Then SetColumnValueAtRow(dataSource, rowNum, ControlValue)
            Abort(rowNum)
            Return True
        End Function

        Protected Overrides Sub Abort(ByVal rowNum As Integer)
            If EditControl IsNot Nothing Then EditControl.Visible = False
            m_intEditRow = -1
        End Sub

        Protected Overrides Function GetMinimumHeight() As Integer
            Return 18
        End Function

        Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal value As Object) As Integer
            Return 18
        End Function

        Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal value As Object) As Size
            Return New Size(Width, 18)
        End Function

        Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer)
            Paint(g, bounds, source, rowNum, False)
        End Sub

        Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal alignToRight As Boolean)
            Paint(g, bounds, source, rowNum, SystemBrushes.Window, SystemBrushes.WindowText, alignToRight)
        End Sub

        Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
            If Not BackColor.IsEmpty Then backBrush = New SolidBrush(BackColor)
            g.FillRectangle(backBrush, bounds)
            PaintValue(g, bounds, GetColumnValueAtRow(source, rowNum), foreBrush)
        End Sub

        Protected Overridable Sub PaintValue(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal value As Object, ByVal foreBrush As Brush)
            Dim fmt As New StringFormat With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
            If Alignment = HorizontalAlignment.Right Then fmt.Alignment = StringAlignment.Far
            If Alignment = HorizontalAlignment.Center Then fmt.Alignment = StringAlignment.Center
            g.DrawString(FormatValue(value), DataGridTableStyle.DataGrid.Font, foreBrush, bounds, fmt)
        End Sub

    End Class

    ''' <summary>
    ''' Shows its cells as labels on BackColor; they are not edited.
    ''' </summary>
    Public Class DataGridLabelColumn
        Inherits DataGridHostedColumn

        Protected Overrides ReadOnly Property EditControl() As Control
            Get
                Return Nothing
            End Get
        End Property

        Protected Overrides Property ControlValue() As Object
            Get
                Return Nothing
            End Get
            Set(ByVal value As Object)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Shows its cells as buttons; a left click on a cell of this column raises OnCellClick once,
    ''' with that cell's text, whichever cell is current.
    ''' </summary>
    Public MustInherit Class DataGridCellButtonColumn
        Inherits DataGridLabelColumn

        Private m_Grid As DataGrid

        Protected MustOverride Sub OnCellClick(ByVal strValue As String)

        Protected Overrides Sub SetDataGridInColumn(ByVal value As DataGrid)
            If m_Grid IsNot Nothing Then RemoveHandler m_Grid.MouseUp, AddressOf GridMouseUp
            m_Grid = value
            If m_Grid IsNot Nothing Then AddHandler m_Grid.MouseUp, AddressOf GridMouseUp
        End Sub

        Private Sub GridMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            Dim hit As DataGrid.HitTestInfo = m_Grid.HitTest(e.X, e.Y)
            If e.Button = MouseButtons.Left AndAlso hit.Type = DataGrid.HitTestType.Cell AndAlso hit.Column = DataGridTableStyle.GridColumnStyles.IndexOf(Me) Then
                OnCellClick(FormatValue(m_Grid(hit.Row, hit.Column)))
            End If
        End Sub

        Protected Overrides Sub PaintValue(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal value As Object, ByVal foreBrush As Brush)
            ControlPaint.DrawButton(g, bounds, If(FlatButton, ButtonState.Flat, ButtonState.Normal))
            MyBase.PaintValue(g, bounds, value, foreBrush)
        End Sub

        Protected Overridable ReadOnly Property FlatButton() As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    Public Class DataGridButtonColumn
        Inherits DataGridCellButtonColumn

        Public Event Click(ByVal sender As DataGridButtonColumn, ByVal ColumnMappingName As String, ByVal ColumnValueAtRow As String)

        Protected Overrides Sub OnCellClick(ByVal strValue As String)
            RaiseEvent Click(Me, MappingName, strValue)
        End Sub
    End Class

    ''' <summary>
    ''' The flat, XP-style button column.
    ''' </summary>
    Public Class DataGridXPButtonColumn
        Inherits DataGridCellButtonColumn

        Public Event Click(ByVal sender As DataGridXPButtonColumn, ByVal ColumnMappingName As String, ByVal ColumnValueAtRow As String)

        Protected Overrides Sub OnCellClick(ByVal strValue As String)
            RaiseEvent Click(Me, MappingName, strValue)
        End Sub

        Protected Overrides ReadOnly Property FlatButton() As Boolean
            Get
                Return True
            End Get
        End Property
    End Class

    Public Class DataGridCheckColumn
        Inherits DataGridHostedColumn

        Private m_CheckBox As New CheckBox With {.Visible = False, .CheckAlign = ContentAlignment.MiddleCenter}

        Protected Overrides ReadOnly Property EditControl() As Control
            Get
                Return m_CheckBox
            End Get
        End Property

        Protected Overrides Property ControlValue() As Object
            Get
                Return m_CheckBox.Checked
            End Get
            Set(ByVal value As Object)
                m_CheckBox.Checked = IsChecked(value)
            End Set
        End Property

        Protected Overrides Sub PaintValue(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal value As Object, ByVal foreBrush As Brush)
            Dim intSize As Integer = Math.Min(13, bounds.Height)
            ControlPaint.DrawCheckBox(g, bounds.X + (bounds.Width - intSize) \ 2, bounds.Y + (bounds.Height - intSize) \ 2, intSize, intSize, If(IsChecked(value), ButtonState.Checked, ButtonState.Normal))
        End Sub

        Private Shared Function IsChecked(ByVal value As Object) As Boolean
            Return Not (value Is Nothing OrElse IsDBNull(value)) AndAlso CBool(value)
        End Function
    End Class

    ''' <summary>
    ''' Edits through ComboBox; the chosen item's text, or its ValueMember value, is stored.
    ''' </summary>
    Public Class DataGridComboBoxColumn
        Inherits DataGridHostedColumn

        Public WithEvents ComboBox As New ComboBox With {.Visible = False, .DropDownStyle = ComboBoxStyle.DropDownList}

        Protected Overrides ReadOnly Property EditControl() As Control
            Get
                Return ComboBox
            End Get
        End Property

        Protected Overrides Property ControlValue() As Object
            Get
                If ComboBox.ValueMember <> "" AndAlso ComboBox.SelectedValue IsNot Nothing Then Return ComboBox.SelectedValue
                Return ComboBox.Text
            End Get
            Set(ByVal value As Object)
                ComboBox.SelectedIndex = ComboBox.FindStringExact(FormatValue(value))
                If ComboBox.ValueMember <> "" AndAlso Not (value Is Nothing OrElse IsDBNull(value)) Then ComboBox.SelectedValue = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Edits through picker and shows its cells in the picker's format.
    ''' </summary>
    Public Class DataGridDateTimePicker
        Inherits DataGridHostedColumn

        Public picker As New DateTimePicker With {.Visible = False}

        Protected Overrides ReadOnly Property EditControl() As Control
            Get
                Return picker
            End Get
        End Property

        Protected Overrides Property ControlValue() As Object
            Get
                Return picker.Value
            End Get
            Set(ByVal value As Object)
                If Not (value Is Nothing OrElse IsDBNull(value)) Then picker.Value = CDate(value)
            End Set
        End Property

        Protected Overrides Function FormatValue(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return NullText
            Select Case picker.Format
                Case DateTimePickerFormat.Custom
                    Return CDate(value).ToString(picker.CustomFormat)
                Case DateTimePickerFormat.Long
                    Return CDate(value).ToLongDateString()
                Case DateTimePickerFormat.Time
                    Return CDate(value).ToLongTimeString()
                Case Else
                    Return CDate(value).ToShortDateString()
            End Select
        End Function
    End Class

    ''' <summary>
    ''' Edits through NumericUpDown; values are kept within its range.
    ''' </summary>
    Public Class DataGridNumericUpDownColumn
        Inherits DataGridHostedColumn

        Public NumericUpDown As New NumericUpDown With {.Visible = False}

        Protected Overrides ReadOnly Property EditControl() As Control
            Get
                Return NumericUpDown
            End Get
        End Property

        Protected Overrides Property ControlValue() As Object
            Get
                Return NumericUpDown.Value
            End Get
            Set(ByVal value As Object)
                Dim decValue As Decimal = If(value Is Nothing OrElse IsDBNull(value), NumericUpDown.Minimum, CDec(value))
                NumericUpDown.Value = Math.Min(NumericUpDown.Maximum, Math.Max(NumericUpDown.Minimum, decValue))
            End Set
        End Property
    End Class

End Namespace
