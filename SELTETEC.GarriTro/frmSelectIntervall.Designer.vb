Partial Class frmSelectIntervall
#Region "Windows Form Designer generated code "
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnOK = New System.Windows.Forms.Button
		Me.fraMuster = New System.Windows.Forms.GroupBox
		Me.optMusterJahr = New System.Windows.Forms.RadioButton
		Me.optMusterMonat = New System.Windows.Forms.RadioButton
		Me.optMusterWoche = New System.Windows.Forms.RadioButton
		Me.optMusterTag = New System.Windows.Forms.RadioButton
		Me.fraSerieMonat = New System.Windows.Forms.GroupBox
		Me.nudSerieMonatlichIntervallTag = New System.Windows.Forms.NumericUpDown
		Me.nudSerieMonatlichIntervallMonat1 = New System.Windows.Forms.NumericUpDown
		Me.nudSerieMonatlichIntervallMonat2 = New System.Windows.Forms.NumericUpDown
		Me.cboSerieMonatlichTag = New System.Windows.Forms.ComboBox
		Me.cboSerieMonatlichIntervall = New System.Windows.Forms.ComboBox
		Me.optSerieMonatlich1 = New System.Windows.Forms.RadioButton
		Me.optSerieMonatlich2 = New System.Windows.Forms.RadioButton
		Me.lblMonat4 = New System.Windows.Forms.Label
		Me.lblMonat3 = New System.Windows.Forms.Label
		Me.lblMonat2 = New System.Windows.Forms.Label
		Me.lblMonat1 = New System.Windows.Forms.Label
		Me.fraStartEnde = New System.Windows.Forms.GroupBox
		Me.dtpEnde = New System.Windows.Forms.DateTimePicker
		Me.dtpStart = New System.Windows.Forms.DateTimePicker
		Me.tbIntervallBezeichnung = New System.Windows.Forms.TextBox
		Me.lblBeschreibung = New System.Windows.Forms.Label
		Me.fraSerieWoche = New System.Windows.Forms.GroupBox
		Me.nudSerieWöchentlichIntervall = New System.Windows.Forms.NumericUpDown
		Me.chkSerieWöchentlichSonntag = New System.Windows.Forms.CheckBox
		Me.chkSerieWöchentlichSamstag = New System.Windows.Forms.CheckBox
		Me.chkSerieWöchentlichFreitag = New System.Windows.Forms.CheckBox
		Me.chkSerieWöchentlichDonnerstag = New System.Windows.Forms.CheckBox
		Me.chkSerieWöchentlichMittwoch = New System.Windows.Forms.CheckBox
		Me.chkSerieWöchentlichDienstag = New System.Windows.Forms.CheckBox
		Me.chkSerieWöchentlichMontag = New System.Windows.Forms.CheckBox
		Me.lblWoche1 = New System.Windows.Forms.Label
		Me.lblWoche2 = New System.Windows.Forms.Label
		Me.fraSerieTag = New System.Windows.Forms.GroupBox
		Me.lblTäglich = New System.Windows.Forms.Label
		Me.nudSerieTäglichAnzahl = New System.Windows.Forms.NumericUpDown
		Me.nudSerieTäglichIntervall = New System.Windows.Forms.NumericUpDown
		Me.optSerieTäglich2 = New System.Windows.Forms.RadioButton
		Me.optSerieTäglich1 = New System.Windows.Forms.RadioButton
		Me.lblTag1 = New System.Windows.Forms.Label
		Me.fraSerieJahr = New System.Windows.Forms.GroupBox
		Me.nudSerieJährlichTag = New System.Windows.Forms.NumericUpDown
		Me.cboSerieJährlichTag = New System.Windows.Forms.ComboBox
		Me.cboSerieJährlichMonat2 = New System.Windows.Forms.ComboBox
		Me.cboSerieJährlichMonat1 = New System.Windows.Forms.ComboBox
		Me.optSerieJährlich2 = New System.Windows.Forms.RadioButton
		Me.optSerieJährlich1 = New System.Windows.Forms.RadioButton
		Me.cboSerieJährlichIntervall = New System.Windows.Forms.ComboBox
		Me.lblJahr1 = New System.Windows.Forms.Label
		Me.lblJahr2 = New System.Windows.Forms.Label
		Me.fraZeitraum = New System.Windows.Forms.GroupBox
		Me.dtpZeitEnde = New System.Windows.Forms.DateTimePicker
		Me.dtpZeitStart = New System.Windows.Forms.DateTimePicker
		Me.fraMuster.SuspendLayout()
		Me.fraSerieMonat.SuspendLayout()
		CType(Me.nudSerieMonatlichIntervallTag, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.nudSerieMonatlichIntervallMonat1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.nudSerieMonatlichIntervallMonat2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraStartEnde.SuspendLayout()
		Me.fraSerieWoche.SuspendLayout()
		CType(Me.nudSerieWöchentlichIntervall, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraSerieTag.SuspendLayout()
		CType(Me.nudSerieTäglichAnzahl, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.nudSerieTäglichIntervall, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraSerieJahr.SuspendLayout()
		CType(Me.nudSerieJährlichTag, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraZeitraum.SuspendLayout()
		Me.SuspendLayout()
		Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
		Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCancel.Location = New System.Drawing.Point(376, 232)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCancel.Size = New System.Drawing.Size(81, 25)
		Me.btnCancel.TabIndex = 3
		Me.btnCancel.Text = "Abbrechen"
		Me.btnOK.BackColor = System.Drawing.SystemColors.Control
		Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnOK.Location = New System.Drawing.Point(288, 232)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnOK.Size = New System.Drawing.Size(81, 25)
		Me.btnOK.TabIndex = 2
		Me.btnOK.Text = "OK"
		Me.fraMuster.BackColor = System.Drawing.SystemColors.Control
		Me.fraMuster.Controls.Add(Me.optMusterJahr)
		Me.fraMuster.Controls.Add(Me.optMusterMonat)
		Me.fraMuster.Controls.Add(Me.optMusterWoche)
		Me.fraMuster.Controls.Add(Me.optMusterTag)
		Me.fraMuster.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraMuster.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraMuster.Location = New System.Drawing.Point(8, 8)
		Me.fraMuster.Name = "fraMuster"
		Me.fraMuster.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraMuster.Size = New System.Drawing.Size(113, 129)
		Me.fraMuster.TabIndex = 4
		Me.fraMuster.TabStop = False
		Me.fraMuster.Text = "Muster"
		Me.optMusterJahr.BackColor = System.Drawing.SystemColors.Control
		Me.optMusterJahr.Cursor = System.Windows.Forms.Cursors.Default
		Me.optMusterJahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optMusterJahr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optMusterJahr.Location = New System.Drawing.Point(8, 96)
		Me.optMusterJahr.Name = "optMusterJahr"
		Me.optMusterJahr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optMusterJahr.Size = New System.Drawing.Size(81, 24)
		Me.optMusterJahr.TabIndex = 8
		Me.optMusterJahr.TabStop = True
		Me.optMusterJahr.Text = "jährlich"
		Me.optMusterMonat.BackColor = System.Drawing.SystemColors.Control
		Me.optMusterMonat.Cursor = System.Windows.Forms.Cursors.Default
		Me.optMusterMonat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optMusterMonat.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optMusterMonat.Location = New System.Drawing.Point(8, 72)
		Me.optMusterMonat.Name = "optMusterMonat"
		Me.optMusterMonat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optMusterMonat.Size = New System.Drawing.Size(80, 16)
		Me.optMusterMonat.TabIndex = 7
		Me.optMusterMonat.TabStop = True
		Me.optMusterMonat.Text = "monatlich"
		Me.optMusterWoche.BackColor = System.Drawing.SystemColors.Control
		Me.optMusterWoche.Cursor = System.Windows.Forms.Cursors.Default
		Me.optMusterWoche.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optMusterWoche.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optMusterWoche.Location = New System.Drawing.Point(8, 48)
		Me.optMusterWoche.Name = "optMusterWoche"
		Me.optMusterWoche.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optMusterWoche.Size = New System.Drawing.Size(96, 16)
		Me.optMusterWoche.TabIndex = 6
		Me.optMusterWoche.TabStop = True
		Me.optMusterWoche.Text = "wöchentlich"
		Me.optMusterTag.BackColor = System.Drawing.SystemColors.Control
		Me.optMusterTag.Cursor = System.Windows.Forms.Cursors.Default
		Me.optMusterTag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optMusterTag.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optMusterTag.Location = New System.Drawing.Point(8, 16)
		Me.optMusterTag.Name = "optMusterTag"
		Me.optMusterTag.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optMusterTag.Size = New System.Drawing.Size(88, 24)
		Me.optMusterTag.TabIndex = 5
		Me.optMusterTag.TabStop = True
		Me.optMusterTag.Text = "täglich"
		Me.fraSerieMonat.BackColor = System.Drawing.SystemColors.Control
		Me.fraSerieMonat.Controls.Add(Me.nudSerieMonatlichIntervallTag)
		Me.fraSerieMonat.Controls.Add(Me.nudSerieMonatlichIntervallMonat1)
		Me.fraSerieMonat.Controls.Add(Me.nudSerieMonatlichIntervallMonat2)
		Me.fraSerieMonat.Controls.Add(Me.cboSerieMonatlichTag)
		Me.fraSerieMonat.Controls.Add(Me.cboSerieMonatlichIntervall)
		Me.fraSerieMonat.Controls.Add(Me.optSerieMonatlich1)
		Me.fraSerieMonat.Controls.Add(Me.optSerieMonatlich2)
		Me.fraSerieMonat.Controls.Add(Me.lblMonat4)
		Me.fraSerieMonat.Controls.Add(Me.lblMonat3)
		Me.fraSerieMonat.Controls.Add(Me.lblMonat2)
		Me.fraSerieMonat.Controls.Add(Me.lblMonat1)
		Me.fraSerieMonat.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSerieMonat.Location = New System.Drawing.Point(128, 8)
		Me.fraSerieMonat.Name = "fraSerieMonat"
		Me.fraSerieMonat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSerieMonat.Size = New System.Drawing.Size(352, 129)
		Me.fraSerieMonat.TabIndex = 31
		Me.fraSerieMonat.TabStop = False
		Me.fraSerieMonat.Text = "Serie monatlich"
		Me.nudSerieMonatlichIntervallTag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.nudSerieMonatlichIntervallTag.Location = New System.Drawing.Point(56, 26)
		Me.nudSerieMonatlichIntervallTag.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
		Me.nudSerieMonatlichIntervallTag.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.nudSerieMonatlichIntervallTag.Name = "nudSerieMonatlichIntervallTag"
		Me.nudSerieMonatlichIntervallTag.Size = New System.Drawing.Size(40, 22)
		Me.nudSerieMonatlichIntervallTag.TabIndex = 45
		Me.nudSerieMonatlichIntervallTag.Value = New Decimal(New Integer() {1, 0, 0, 0})
		Me.nudSerieMonatlichIntervallMonat1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.nudSerieMonatlichIntervallMonat1.Location = New System.Drawing.Point(168, 26)
		Me.nudSerieMonatlichIntervallMonat1.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
		Me.nudSerieMonatlichIntervallMonat1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.nudSerieMonatlichIntervallMonat1.Name = "nudSerieMonatlichIntervallMonat1"
		Me.nudSerieMonatlichIntervallMonat1.Size = New System.Drawing.Size(40, 22)
		Me.nudSerieMonatlichIntervallMonat1.TabIndex = 44
		Me.nudSerieMonatlichIntervallMonat1.Value = New Decimal(New Integer() {1, 0, 0, 0})
		Me.nudSerieMonatlichIntervallMonat2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.nudSerieMonatlichIntervallMonat2.Location = New System.Drawing.Point(248, 81)
		Me.nudSerieMonatlichIntervallMonat2.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
		Me.nudSerieMonatlichIntervallMonat2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.nudSerieMonatlichIntervallMonat2.Name = "nudSerieMonatlichIntervallMonat2"
		Me.nudSerieMonatlichIntervallMonat2.Size = New System.Drawing.Size(40, 22)
		Me.nudSerieMonatlichIntervallMonat2.TabIndex = 43
		Me.nudSerieMonatlichIntervallMonat2.Value = New Decimal(New Integer() {1, 0, 0, 0})
		Me.cboSerieMonatlichTag.BackColor = System.Drawing.SystemColors.Window
		Me.cboSerieMonatlichTag.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboSerieMonatlichTag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSerieMonatlichTag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboSerieMonatlichTag.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboSerieMonatlichTag.Items.AddRange(New Object() {"Tag", "Arbeitstag", "Montag", "Dienstag", "Mittwoch", "Donnerstag", "Freitag", "Samstag", "Sonntag"})
		Me.cboSerieMonatlichTag.Location = New System.Drawing.Point(120, 80)
		Me.cboSerieMonatlichTag.Name = "cboSerieMonatlichTag"
		Me.cboSerieMonatlichTag.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboSerieMonatlichTag.Size = New System.Drawing.Size(81, 24)
		Me.cboSerieMonatlichTag.TabIndex = 42
		Me.cboSerieMonatlichIntervall.BackColor = System.Drawing.SystemColors.Window
		Me.cboSerieMonatlichIntervall.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboSerieMonatlichIntervall.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSerieMonatlichIntervall.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboSerieMonatlichIntervall.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboSerieMonatlichIntervall.Items.AddRange(New Object() {"ersten", "zweiten", "dritten", "vierten", "letzten"})
		Me.cboSerieMonatlichIntervall.Location = New System.Drawing.Point(48, 80)
		Me.cboSerieMonatlichIntervall.Name = "cboSerieMonatlichIntervall"
		Me.cboSerieMonatlichIntervall.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboSerieMonatlichIntervall.Size = New System.Drawing.Size(65, 24)
		Me.cboSerieMonatlichIntervall.TabIndex = 41
		Me.optSerieMonatlich1.BackColor = System.Drawing.SystemColors.Control
		Me.optSerieMonatlich1.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSerieMonatlich1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSerieMonatlich1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSerieMonatlich1.Location = New System.Drawing.Point(8, 24)
		Me.optSerieMonatlich1.Name = "optSerieMonatlich1"
		Me.optSerieMonatlich1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSerieMonatlich1.Size = New System.Drawing.Size(48, 25)
		Me.optSerieMonatlich1.TabIndex = 34
		Me.optSerieMonatlich1.TabStop = True
		Me.optSerieMonatlich1.Text = "Am"
		Me.optSerieMonatlich2.BackColor = System.Drawing.SystemColors.Control
		Me.optSerieMonatlich2.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSerieMonatlich2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSerieMonatlich2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSerieMonatlich2.Location = New System.Drawing.Point(8, 80)
		Me.optSerieMonatlich2.Name = "optSerieMonatlich2"
		Me.optSerieMonatlich2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSerieMonatlich2.Size = New System.Drawing.Size(48, 25)
		Me.optSerieMonatlich2.TabIndex = 33
		Me.optSerieMonatlich2.TabStop = True
		Me.optSerieMonatlich2.Text = "Am"
		Me.lblMonat4.AutoSize = True
		Me.lblMonat4.BackColor = System.Drawing.SystemColors.Control
		Me.lblMonat4.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMonat4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMonat4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMonat4.Location = New System.Drawing.Point(288, 83)
		Me.lblMonat4.Name = "lblMonat4"
		Me.lblMonat4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMonat4.Size = New System.Drawing.Size(56, 18)
		Me.lblMonat4.TabIndex = 40
		Me.lblMonat4.Text = ". Monats"
		Me.lblMonat3.AutoSize = True
		Me.lblMonat3.BackColor = System.Drawing.SystemColors.Control
		Me.lblMonat3.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMonat3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMonat3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMonat3.Location = New System.Drawing.Point(208, 83)
		Me.lblMonat3.Name = "lblMonat3"
		Me.lblMonat3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMonat3.Size = New System.Drawing.Size(37, 18)
		Me.lblMonat3.TabIndex = 38
		Me.lblMonat3.Text = "jedes"
		Me.lblMonat2.AutoSize = True
		Me.lblMonat2.BackColor = System.Drawing.SystemColors.Control
		Me.lblMonat2.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMonat2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMonat2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMonat2.Location = New System.Drawing.Point(208, 28)
		Me.lblMonat2.Name = "lblMonat2"
		Me.lblMonat2.Size = New System.Drawing.Size(56, 18)
		Me.lblMonat2.TabIndex = 37
		Me.lblMonat2.Text = ". Monats"
		Me.lblMonat1.AutoSize = True
		Me.lblMonat1.BackColor = System.Drawing.SystemColors.Control
		Me.lblMonat1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMonat1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMonat1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMonat1.Location = New System.Drawing.Point(96, 28)
		Me.lblMonat1.Name = "lblMonat1"
		Me.lblMonat1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMonat1.Size = New System.Drawing.Size(71, 18)
		Me.lblMonat1.TabIndex = 35
		Me.lblMonat1.Text = ". Tag jedes"
		Me.fraStartEnde.BackColor = System.Drawing.SystemColors.Control
		Me.fraStartEnde.Controls.Add(Me.dtpEnde)
		Me.fraStartEnde.Controls.Add(Me.dtpStart)
		Me.fraStartEnde.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraStartEnde.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraStartEnde.Location = New System.Drawing.Point(128, 144)
		Me.fraStartEnde.Name = "fraStartEnde"
		Me.fraStartEnde.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraStartEnde.Size = New System.Drawing.Size(121, 88)
		Me.fraStartEnde.TabIndex = 32
		Me.fraStartEnde.TabStop = False
		Me.fraStartEnde.Text = "Start und Ende"
		Me.dtpEnde.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.dtpEnde.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.dtpEnde.Location = New System.Drawing.Point(8, 56)
		Me.dtpEnde.Name = "dtpEnde"
		Me.dtpEnde.Size = New System.Drawing.Size(88, 22)
		Me.dtpEnde.TabIndex = 1
		Me.dtpStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.dtpStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.dtpStart.Location = New System.Drawing.Point(8, 24)
		Me.dtpStart.Name = "dtpStart"
		Me.dtpStart.Size = New System.Drawing.Size(88, 22)
		Me.dtpStart.TabIndex = 0
		Me.tbIntervallBezeichnung.AcceptsReturn = True
		Me.tbIntervallBezeichnung.AutoSize = False
		Me.tbIntervallBezeichnung.BackColor = System.Drawing.SystemColors.Window
		Me.tbIntervallBezeichnung.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.tbIntervallBezeichnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tbIntervallBezeichnung.ForeColor = System.Drawing.SystemColors.WindowText
		Me.tbIntervallBezeichnung.Location = New System.Drawing.Point(256, 176)
		Me.tbIntervallBezeichnung.MaxLength = 0
		Me.tbIntervallBezeichnung.Name = "tbIntervallBezeichnung"
		Me.tbIntervallBezeichnung.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.tbIntervallBezeichnung.Size = New System.Drawing.Size(201, 24)
		Me.tbIntervallBezeichnung.TabIndex = 54
		Me.tbIntervallBezeichnung.Text = ""
		Me.lblBeschreibung.AutoSize = True
		Me.lblBeschreibung.BackColor = System.Drawing.SystemColors.Control
		Me.lblBeschreibung.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBeschreibung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblBeschreibung.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblBeschreibung.Location = New System.Drawing.Point(256, 152)
		Me.lblBeschreibung.Name = "lblBeschreibung"
		Me.lblBeschreibung.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBeschreibung.Size = New System.Drawing.Size(169, 18)
		Me.lblBeschreibung.TabIndex = 55
		Me.lblBeschreibung.Text = "Beschreibung des Intervalls"
		Me.fraSerieWoche.BackColor = System.Drawing.SystemColors.Control
		Me.fraSerieWoche.Controls.Add(Me.nudSerieWöchentlichIntervall)
		Me.fraSerieWoche.Controls.Add(Me.chkSerieWöchentlichSonntag)
		Me.fraSerieWoche.Controls.Add(Me.chkSerieWöchentlichSamstag)
		Me.fraSerieWoche.Controls.Add(Me.chkSerieWöchentlichFreitag)
		Me.fraSerieWoche.Controls.Add(Me.chkSerieWöchentlichDonnerstag)
		Me.fraSerieWoche.Controls.Add(Me.chkSerieWöchentlichMittwoch)
		Me.fraSerieWoche.Controls.Add(Me.chkSerieWöchentlichDienstag)
		Me.fraSerieWoche.Controls.Add(Me.chkSerieWöchentlichMontag)
		Me.fraSerieWoche.Controls.Add(Me.lblWoche1)
		Me.fraSerieWoche.Controls.Add(Me.lblWoche2)
		Me.fraSerieWoche.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSerieWoche.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSerieWoche.Location = New System.Drawing.Point(128, 8)
		Me.fraSerieWoche.Name = "fraSerieWoche"
		Me.fraSerieWoche.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSerieWoche.Size = New System.Drawing.Size(352, 129)
		Me.fraSerieWoche.TabIndex = 56
		Me.fraSerieWoche.TabStop = False
		Me.fraSerieWoche.Text = "Serie wöchentlich"
		Me.nudSerieWöchentlichIntervall.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.nudSerieWöchentlichIntervall.Location = New System.Drawing.Point(56, 30)
		Me.nudSerieWöchentlichIntervall.Maximum = New Decimal(New Integer() {52, 0, 0, 0})
		Me.nudSerieWöchentlichIntervall.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.nudSerieWöchentlichIntervall.Name = "nudSerieWöchentlichIntervall"
		Me.nudSerieWöchentlichIntervall.Size = New System.Drawing.Size(40, 22)
		Me.nudSerieWöchentlichIntervall.TabIndex = 55
		Me.nudSerieWöchentlichIntervall.Value = New Decimal(New Integer() {1, 0, 0, 0})
		Me.chkSerieWöchentlichSonntag.BackColor = System.Drawing.SystemColors.Control
		Me.chkSerieWöchentlichSonntag.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSerieWöchentlichSonntag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSerieWöchentlichSonntag.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSerieWöchentlichSonntag.Location = New System.Drawing.Point(168, 88)
		Me.chkSerieWöchentlichSonntag.Name = "chkSerieWöchentlichSonntag"
		Me.chkSerieWöchentlichSonntag.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSerieWöchentlichSonntag.Size = New System.Drawing.Size(80, 25)
		Me.chkSerieWöchentlichSonntag.TabIndex = 24
		Me.chkSerieWöchentlichSonntag.Text = "Sonntag"
		Me.chkSerieWöchentlichSamstag.BackColor = System.Drawing.SystemColors.Control
		Me.chkSerieWöchentlichSamstag.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSerieWöchentlichSamstag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSerieWöchentlichSamstag.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSerieWöchentlichSamstag.Location = New System.Drawing.Point(88, 88)
		Me.chkSerieWöchentlichSamstag.Name = "chkSerieWöchentlichSamstag"
		Me.chkSerieWöchentlichSamstag.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSerieWöchentlichSamstag.Size = New System.Drawing.Size(80, 25)
		Me.chkSerieWöchentlichSamstag.TabIndex = 23
		Me.chkSerieWöchentlichSamstag.Text = "Samstag"
		Me.chkSerieWöchentlichFreitag.BackColor = System.Drawing.SystemColors.Control
		Me.chkSerieWöchentlichFreitag.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSerieWöchentlichFreitag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSerieWöchentlichFreitag.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSerieWöchentlichFreitag.Location = New System.Drawing.Point(16, 88)
		Me.chkSerieWöchentlichFreitag.Name = "chkSerieWöchentlichFreitag"
		Me.chkSerieWöchentlichFreitag.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSerieWöchentlichFreitag.Size = New System.Drawing.Size(72, 25)
		Me.chkSerieWöchentlichFreitag.TabIndex = 22
		Me.chkSerieWöchentlichFreitag.Text = "Freitag"
		Me.chkSerieWöchentlichDonnerstag.BackColor = System.Drawing.SystemColors.Control
		Me.chkSerieWöchentlichDonnerstag.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSerieWöchentlichDonnerstag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSerieWöchentlichDonnerstag.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSerieWöchentlichDonnerstag.Location = New System.Drawing.Point(240, 56)
		Me.chkSerieWöchentlichDonnerstag.Name = "chkSerieWöchentlichDonnerstag"
		Me.chkSerieWöchentlichDonnerstag.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSerieWöchentlichDonnerstag.Size = New System.Drawing.Size(96, 25)
		Me.chkSerieWöchentlichDonnerstag.TabIndex = 21
		Me.chkSerieWöchentlichDonnerstag.Text = "Donnerstag"
		Me.chkSerieWöchentlichMittwoch.BackColor = System.Drawing.SystemColors.Control
		Me.chkSerieWöchentlichMittwoch.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSerieWöchentlichMittwoch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSerieWöchentlichMittwoch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSerieWöchentlichMittwoch.Location = New System.Drawing.Point(168, 56)
		Me.chkSerieWöchentlichMittwoch.Name = "chkSerieWöchentlichMittwoch"
		Me.chkSerieWöchentlichMittwoch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSerieWöchentlichMittwoch.Size = New System.Drawing.Size(80, 25)
		Me.chkSerieWöchentlichMittwoch.TabIndex = 20
		Me.chkSerieWöchentlichMittwoch.Text = "Mittwoch"
		Me.chkSerieWöchentlichDienstag.BackColor = System.Drawing.SystemColors.Control
		Me.chkSerieWöchentlichDienstag.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSerieWöchentlichDienstag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSerieWöchentlichDienstag.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSerieWöchentlichDienstag.Location = New System.Drawing.Point(88, 56)
		Me.chkSerieWöchentlichDienstag.Name = "chkSerieWöchentlichDienstag"
		Me.chkSerieWöchentlichDienstag.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSerieWöchentlichDienstag.Size = New System.Drawing.Size(80, 25)
		Me.chkSerieWöchentlichDienstag.TabIndex = 19
		Me.chkSerieWöchentlichDienstag.Text = "Dienstag"
		Me.chkSerieWöchentlichMontag.BackColor = System.Drawing.SystemColors.Control
		Me.chkSerieWöchentlichMontag.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSerieWöchentlichMontag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSerieWöchentlichMontag.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSerieWöchentlichMontag.Location = New System.Drawing.Point(16, 56)
		Me.chkSerieWöchentlichMontag.Name = "chkSerieWöchentlichMontag"
		Me.chkSerieWöchentlichMontag.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSerieWöchentlichMontag.Size = New System.Drawing.Size(72, 25)
		Me.chkSerieWöchentlichMontag.TabIndex = 18
		Me.chkSerieWöchentlichMontag.Text = "Montag"
		Me.lblWoche1.AutoSize = True
		Me.lblWoche1.BackColor = System.Drawing.SystemColors.Control
		Me.lblWoche1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWoche1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWoche1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWoche1.Location = New System.Drawing.Point(16, 32)
		Me.lblWoche1.Name = "lblWoche1"
		Me.lblWoche1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWoche1.Size = New System.Drawing.Size(34, 18)
		Me.lblWoche1.TabIndex = 17
		Me.lblWoche1.Text = "Jede"
		Me.lblWoche2.AutoSize = True
		Me.lblWoche2.BackColor = System.Drawing.SystemColors.Control
		Me.lblWoche2.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWoche2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWoche2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWoche2.Location = New System.Drawing.Point(96, 32)
		Me.lblWoche2.Name = "lblWoche2"
		Me.lblWoche2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWoche2.Size = New System.Drawing.Size(85, 18)
		Me.lblWoche2.TabIndex = 16
		Me.lblWoche2.Text = "Woche(n) am"
		Me.fraSerieTag.BackColor = System.Drawing.SystemColors.Control
		Me.fraSerieTag.Controls.Add(Me.lblTäglich)
		Me.fraSerieTag.Controls.Add(Me.nudSerieTäglichAnzahl)
		Me.fraSerieTag.Controls.Add(Me.nudSerieTäglichIntervall)
		Me.fraSerieTag.Controls.Add(Me.optSerieTäglich2)
		Me.fraSerieTag.Controls.Add(Me.optSerieTäglich1)
		Me.fraSerieTag.Controls.Add(Me.lblTag1)
		Me.fraSerieTag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSerieTag.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSerieTag.Location = New System.Drawing.Point(128, 8)
		Me.fraSerieTag.Name = "fraSerieTag"
		Me.fraSerieTag.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSerieTag.Size = New System.Drawing.Size(352, 129)
		Me.fraSerieTag.TabIndex = 57
		Me.fraSerieTag.TabStop = False
		Me.fraSerieTag.Text = "Serie täglich"
		Me.lblTäglich.AutoSize = True
		Me.lblTäglich.BackColor = System.Drawing.SystemColors.Control
		Me.lblTäglich.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTäglich.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTäglich.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTäglich.Location = New System.Drawing.Point(96, 96)
		Me.lblTäglich.Name = "lblTäglich"
		Me.lblTäglich.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTäglich.Size = New System.Drawing.Size(54, 18)
		Me.lblTäglich.TabIndex = 56
		Me.lblTäglich.Text = "x täglich"
		Me.nudSerieTäglichAnzahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.nudSerieTäglichAnzahl.Location = New System.Drawing.Point(48, 94)
		Me.nudSerieTäglichAnzahl.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
		Me.nudSerieTäglichAnzahl.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.nudSerieTäglichAnzahl.Name = "nudSerieTäglichAnzahl"
		Me.nudSerieTäglichAnzahl.Size = New System.Drawing.Size(40, 22)
		Me.nudSerieTäglichAnzahl.TabIndex = 55
		Me.nudSerieTäglichAnzahl.Value = New Decimal(New Integer() {1, 0, 0, 0})
		Me.nudSerieTäglichIntervall.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.nudSerieTäglichIntervall.Location = New System.Drawing.Point(64, 26)
		Me.nudSerieTäglichIntervall.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
		Me.nudSerieTäglichIntervall.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.nudSerieTäglichIntervall.Name = "nudSerieTäglichIntervall"
		Me.nudSerieTäglichIntervall.Size = New System.Drawing.Size(40, 22)
		Me.nudSerieTäglichIntervall.TabIndex = 54
		Me.nudSerieTäglichIntervall.Value = New Decimal(New Integer() {1, 0, 0, 0})
		Me.optSerieTäglich2.BackColor = System.Drawing.SystemColors.Control
		Me.optSerieTäglich2.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSerieTäglich2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSerieTäglich2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSerieTäglich2.Location = New System.Drawing.Point(16, 56)
		Me.optSerieTäglich2.Name = "optSerieTäglich2"
		Me.optSerieTäglich2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSerieTäglich2.Size = New System.Drawing.Size(136, 25)
		Me.optSerieTäglich2.TabIndex = 11
		Me.optSerieTäglich2.TabStop = True
		Me.optSerieTäglich2.Text = "Jeden Arbeitstag"
		Me.optSerieTäglich1.BackColor = System.Drawing.SystemColors.Control
		Me.optSerieTäglich1.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSerieTäglich1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSerieTäglich1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSerieTäglich1.Location = New System.Drawing.Point(16, 24)
		Me.optSerieTäglich1.Name = "optSerieTäglich1"
		Me.optSerieTäglich1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSerieTäglich1.Size = New System.Drawing.Size(73, 25)
		Me.optSerieTäglich1.TabIndex = 10
		Me.optSerieTäglich1.TabStop = True
		Me.optSerieTäglich1.Text = "Alle"
		Me.lblTag1.AutoSize = True
		Me.lblTag1.BackColor = System.Drawing.SystemColors.Control
		Me.lblTag1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTag1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTag1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTag1.Location = New System.Drawing.Point(112, 28)
		Me.lblTag1.Name = "lblTag1"
		Me.lblTag1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTag1.Size = New System.Drawing.Size(44, 18)
		Me.lblTag1.TabIndex = 13
		Me.lblTag1.Text = "Tag(e)"
		Me.fraSerieJahr.BackColor = System.Drawing.SystemColors.Control
		Me.fraSerieJahr.Controls.Add(Me.nudSerieJährlichTag)
		Me.fraSerieJahr.Controls.Add(Me.cboSerieJährlichTag)
		Me.fraSerieJahr.Controls.Add(Me.cboSerieJährlichMonat2)
		Me.fraSerieJahr.Controls.Add(Me.cboSerieJährlichMonat1)
		Me.fraSerieJahr.Controls.Add(Me.optSerieJährlich2)
		Me.fraSerieJahr.Controls.Add(Me.optSerieJährlich1)
		Me.fraSerieJahr.Controls.Add(Me.cboSerieJährlichIntervall)
		Me.fraSerieJahr.Controls.Add(Me.lblJahr1)
		Me.fraSerieJahr.Controls.Add(Me.lblJahr2)
		Me.fraSerieJahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSerieJahr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSerieJahr.Location = New System.Drawing.Point(128, 8)
		Me.fraSerieJahr.Name = "fraSerieJahr"
		Me.fraSerieJahr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSerieJahr.Size = New System.Drawing.Size(352, 129)
		Me.fraSerieJahr.TabIndex = 58
		Me.fraSerieJahr.TabStop = False
		Me.fraSerieJahr.Text = "Serie jährlich"
		Me.nudSerieJährlichTag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.nudSerieJährlichTag.Location = New System.Drawing.Point(72, 27)
		Me.nudSerieJährlichTag.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
		Me.nudSerieJährlichTag.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.nudSerieJährlichTag.Name = "nudSerieJährlichTag"
		Me.nudSerieJährlichTag.Size = New System.Drawing.Size(48, 22)
		Me.nudSerieJährlichTag.TabIndex = 52
		Me.nudSerieJährlichTag.Value = New Decimal(New Integer() {1, 0, 0, 0})
		Me.cboSerieJährlichTag.BackColor = System.Drawing.SystemColors.Window
		Me.cboSerieJährlichTag.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboSerieJährlichTag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSerieJährlichTag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboSerieJährlichTag.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboSerieJährlichTag.Items.AddRange(New Object() {"Tag", "Arbeitstag", "Montag", "Dienstag", "Mittwoch", "Donnerstag", "Freitag", "Samstag", "Sonntag"})
		Me.cboSerieJährlichTag.Location = New System.Drawing.Point(136, 72)
		Me.cboSerieJährlichTag.Name = "cboSerieJährlichTag"
		Me.cboSerieJährlichTag.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboSerieJährlichTag.Size = New System.Drawing.Size(81, 24)
		Me.cboSerieJährlichTag.TabIndex = 51
		Me.cboSerieJährlichMonat2.BackColor = System.Drawing.SystemColors.Window
		Me.cboSerieJährlichMonat2.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboSerieJährlichMonat2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSerieJährlichMonat2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboSerieJährlichMonat2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboSerieJährlichMonat2.Location = New System.Drawing.Point(248, 72)
		Me.cboSerieJährlichMonat2.Name = "cboSerieJährlichMonat2"
		Me.cboSerieJährlichMonat2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboSerieJährlichMonat2.Size = New System.Drawing.Size(89, 24)
		Me.cboSerieJährlichMonat2.TabIndex = 49
		Me.cboSerieJährlichMonat1.BackColor = System.Drawing.SystemColors.Window
		Me.cboSerieJährlichMonat1.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboSerieJährlichMonat1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSerieJährlichMonat1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboSerieJährlichMonat1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboSerieJährlichMonat1.Location = New System.Drawing.Point(136, 26)
		Me.cboSerieJährlichMonat1.Name = "cboSerieJährlichMonat1"
		Me.cboSerieJährlichMonat1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboSerieJährlichMonat1.Size = New System.Drawing.Size(81, 24)
		Me.cboSerieJährlichMonat1.TabIndex = 48
		Me.optSerieJährlich2.BackColor = System.Drawing.SystemColors.Control
		Me.optSerieJährlich2.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSerieJährlich2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSerieJährlich2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSerieJährlich2.Location = New System.Drawing.Point(8, 72)
		Me.optSerieJährlich2.Name = "optSerieJährlich2"
		Me.optSerieJährlich2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSerieJährlich2.Size = New System.Drawing.Size(48, 25)
		Me.optSerieJährlich2.TabIndex = 45
		Me.optSerieJährlich2.TabStop = True
		Me.optSerieJährlich2.Text = "Am"
		Me.optSerieJährlich1.BackColor = System.Drawing.SystemColors.Control
		Me.optSerieJährlich1.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSerieJährlich1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSerieJährlich1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSerieJährlich1.Location = New System.Drawing.Point(8, 26)
		Me.optSerieJährlich1.Name = "optSerieJährlich1"
		Me.optSerieJährlich1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSerieJährlich1.Size = New System.Drawing.Size(64, 25)
		Me.optSerieJährlich1.TabIndex = 44
		Me.optSerieJährlich1.TabStop = True
		Me.optSerieJährlich1.Text = "Jeden"
		Me.cboSerieJährlichIntervall.BackColor = System.Drawing.SystemColors.Window
		Me.cboSerieJährlichIntervall.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboSerieJährlichIntervall.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSerieJährlichIntervall.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboSerieJährlichIntervall.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboSerieJährlichIntervall.Items.AddRange(New Object() {"ersten", "zweiten", "dritten", "vierten", "letzten"})
		Me.cboSerieJährlichIntervall.Location = New System.Drawing.Point(64, 72)
		Me.cboSerieJährlichIntervall.Name = "cboSerieJährlichIntervall"
		Me.cboSerieJährlichIntervall.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboSerieJährlichIntervall.Size = New System.Drawing.Size(65, 24)
		Me.cboSerieJährlichIntervall.TabIndex = 43
		Me.lblJahr1.AutoSize = True
		Me.lblJahr1.BackColor = System.Drawing.SystemColors.Control
		Me.lblJahr1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblJahr1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblJahr1.Location = New System.Drawing.Point(224, 75)
		Me.lblJahr1.Name = "lblJahr1"
		Me.lblJahr1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblJahr1.Size = New System.Drawing.Size(19, 18)
		Me.lblJahr1.TabIndex = 50
		Me.lblJahr1.Text = "im"
		Me.lblJahr2.AutoSize = True
		Me.lblJahr2.BackColor = System.Drawing.SystemColors.Control
		Me.lblJahr2.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblJahr2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblJahr2.Location = New System.Drawing.Point(120, 30)
		Me.lblJahr2.Name = "lblJahr2"
		Me.lblJahr2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblJahr2.Size = New System.Drawing.Size(12, 18)
		Me.lblJahr2.TabIndex = 47
		Me.lblJahr2.Text = ". "
		Me.fraZeitraum.BackColor = System.Drawing.SystemColors.Control
		Me.fraZeitraum.Controls.Add(Me.dtpZeitEnde)
		Me.fraZeitraum.Controls.Add(Me.dtpZeitStart)
		Me.fraZeitraum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraZeitraum.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraZeitraum.Location = New System.Drawing.Point(8, 144)
		Me.fraZeitraum.Name = "fraZeitraum"
		Me.fraZeitraum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraZeitraum.Size = New System.Drawing.Size(112, 88)
		Me.fraZeitraum.TabIndex = 59
		Me.fraZeitraum.TabStop = False
		Me.fraZeitraum.Text = "Start und Ende"
		Me.dtpZeitEnde.CustomFormat = "HH:mm"
		Me.dtpZeitEnde.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.dtpZeitEnde.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpZeitEnde.Location = New System.Drawing.Point(8, 56)
		Me.dtpZeitEnde.Name = "dtpZeitEnde"
		Me.dtpZeitEnde.ShowUpDown = True
		Me.dtpZeitEnde.Size = New System.Drawing.Size(64, 22)
		Me.dtpZeitEnde.TabIndex = 1
		Me.dtpZeitStart.CustomFormat = "HH:mm"
		Me.dtpZeitStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.dtpZeitStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpZeitStart.Location = New System.Drawing.Point(8, 24)
		Me.dtpZeitStart.Name = "dtpZeitStart"
		Me.dtpZeitStart.ShowUpDown = True
		Me.dtpZeitStart.Size = New System.Drawing.Size(64, 22)
		Me.dtpZeitStart.TabIndex = 0
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(482, 263)
		Me.Controls.Add(Me.fraZeitraum)
		Me.Controls.Add(Me.tbIntervallBezeichnung)
		Me.Controls.Add(Me.lblBeschreibung)
		Me.Controls.Add(Me.fraStartEnde)
		Me.Controls.Add(Me.fraMuster)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.fraSerieJahr)
		Me.Controls.Add(Me.fraSerieTag)
		Me.Controls.Add(Me.fraSerieWoche)
		Me.Controls.Add(Me.fraSerieMonat)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSelectIntervall"
		Me.Text = "Auswahl Intervall"
		Me.TopMost = True
		Me.fraMuster.ResumeLayout(False)
		Me.fraSerieMonat.ResumeLayout(False)
		CType(Me.nudSerieMonatlichIntervallTag, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.nudSerieMonatlichIntervallMonat1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.nudSerieMonatlichIntervallMonat2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraStartEnde.ResumeLayout(False)
		Me.fraSerieWoche.ResumeLayout(False)
		CType(Me.nudSerieWöchentlichIntervall, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraSerieTag.ResumeLayout(False)
		CType(Me.nudSerieTäglichAnzahl, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.nudSerieTäglichIntervall, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraSerieJahr.ResumeLayout(False)
		CType(Me.nudSerieJährlichTag, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraZeitraum.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents optMusterJahr As System.Windows.Forms.RadioButton
    Public WithEvents optMusterMonat As System.Windows.Forms.RadioButton
    Public WithEvents optMusterWoche As System.Windows.Forms.RadioButton
    Public WithEvents optMusterTag As System.Windows.Forms.RadioButton
    Public WithEvents dtpStart As System.Windows.Forms.DateTimePicker
    Public WithEvents cboSerieMonatlichTag As System.Windows.Forms.ComboBox
    Public WithEvents cboSerieMonatlichIntervall As System.Windows.Forms.ComboBox
    Public WithEvents optSerieMonatlich1 As System.Windows.Forms.RadioButton
    Public WithEvents optSerieMonatlich2 As System.Windows.Forms.RadioButton
    Public WithEvents lblBeschreibung As System.Windows.Forms.Label
    Public WithEvents chkSerieWöchentlichSonntag As System.Windows.Forms.CheckBox
    Public WithEvents chkSerieWöchentlichSamstag As System.Windows.Forms.CheckBox
    Public WithEvents chkSerieWöchentlichFreitag As System.Windows.Forms.CheckBox
    Public WithEvents chkSerieWöchentlichDonnerstag As System.Windows.Forms.CheckBox
    Public WithEvents chkSerieWöchentlichMittwoch As System.Windows.Forms.CheckBox
    Public WithEvents chkSerieWöchentlichDienstag As System.Windows.Forms.CheckBox
    Public WithEvents chkSerieWöchentlichMontag As System.Windows.Forms.CheckBox
    Public WithEvents optSerieTäglich2 As System.Windows.Forms.RadioButton
    Public WithEvents optSerieTäglich1 As System.Windows.Forms.RadioButton
    Public WithEvents fraSerieJahr As System.Windows.Forms.GroupBox
    Public WithEvents cboSerieJährlichTag As System.Windows.Forms.ComboBox
    Public WithEvents cboSerieJährlichMonat2 As System.Windows.Forms.ComboBox
    Public WithEvents cboSerieJährlichMonat1 As System.Windows.Forms.ComboBox
    Public WithEvents optSerieJährlich2 As System.Windows.Forms.RadioButton
    Public WithEvents optSerieJährlich1 As System.Windows.Forms.RadioButton
    Public WithEvents cboSerieJährlichIntervall As System.Windows.Forms.ComboBox
    Public WithEvents dtpEnde As System.Windows.Forms.DateTimePicker
    Public WithEvents fraMuster As System.Windows.Forms.GroupBox
    Public WithEvents fraSerieMonat As System.Windows.Forms.GroupBox
    Public WithEvents fraStartEnde As System.Windows.Forms.GroupBox
    Public WithEvents fraSerieWoche As System.Windows.Forms.GroupBox
    Public WithEvents fraSerieTag As System.Windows.Forms.GroupBox
    Public WithEvents nudSerieMonatlichIntervallMonat2 As System.Windows.Forms.NumericUpDown
    Public WithEvents nudSerieMonatlichIntervallMonat1 As System.Windows.Forms.NumericUpDown
    Public WithEvents nudSerieMonatlichIntervallTag As System.Windows.Forms.NumericUpDown
    Public WithEvents nudSerieJährlichTag As System.Windows.Forms.NumericUpDown
    Public WithEvents nudSerieTäglichIntervall As System.Windows.Forms.NumericUpDown
    Public WithEvents nudSerieWöchentlichIntervall As System.Windows.Forms.NumericUpDown
    Public WithEvents tbIntervallBezeichnung As System.Windows.Forms.TextBox
    Public WithEvents nudSerieTäglichAnzahl As System.Windows.Forms.NumericUpDown
    Public WithEvents fraZeitraum As System.Windows.Forms.GroupBox
    Public WithEvents dtpZeitEnde As System.Windows.Forms.DateTimePicker
    Public WithEvents dtpZeitStart As System.Windows.Forms.DateTimePicker
    Public WithEvents lblMonat4 As System.Windows.Forms.Label
    Public WithEvents lblMonat3 As System.Windows.Forms.Label
    Public WithEvents lblMonat2 As System.Windows.Forms.Label
    Public WithEvents lblMonat1 As System.Windows.Forms.Label
    Public WithEvents lblWoche1 As System.Windows.Forms.Label
    Public WithEvents lblWoche2 As System.Windows.Forms.Label
    Public WithEvents lblTäglich As System.Windows.Forms.Label
    Public WithEvents lblTag1 As System.Windows.Forms.Label
    Public WithEvents lblJahr1 As System.Windows.Forms.Label
    Public WithEvents lblJahr2 As System.Windows.Forms.Label
#End Region
End Class
