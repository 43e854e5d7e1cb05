' Stand-in for the SoftwareFX ChartFX Lite chart control: a plain control that draws each Value
' column of the bound DataTable as a line over its rows, labels the x axis from the Label column and
' shows a legend of the drawn columns while SerLegBox is set.
Imports System.Drawing
Imports System.Windows.Forms

Public Enum Gallery
    Lines = 1
End Enum

Public Enum ClearDataFlag
    Values = 1
End Enum

''' <summary>
''' Role of a column of the data source; any other value leaves the column out.
''' </summary>
Public Enum DataType
    Value = 1
    Label = 2
End Enum

Public Class Axis
    Private m_Chart As Chart

    Friend Sub New(ByVal objChart As Chart)
        m_Chart = objChart
    End Sub

    ''' <summary>
    ''' The scale always follows the data; this redraws the chart with it.
    ''' </summary>
    Public Sub AdjustScale()
        m_Chart.Invalidate()
    End Sub
End Class

Public Class Chart
    Inherits Control

    Private m_dtData As DataTable
    Private m_blnLegend As Boolean
    Private ReadOnly m_htTypes As New Hashtable
    Private ReadOnly m_AxisX As Axis
    Private Shared ReadOnly s_Colors() As Color = {Color.Blue, Color.Red, Color.Green, Color.Orange, Color.Purple, Color.Brown, Color.Teal, Color.Magenta}

    ''' <summary>
    ''' Nothing reads this field, so the stub always draws lines whatever it holds, whereas ChartFX
    ''' draws the chart type that Gallery selects.
    ''' </summary>
    Public Gallery As Gallery = Gallery.Lines

    Public Sub New()
        m_AxisX = New Axis(Me)
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
        BackColor = Color.White
    End Sub

    Public ReadOnly Property AxisX() As Axis
        Get
            Return m_AxisX
        End Get
    End Property

    Public Property SerLegBox() As Boolean
        Get
            Return m_blnLegend
        End Get
        Set(ByVal value As Boolean)
            m_blnLegend = value
            Invalidate()
        End Set
    End Property

    Public Property DataSource() As Object
        Get
            Return m_dtData
        End Get
        Set(ByVal value As Object)
            m_dtData = TryCast(value, DataTable)
            Invalidate()
        End Set
    End Property

    Public Property DataType(ByVal intColumn As Integer) As DataType
        Get
            Return CType(If(m_htTypes(intColumn), 0), DataType)
        End Get
        Set(ByVal value As DataType)
            m_htTypes(intColumn) = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Empties the chart until a data source is set again; the column roles stay.
    ''' </summary>
    Public Sub ClearData(ByVal enmFlag As ClearDataFlag)
        m_dtData = Nothing
        Invalidate()
    End Sub

    ''' <summary>
    ''' Indexes of the columns with the given role that the data source has.
    ''' </summary>
    Private Function ColumnsOf(ByVal enmType As DataType) As List(Of Integer)
        Dim lst As New List(Of Integer)
        If m_dtData Is Nothing Then Return lst
        For intColumn As Integer = 0 To m_dtData.Columns.Count - 1
            If DataType(intColumn) = enmType Then lst.Add(intColumn)
        Next
        Return lst
    End Function

    Private Shared Function ToDouble(ByVal value As Object) As Double
        If value Is Nothing OrElse IsDBNull(value) Then Return Double.NaN
        Return Convert.ToDouble(value)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim lstValues As List(Of Integer) = ColumnsOf(Lite.DataType.Value)
        If m_dtData Is Nothing OrElse m_dtData.Rows.Count = 0 OrElse lstValues.Count = 0 Then Return
        Dim g As Graphics = e.Graphics

        Dim dblMin As Double = Double.MaxValue, dblMax As Double = Double.MinValue
        For Each row As DataRow In m_dtData.Rows
            For Each intColumn As Integer In lstValues
                Dim dbl As Double = ToDouble(row(intColumn))
                If Not Double.IsNaN(dbl) Then dblMin = Math.Min(dblMin, dbl) : dblMax = Math.Max(dblMax, dbl)
            Next
        Next
        If dblMin > dblMax Then dblMin = 0 : dblMax = 1
        If dblMax = dblMin Then dblMax = dblMin + 1

        Dim intLegendWidth As Integer = If(m_blnLegend, 160, 0)
        Dim rcPlot As New Rectangle(60, 10, Math.Max(10, Width - 80 - intLegendWidth), Math.Max(10, Height - 50))
        g.DrawRectangle(Pens.Black, rcPlot)
        g.DrawString(dblMax.ToString("0.##"), Font, Brushes.Black, 2, rcPlot.Top)
        g.DrawString(dblMin.ToString("0.##"), Font, Brushes.Black, 2, rcPlot.Bottom - Font.Height)

        Dim intRows As Integer = m_dtData.Rows.Count
        Dim fnX As Func(Of Integer, Single) = Function(i) rcPlot.Left + If(intRows = 1, rcPlot.Width \ 2, CSng(i * rcPlot.Width / (intRows - 1)))
        Dim lstLabels As List(Of Integer) = ColumnsOf(Lite.DataType.Label)
        If lstLabels.Count > 0 Then
            Dim intStep As Integer = Math.Max(1, CInt(Math.Ceiling(intRows * 120 / rcPlot.Width)))
            For i As Integer = 0 To intRows - 1 Step intStep
                g.DrawString(CStr(m_dtData.Rows(i)(lstLabels(0))), Font, Brushes.Black, fnX(i), rcPlot.Bottom + 4)
            Next
        End If

        For intSeries As Integer = 0 To lstValues.Count - 1
            Dim pen As New Pen(s_Colors(intSeries Mod s_Colors.Length), 2)
            Dim lstPoints As New List(Of PointF)
            For i As Integer = 0 To intRows - 1
                Dim dbl As Double = ToDouble(m_dtData.Rows(i)(lstValues(intSeries)))
                If Not Double.IsNaN(dbl) Then lstPoints.Add(New PointF(fnX(i), CSng(rcPlot.Bottom - (dbl - dblMin) / (dblMax - dblMin) * rcPlot.Height)))
            Next
            If lstPoints.Count > 1 Then g.DrawLines(pen, lstPoints.ToArray())
            If lstPoints.Count = 1 Then g.FillEllipse(pen.Brush, lstPoints(0).X - 3, lstPoints(0).Y - 3, 6, 6)
            If m_blnLegend Then
                Dim intY As Integer = rcPlot.Top + intSeries * (Font.Height + 4)
                g.DrawLine(pen, rcPlot.Right + 10, intY + Font.Height \ 2, rcPlot.Right + 30, intY + Font.Height \ 2)
                g.DrawString(m_dtData.Columns(lstValues(intSeries)).ColumnName, Font, Brushes.Black, rcPlot.Right + 34, intY)
            End If
            pen.Dispose()
        Next
    End Sub

End Class
