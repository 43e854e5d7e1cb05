<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmEditConnection
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEditConnection))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.nudConnectionTimeout = New System.Windows.Forms.NumericUpDown
        Me.lblConnectionTimeout = New System.Windows.Forms.Label
        Me.chkUnicode = New System.Windows.Forms.CheckBox
        Me.chkCompress = New System.Windows.Forms.CheckBox
        Me.lblServer = New System.Windows.Forms.Label
        Me.lblDatenbank = New System.Windows.Forms.Label
        Me.lblBenutzer = New System.Windows.Forms.Label
        Me.tbServer = New System.Windows.Forms.TextBox
        Me.tbDatenbank = New System.Windows.Forms.TextBox
        Me.tbBenutzer = New System.Windows.Forms.TextBox
        Me.tbPasswort = New System.Windows.Forms.TextBox
        Me.lblPasswort = New System.Windows.Forms.Label
        Me.nudPort = New System.Windows.Forms.NumericUpDown
        Me.lblPort = New System.Windows.Forms.Label
        CType(Me.nudConnectionTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(206, 210)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(81, 25)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Abbrechen"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(118, 210)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(81, 25)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'nudConnectionTimeout
        '
        Me.nudConnectionTimeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudConnectionTimeout.Location = New System.Drawing.Point(160, 136)
        Me.nudConnectionTimeout.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.nudConnectionTimeout.Name = "nudConnectionTimeout"
        Me.nudConnectionTimeout.Size = New System.Drawing.Size(56, 22)
        Me.nudConnectionTimeout.TabIndex = 56
        '
        'lblConnectionTimeout
        '
        Me.lblConnectionTimeout.AutoSize = True
        Me.lblConnectionTimeout.BackColor = System.Drawing.SystemColors.Control
        Me.lblConnectionTimeout.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblConnectionTimeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConnectionTimeout.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConnectionTimeout.Location = New System.Drawing.Point(8, 136)
        Me.lblConnectionTimeout.Name = "lblConnectionTimeout"
        Me.lblConnectionTimeout.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblConnectionTimeout.Size = New System.Drawing.Size(145, 18)
        Me.lblConnectionTimeout.TabIndex = 57
        Me.lblConnectionTimeout.Text = "Timeout Verbindung (s)"
        '
        'chkUnicode
        '
        Me.chkUnicode.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUnicode.Location = New System.Drawing.Point(8, 160)
        Me.chkUnicode.Name = "chkUnicode"
        Me.chkUnicode.Size = New System.Drawing.Size(168, 24)
        Me.chkUnicode.TabIndex = 58
        Me.chkUnicode.Text = "Unicode"
        '
        'chkCompress
        '
        Me.chkCompress.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCompress.Location = New System.Drawing.Point(8, 184)
        Me.chkCompress.Name = "chkCompress"
        Me.chkCompress.Size = New System.Drawing.Size(168, 24)
        Me.chkCompress.TabIndex = 59
        Me.chkCompress.Text = "Komprimierung"
        '
        'lblServer
        '
        Me.lblServer.AutoSize = True
        Me.lblServer.BackColor = System.Drawing.SystemColors.Control
        Me.lblServer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblServer.Location = New System.Drawing.Point(8, 10)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblServer.Size = New System.Drawing.Size(44, 18)
        Me.lblServer.TabIndex = 60
        Me.lblServer.Text = "Server"
        '
        'lblDatenbank
        '
        Me.lblDatenbank.AutoSize = True
        Me.lblDatenbank.BackColor = System.Drawing.SystemColors.Control
        Me.lblDatenbank.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDatenbank.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatenbank.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDatenbank.Location = New System.Drawing.Point(8, 34)
        Me.lblDatenbank.Name = "lblDatenbank"
        Me.lblDatenbank.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDatenbank.Size = New System.Drawing.Size(70, 18)
        Me.lblDatenbank.TabIndex = 61
        Me.lblDatenbank.Text = "Datenbank"
        '
        'lblBenutzer
        '
        Me.lblBenutzer.AutoSize = True
        Me.lblBenutzer.BackColor = System.Drawing.SystemColors.Control
        Me.lblBenutzer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBenutzer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBenutzer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBenutzer.Location = New System.Drawing.Point(8, 58)
        Me.lblBenutzer.Name = "lblBenutzer"
        Me.lblBenutzer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBenutzer.Size = New System.Drawing.Size(58, 18)
        Me.lblBenutzer.TabIndex = 62
        Me.lblBenutzer.Text = "Benutzer"
        '
        'tbServer
        '
        Me.tbServer.Location = New System.Drawing.Point(104, 8)
        Me.tbServer.Name = "tbServer"
        Me.tbServer.Size = New System.Drawing.Size(176, 22)
        Me.tbServer.TabIndex = 63
        Me.tbServer.Text = ""
        '
        'tbDatenbank
        '
        Me.tbDatenbank.Location = New System.Drawing.Point(104, 32)
        Me.tbDatenbank.Name = "tbDatenbank"
        Me.tbDatenbank.Size = New System.Drawing.Size(176, 22)
        Me.tbDatenbank.TabIndex = 64
        Me.tbDatenbank.Text = ""
        '
        'tbBenutzer
        '
        Me.tbBenutzer.Location = New System.Drawing.Point(104, 56)
        Me.tbBenutzer.Name = "tbBenutzer"
        Me.tbBenutzer.Size = New System.Drawing.Size(176, 22)
        Me.tbBenutzer.TabIndex = 65
        Me.tbBenutzer.Text = ""
        '
        'tbPasswort
        '
        Me.tbPasswort.Location = New System.Drawing.Point(104, 80)
        Me.tbPasswort.Name = "tbPasswort"
        Me.tbPasswort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPasswort.Size = New System.Drawing.Size(176, 22)
        Me.tbPasswort.TabIndex = 67
        Me.tbPasswort.Text = ""
        '
        'lblPasswort
        '
        Me.lblPasswort.AutoSize = True
        Me.lblPasswort.BackColor = System.Drawing.SystemColors.Control
        Me.lblPasswort.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPasswort.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasswort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPasswort.Location = New System.Drawing.Point(8, 82)
        Me.lblPasswort.Name = "lblPasswort"
        Me.lblPasswort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPasswort.Size = New System.Drawing.Size(60, 18)
        Me.lblPasswort.TabIndex = 66
        Me.lblPasswort.Text = "Passwort"
        '
        'nudPort
        '
        Me.nudPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudPort.Location = New System.Drawing.Point(160, 108)
        Me.nudPort.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudPort.Name = "nudPort"
        Me.nudPort.Size = New System.Drawing.Size(56, 22)
        Me.nudPort.TabIndex = 68
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.BackColor = System.Drawing.SystemColors.Control
        Me.lblPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPort.Location = New System.Drawing.Point(8, 108)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPort.Size = New System.Drawing.Size(29, 18)
        Me.lblPort.TabIndex = 69
        Me.lblPort.Text = "Port"
        '
        'frmEditConnection
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(290, 239)
        Me.Controls.Add(Me.nudPort)
        Me.Controls.Add(Me.lblPort)
        Me.Controls.Add(Me.tbPasswort)
        Me.Controls.Add(Me.lblPasswort)
        Me.Controls.Add(Me.tbBenutzer)
        Me.Controls.Add(Me.tbDatenbank)
        Me.Controls.Add(Me.tbServer)
        Me.Controls.Add(Me.lblBenutzer)
        Me.Controls.Add(Me.lblDatenbank)
        Me.Controls.Add(Me.lblServer)
        Me.Controls.Add(Me.chkCompress)
        Me.Controls.Add(Me.chkUnicode)
        Me.Controls.Add(Me.nudConnectionTimeout)
        Me.Controls.Add(Me.lblConnectionTimeout)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditConnection"
        Me.Text = "Verbindungsdaten"
        Me.TopMost = True
        CType(Me.nudConnectionTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents nudConnectionTimeout As System.Windows.Forms.NumericUpDown
    Public WithEvents lblConnectionTimeout As System.Windows.Forms.Label
    Friend WithEvents chkUnicode As System.Windows.Forms.CheckBox
    Friend WithEvents chkCompress As System.Windows.Forms.CheckBox
    Public WithEvents lblServer As System.Windows.Forms.Label
    Public WithEvents lblDatenbank As System.Windows.Forms.Label
    Public WithEvents lblBenutzer As System.Windows.Forms.Label
    Friend WithEvents tbServer As System.Windows.Forms.TextBox
    Friend WithEvents tbDatenbank As System.Windows.Forms.TextBox
    Friend WithEvents tbBenutzer As System.Windows.Forms.TextBox
    Friend WithEvents tbPasswort As System.Windows.Forms.TextBox
    Public WithEvents lblPasswort As System.Windows.Forms.Label
    Public WithEvents nudPort As System.Windows.Forms.NumericUpDown
    Public WithEvents lblPort As System.Windows.Forms.Label
End Class
