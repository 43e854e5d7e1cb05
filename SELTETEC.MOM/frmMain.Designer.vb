Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Die Form überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Public WithEvents mnuMain As System.Windows.Forms.MainMenu
    Public WithEvents mniDatei As System.Windows.Forms.MenuItem
    Public WithEvents mniDateiBeenden As System.Windows.Forms.MenuItem
    Public WithEvents mniHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mniHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mniSonstiges As System.Windows.Forms.MenuItem
    Friend WithEvents mniSonstigesSprache As System.Windows.Forms.MenuItem
    Friend WithEvents mniSonstigesSpracheDeutsch As System.Windows.Forms.MenuItem
    Friend WithEvents mniSonstigesSpracheEnglisch As System.Windows.Forms.MenuItem
    Friend WithEvents imlMain As System.Windows.Forms.ImageList
    Friend WithEvents tbarMain As System.Windows.Forms.ToolBar
    Friend WithEvents tbbStart As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbPause As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbEinstellungen As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbStop As System.Windows.Forms.ToolBarButton
    Friend WithEvents timer As System.Windows.Forms.Timer
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tbpGraph As System.Windows.Forms.TabPage
    Friend WithEvents tbpTable As System.Windows.Forms.TabPage
    Friend WithEvents chrtMain As SoftwareFX.ChartFX.Lite.Chart
    Friend WithEvents gridMain As System.Windows.Forms.DataGrid
    Friend WithEvents mniDateiDatenbankverbindung As System.Windows.Forms.MenuItem
    Friend WithEvents mniDateiDatenexport As System.Windows.Forms.MenuItem

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mniDatei = New System.Windows.Forms.MenuItem
        Me.mniDateiDatenbankverbindung = New System.Windows.Forms.MenuItem
        Me.mniDateiBeenden = New System.Windows.Forms.MenuItem
        Me.mniSonstiges = New System.Windows.Forms.MenuItem
        Me.mniSonstigesSprache = New System.Windows.Forms.MenuItem
        Me.mniSonstigesSpracheDeutsch = New System.Windows.Forms.MenuItem
        Me.mniSonstigesSpracheEnglisch = New System.Windows.Forms.MenuItem
        Me.mniHelp = New System.Windows.Forms.MenuItem
        Me.mniHelpAbout = New System.Windows.Forms.MenuItem
        Me.imlMain = New System.Windows.Forms.ImageList(Me.components)
        Me.tbarMain = New System.Windows.Forms.ToolBar
        Me.tbbStart = New System.Windows.Forms.ToolBarButton
        Me.tbbPause = New System.Windows.Forms.ToolBarButton
        Me.tbbStop = New System.Windows.Forms.ToolBarButton
        Me.tbbEinstellungen = New System.Windows.Forms.ToolBarButton
        Me.timer = New System.Windows.Forms.Timer(Me.components)
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.tbpGraph = New System.Windows.Forms.TabPage
        Me.chrtMain = New SoftwareFX.ChartFX.Lite.Chart
        Me.tbpTable = New System.Windows.Forms.TabPage
        Me.gridMain = New System.Windows.Forms.DataGrid
        Me.mniDateiDatenexport = New System.Windows.Forms.MenuItem
        Me.tabMain.SuspendLayout()
        Me.tbpGraph.SuspendLayout()
        Me.tbpTable.SuspendLayout()
        CType(Me.gridMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mniDatei, Me.mniSonstiges, Me.mniHelp})
        '
        'mniDatei
        '
        Me.mniDatei.Index = 0
        Me.mniDatei.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mniDateiDatenbankverbindung, Me.mniDateiDatenexport, Me.mniDateiBeenden})
        Me.mniDatei.Text = "Datei"
        '
        'mniDateiDatenbankverbindung
        '
        Me.mniDateiDatenbankverbindung.Index = 0
        Me.mniDateiDatenbankverbindung.Text = "Datenbankverbindung"
        '
        'mniDateiBeenden
        '
        Me.mniDateiBeenden.Index = 2
        Me.mniDateiBeenden.Text = "Beenden"
        '
        'mniSonstiges
        '
        Me.mniSonstiges.Index = 1
        Me.mniSonstiges.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mniSonstigesSprache})
        Me.mniSonstiges.Text = "Sonstiges"
        '
        'mniSonstigesSprache
        '
        Me.mniSonstigesSprache.Index = 0
        Me.mniSonstigesSprache.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mniSonstigesSpracheDeutsch, Me.mniSonstigesSpracheEnglisch})
        Me.mniSonstigesSprache.Text = "Sprache"
        '
        'mniSonstigesSpracheDeutsch
        '
        Me.mniSonstigesSpracheDeutsch.Index = 0
        Me.mniSonstigesSpracheDeutsch.Text = "Deutsch"
        '
        'mniSonstigesSpracheEnglisch
        '
        Me.mniSonstigesSpracheEnglisch.Index = 1
        Me.mniSonstigesSpracheEnglisch.Text = "Englisch"
        '
        'mniHelp
        '
        Me.mniHelp.Index = 2
        Me.mniHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mniHelpAbout})
        Me.mniHelp.Text = "?"
        '
        'mniHelpAbout
        '
        Me.mniHelpAbout.Index = 0
        Me.mniHelpAbout.Text = "Über MOM"
        '
        'imlMain
        '
        Me.imlMain.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imlMain.ImageSize = New System.Drawing.Size(40, 40)
        Me.imlMain.ImageStream = CType(resources.GetObject("imlMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlMain.TransparentColor = System.Drawing.Color.White
        '
        'tbarMain
        '
        Me.tbarMain.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbStart, Me.tbbPause, Me.tbbStop, Me.tbbEinstellungen})
        Me.tbarMain.DropDownArrows = True
        Me.tbarMain.ImageList = Me.imlMain
        Me.tbarMain.Location = New System.Drawing.Point(0, 0)
        Me.tbarMain.Name = "tbarMain"
        Me.tbarMain.ShowToolTips = True
        Me.tbarMain.Size = New System.Drawing.Size(472, 52)
        Me.tbarMain.TabIndex = 2
        '
        'tbbStart
        '
        Me.tbbStart.ImageIndex = 0
        Me.tbbStart.Tag = "start"
        '
        'tbbPause
        '
        Me.tbbPause.ImageIndex = 2
        Me.tbbPause.Tag = "pause"
        '
        'tbbStop
        '
        Me.tbbStop.ImageIndex = 1
        Me.tbbStop.Tag = "stop"
        '
        'tbbEinstellungen
        '
        Me.tbbEinstellungen.ImageIndex = 3
        Me.tbbEinstellungen.Tag = "settings"
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tbpGraph)
        Me.tabMain.Controls.Add(Me.tbpTable)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 52)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(472, 345)
        Me.tabMain.TabIndex = 3
        '
        'tbpGraph
        '
        Me.tbpGraph.Controls.Add(Me.chrtMain)
        Me.tbpGraph.Location = New System.Drawing.Point(4, 25)
        Me.tbpGraph.Name = "tbpGraph"
        Me.tbpGraph.Size = New System.Drawing.Size(464, 316)
        Me.tbpGraph.TabIndex = 0
        Me.tbpGraph.Text = "Graph"
        '
        'chrtMain
        '
        Me.chrtMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chrtMain.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chrtMain.Location = New System.Drawing.Point(0, 0)
        Me.chrtMain.Name = "chrtMain"
        Me.chrtMain.Size = New System.Drawing.Size(464, 316)
        Me.chrtMain.TabIndex = 2
        '
        'tbpTable
        '
        Me.tbpTable.Controls.Add(Me.gridMain)
        Me.tbpTable.Location = New System.Drawing.Point(4, 22)
        Me.tbpTable.Name = "tbpTable"
        Me.tbpTable.Size = New System.Drawing.Size(464, 319)
        Me.tbpTable.TabIndex = 1
        Me.tbpTable.Text = "Tabelle"
        '
        'gridMain
        '
        Me.gridMain.CaptionVisible = False
        Me.gridMain.DataMember = ""
        Me.gridMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridMain.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.gridMain.Location = New System.Drawing.Point(0, 0)
        Me.gridMain.Name = "gridMain"
        Me.gridMain.Size = New System.Drawing.Size(464, 319)
        Me.gridMain.TabIndex = 0
        '
        'mniDateiDatenexport
        '
        Me.mniDateiDatenexport.Index = 1
        Me.mniDateiDatenexport.Text = "Datenexport"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(472, 397)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.tbarMain)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "XXX"
        Me.tabMain.ResumeLayout(False)
        Me.tbpGraph.ResumeLayout(False)
        Me.tbpTable.ResumeLayout(False)
        CType(Me.gridMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
