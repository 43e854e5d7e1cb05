Option Explicit On 
Option Strict On

Partial Class frmSettings
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents clbSpalten As System.Windows.Forms.CheckedListBox
    Friend WithEvents nudAbfrageintervall As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAbfrageintervall As System.Windows.Forms.Label
    Friend WithEvents chkLegende As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSettings))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.clbSpalten = New System.Windows.Forms.CheckedListBox
        Me.nudAbfrageintervall = New System.Windows.Forms.NumericUpDown
        Me.lblAbfrageintervall = New System.Windows.Forms.Label
        Me.chkLegende = New System.Windows.Forms.CheckBox
        CType(Me.nudAbfrageintervall, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(400, 224)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(96, 32)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Abbrechen"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(400, 184)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(96, 32)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "OK"
        '
        'clbSpalten
        '
        Me.clbSpalten.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clbSpalten.HorizontalScrollbar = True
        Me.clbSpalten.Location = New System.Drawing.Point(8, 8)
        Me.clbSpalten.Name = "clbSpalten"
        Me.clbSpalten.Size = New System.Drawing.Size(296, 242)
        Me.clbSpalten.TabIndex = 12
        '
        'nudAbfrageintervall
        '
        Me.nudAbfrageintervall.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudAbfrageintervall.Location = New System.Drawing.Point(432, 8)
        Me.nudAbfrageintervall.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.nudAbfrageintervall.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudAbfrageintervall.Name = "nudAbfrageintervall"
        Me.nudAbfrageintervall.Size = New System.Drawing.Size(72, 22)
        Me.nudAbfrageintervall.TabIndex = 13
        Me.nudAbfrageintervall.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblAbfrageintervall
        '
        Me.lblAbfrageintervall.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAbfrageintervall.Location = New System.Drawing.Point(312, 11)
        Me.lblAbfrageintervall.Name = "lblAbfrageintervall"
        Me.lblAbfrageintervall.Size = New System.Drawing.Size(120, 17)
        Me.lblAbfrageintervall.TabIndex = 14
        Me.lblAbfrageintervall.Text = "Abfrageintervall (s)"
        '
        'chkLegende
        '
        Me.chkLegende.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkLegende.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLegende.Location = New System.Drawing.Point(312, 40)
        Me.chkLegende.Name = "chkLegende"
        Me.chkLegende.Size = New System.Drawing.Size(136, 24)
        Me.chkLegende.TabIndex = 15
        Me.chkLegende.Text = "Legende"
        '
        'frmSettings
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(504, 261)
        Me.Controls.Add(Me.chkLegende)
        Me.Controls.Add(Me.lblAbfrageintervall)
        Me.Controls.Add(Me.nudAbfrageintervall)
        Me.Controls.Add(Me.clbSpalten)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSettings"
        Me.Text = "Einstellungen"
        CType(Me.nudAbfrageintervall, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
