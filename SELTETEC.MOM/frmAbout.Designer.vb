Partial Public Class frmAbout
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

    Public WithEvents lblFirma As System.Windows.Forms.Label
    Public WithEvents lblTitel As System.Windows.Forms.Label
    Public WithEvents lblVersion As System.Windows.Forms.Label
    Public WithEvents pbIcon As System.Windows.Forms.PictureBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents lblVersionIntern As System.Windows.Forms.Label
    Friend WithEvents tbStammdaten As System.Windows.Forms.TextBox
    Friend WithEvents lblSELTETEC As System.Windows.Forms.LinkLabel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
        Me.lblFirma = New System.Windows.Forms.Label
        Me.lblTitel = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.pbIcon = New System.Windows.Forms.PictureBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblVersionIntern = New System.Windows.Forms.Label
        Me.tbStammdaten = New System.Windows.Forms.TextBox
        Me.lblSELTETEC = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'lblFirma
        '
        Me.lblFirma.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirma.Location = New System.Drawing.Point(176, 8)
        Me.lblFirma.Name = "lblFirma"
        Me.lblFirma.Size = New System.Drawing.Size(184, 40)
        Me.lblFirma.TabIndex = 8
        Me.lblFirma.Text = "-"
        Me.lblFirma.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTitel
        '
        Me.lblTitel.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitel.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitel.Location = New System.Drawing.Point(168, 72)
        Me.lblTitel.Name = "lblTitel"
        Me.lblTitel.Size = New System.Drawing.Size(192, 96)
        Me.lblTitel.TabIndex = 6
        Me.lblTitel.Text = "-"
        Me.lblTitel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.SystemColors.Control
        Me.lblVersion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(8, 176)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(352, 37)
        Me.lblVersion.TabIndex = 7
        Me.lblVersion.Text = "-"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbIcon
        '
        Me.pbIcon.Image = CType(resources.GetObject("pbIcon.Image"), System.Drawing.Image)
        Me.pbIcon.Location = New System.Drawing.Point(8, 8)
        Me.pbIcon.Name = "pbIcon"
        Me.pbIcon.Size = New System.Drawing.Size(160, 152)
        Me.pbIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbIcon.TabIndex = 5
        Me.pbIcon.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(304, 272)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(56, 32)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        '
        'lblVersionIntern
        '
        Me.lblVersionIntern.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersionIntern.Location = New System.Drawing.Point(176, 48)
        Me.lblVersionIntern.Name = "lblVersionIntern"
        Me.lblVersionIntern.Size = New System.Drawing.Size(184, 24)
        Me.lblVersionIntern.TabIndex = 11
        Me.lblVersionIntern.Text = "-"
        Me.lblVersionIntern.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tbStammdaten
        '
        Me.tbStammdaten.Location = New System.Drawing.Point(8, 216)
        Me.tbStammdaten.Multiline = True
        Me.tbStammdaten.Name = "tbStammdaten"
        Me.tbStammdaten.ReadOnly = True
        Me.tbStammdaten.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbStammdaten.Size = New System.Drawing.Size(352, 48)
        Me.tbStammdaten.TabIndex = 12
        Me.tbStammdaten.Text = "-"
        '
        'lblSELTETEC
        '
        Me.lblSELTETEC.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSELTETEC.Location = New System.Drawing.Point(16, 272)
        Me.lblSELTETEC.Name = "lblSELTETEC"
        Me.lblSELTETEC.Size = New System.Drawing.Size(272, 16)
        Me.lblSELTETEC.TabIndex = 13
        Me.lblSELTETEC.TabStop = True
        Me.lblSELTETEC.Text = "www.vendor.example"
        Me.lblSELTETEC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmAbout
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(370, 314)
        Me.Controls.Add(Me.lblSELTETEC)
        Me.Controls.Add(Me.tbStammdaten)
        Me.Controls.Add(Me.lblVersionIntern)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblFirma)
        Me.Controls.Add(Me.lblTitel)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.pbIcon)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Über XXX"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
