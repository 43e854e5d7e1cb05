' Extends a checked list box whose items are clsItemdata objects, matched by their Bezeichnung
' text. Checked items can be read out as a list or as a quoted, comma-separated string. The
' checked set can be saved to a named option in g_Config and restored from it: storeDefaults
' writes semicolon-joined names and loadDefaults splits them again. A third constructor takes over
' an existing CheckedListBox on a form, copying its settings and items and putting itself in that
' box's place in the parent.
Imports System.ComponentModel
Public Class SELTETECCheckedListBox

#Region "constructor"

#Region "code added by the wizard"
   ''' <summary>
   ''' Adding the box to the container lets the container dispose of it together with its other
   ''' components.
   ''' </summary>
   Public Sub New(ByVal Container As System.ComponentModel.IContainer)
      Me.New()

      'Required for Windows.Forms Class Composition Designer support
      Container.Add(Me)

   End Sub
#End Region

   Public Sub New()
    MyBase.New()

    'This call is required by the Windows.Forms Form Designer.
    InitializeComponent()

   End Sub
    ''' <summary>
    ''' Every checked item must be a clsItemdata or the cast fails; the error then goes to
    ''' g_ErrorHandler and the function returns Nothing.
    ''' </summary>
    Public Function getCheckedItems() As ArrayList
        Try
            Dim lst As New ArrayList
            For Each itm As clsItemdata In Me.CheckedItems
                lst.Add(itm)
            Next
            Return lst
        Catch ex As Exception
            g_ErrorHandler.ErrorHandler(ex)
        End Try
    End Function
    Public Function getCheckedItemsString() As String
        Try
            Dim sList As String = ""
            ' Each name is wrapped in single quotes with inner quotes doubled, so checked items A
            ' and O'Neil give 'A', 'O''Neil'; the last comma and space are cut off below, and no
            ' checked items give an empty string.
            For Each itm As clsItemdata In Me.CheckedItems
                sList &= "'" & Replace(itm.Bezeichnung, "'", "''") & "', "
            Next
            If sList.Length > 0 Then sList = sList.Substring(0, sList.Length - 2)
            Return sList

        Catch ex As Exception
            g_ErrorHandler.ErrorHandler(ex)
        End Try
    End Function
    Public Overridable Sub Fill()
    End Sub


#End Region

#Region "methods - check again into config"
    Public Sub checkNone()
        Try
            Dim i As Integer
            For i = 0 To Me.Items.Count - 1
                Me.SetItemChecked(i, False)
            Next
        Catch ex As Exception
            g_ErrorHandler.ErrorHandler(ex)
        End Try
    End Sub
   Public Sub checkAll()
        Try

            Dim i As Integer
            For i = 0 To Me.Items.Count - 1
                Me.SetItemChecked(i, True)
            Next
        Catch ex As Exception
            g_ErrorHandler.ErrorHandler(ex)
        End Try
   End Sub
   Public Sub loadDefaults(ByVal sOption As String)
      Try
            Dim bCheck As Boolean
            Dim i As Integer
            Dim j As Integer
            ' Everything is unchecked first, so an option that is missing, and so read back as the
            ' "-" default, leaves no item checked.
            checkNone()
            Dim s As String = g_Config.GetOption(sOption, "-")
            If s = "-" Then Exit Sub
            Dim ls() As String = s.Split(";".ToCharArray)
            For j = 0 To ls.Length - 1
                For i = 0 To Me.Items.Count - 1
                    bCheck = (DirectCast(Me.Items(i), clsItemdata).Bezeichnung = ls(j))
                    ' The guard keeps an item that matched an earlier name from being unchecked
                    ' again by a later name that does not match it.
                    If Not (Me.GetItemChecked(i)) Then Me.SetItemChecked(i, bCheck)
                Next
            Next
        Catch ex As Exception
            g_ErrorHandler.ErrorHandler(ex)
        End Try
   End Sub

   Public Sub storeDefaults(ByVal sOption As String)
      Try

            Dim itm As clsItemdata
            Dim sb As New System.Text.StringBuilder
            For Each itm In CheckedItems
                ' Each name ends with a semicolon, for example A;B; for two checked items, which
                ' is the separator loadDefaults splits on.
                sb.Append(itm.Bezeichnung & ";")

            Next
            g_Config.SetOption(sOption, sb.ToString)
        Catch ex As Exception
            g_ErrorHandler.ErrorHandler(ex)
        End Try
   End Sub


#End Region

   ''' <summary>
   ''' The given box must sit on a parent control; once its settings and items are copied, it is
   ''' removed from that parent and this box is added in its place.
   ''' </summary>
   Public Sub New(ByRef clb As CheckedListBox)
      Me.CheckOnClick = clb.CheckOnClick
      Me.ColumnWidth = clb.ColumnWidth
      Me.ContextMenu = clb.ContextMenu
      Me.HorizontalExtent = clb.HorizontalExtent
      Me.HorizontalScrollbar = clb.HorizontalScrollbar
      Me.MultiColumn = clb.MultiColumn
      Me.ScrollAlwaysVisible = clb.ScrollAlwaysVisible
      Me.SelectionMode = clb.SelectionMode
      Me.ThreeDCheckBoxes = clb.ThreeDCheckBoxes
      Me.UseTabStops = clb.UseTabStops
      Me.Anchor = clb.Anchor
      Me.BackColor = clb.BackColor
      Me.BackgroundImage = clb.BackgroundImage
      Me.CausesValidation = clb.CausesValidation
      Me.ContextMenu = clb.ContextMenu
      Me.DataSource = clb.DataSource
      Me.DisplayMember = clb.DisplayMember
      Me.Dock = clb.Dock
      Me.Enabled = clb.Enabled
      Me.Font = clb.Font
      Me.ForeColor = clb.ForeColor
      Me.IntegralHeight = clb.IntegralHeight

      ' Items vom alten an das Neue weitergeben
      Dim oItem As Object
      Dim oParent As Object
      For Each oItem In clb.Items
         Me.Items.Add(oItem)
      Next

      ' Sorted is set only after the items are in, so a sorted source box also has the copied
      ' items sorted here.
      Me.Sorted = clb.Sorted

      Me.Text = clb.Text
      Me.TabStop = clb.TabStop
      Me.ValueMember = clb.ValueMember
      Me.Visible = clb.Visible
      Me.Location = clb.Location
      Me.Size = clb.Size
      Me.TabIndex = clb.TabIndex
      Me.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
      oParent = clb.Parent
      oParent.Controls.Remove(clb)
      oParent.Controls.Add(Me)
   End Sub
End Class
