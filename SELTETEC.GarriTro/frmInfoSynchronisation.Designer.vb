Partial Class frmInfoSynchronisation
   Inherits System.Windows.Forms.Form

   'Form overrides dispose to clean up the component list.
   Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         If Not (components Is Nothing) Then
            components.Dispose()
         End If
      End If
      MyBase.Dispose(disposing)
   End Sub

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   Friend WithEvents lbox As System.Windows.Forms.ListBox
   Friend WithEvents progBar As System.Windows.Forms.ProgressBar
   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmInfoSynchronisation))
      Me.lbox = New System.Windows.Forms.ListBox
      Me.progBar = New System.Windows.Forms.ProgressBar
      Me.SuspendLayout()
      '
      'lbox
      '
      Me.lbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
      Me.lbox.HorizontalScrollbar = True
      Me.lbox.Location = New System.Drawing.Point(0, 0)
      Me.lbox.Name = "lbox"
      Me.lbox.Size = New System.Drawing.Size(292, 264)
      Me.lbox.TabIndex = 0
      '
      'progBar
      '
      Me.progBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
      Me.progBar.Location = New System.Drawing.Point(0, 272)
      Me.progBar.Name = "progBar"
      Me.progBar.Size = New System.Drawing.Size(288, 16)
      Me.progBar.TabIndex = 1
      '
      'frmInfoSynchronisation
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
      Me.ClientSize = New System.Drawing.Size(292, 293)
      Me.Controls.Add(Me.progBar)
      Me.Controls.Add(Me.lbox)
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "frmInfoSynchronisation"
      Me.Text = "xx"
      Me.TopMost = True
      Me.ResumeLayout(False)

   End Sub

End Class
