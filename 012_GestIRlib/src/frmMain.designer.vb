Partial Class frmMain
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim Office_ColorScheme As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Dim OfficeThemes_ColorScheme As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim JanusLayoutReference1 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.RootTable.Columns.Column8.ButtonImage")
        Dim JanusLayoutReference2 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.RootTable.Columns.Column9.ButtonImage")
        Dim JanusLayoutReference3 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.RootTable.Columns.Column10.ButtonImage")
        Dim GridEXLayout6 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEXLayout5 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim JanusLayoutReference4 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.RootTable.Columns.Column0.ButtonImage")
        Dim JanusLayoutReference5 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.RootTable.Columns.Column1.ButtonImage")
        Dim GridEXLayout3 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEXLayout4 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEXLayout2 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim JanusLayoutReference6 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.RootTable.Columns.Column6.ButtonImage")
        Dim UIStatusBarPanel1 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel()
        Dim UIStatusBarPanel2 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel()
        Dim UIStatusBarPanel3 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel()
        Me.UiPanelManager1 = New Janus.Windows.UI.Dock.UIPanelManager(Me.components)
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.uiHeader = New Janus.Windows.UI.Dock.UIPanelGroup()
        Me.uiDB = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiDBContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.TopRebar6 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.UiCommandBar9 = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.UiCommandManager3 = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar7 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.new5 = New Janus.Windows.UI.CommandBars.UICommand("new")
        Me.file2 = New Janus.Windows.UI.CommandBars.UICommand("file")
        Me.new6 = New Janus.Windows.UI.CommandBars.UICommand("new")
        Me.apri3 = New Janus.Windows.UI.CommandBars.UICommand("apri")
        Me.Separator8 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.save3 = New Janus.Windows.UI.CommandBars.UICommand("save")
        Me.saveas2 = New Janus.Windows.UI.CommandBars.UICommand("saveas")
        Me.Separator9 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.esci2 = New Janus.Windows.UI.CommandBars.UICommand("esci")
        Me.tools2 = New Janus.Windows.UI.CommandBars.UICommand("tools")
        Me.connetti3 = New Janus.Windows.UI.CommandBars.UICommand("connetti")
        Me.updfrw3 = New Janus.Windows.UI.CommandBars.UICommand("updfrw")
        Me.lang2 = New Janus.Windows.UI.CommandBars.UICommand("lang")
        Me.info2 = New Janus.Windows.UI.CommandBars.UICommand("info")
        Me.about2 = New Janus.Windows.UI.CommandBars.UICommand("about")
        Me.apri4 = New Janus.Windows.UI.CommandBars.UICommand("apri")
        Me.save4 = New Janus.Windows.UI.CommandBars.UICommand("save")
        Me.saveas3 = New Janus.Windows.UI.CommandBars.UICommand("saveas")
        Me.esci3 = New Janus.Windows.UI.CommandBars.UICommand("esci")
        Me.connetti4 = New Janus.Windows.UI.CommandBars.UICommand("connetti")
        Me.updfrw4 = New Janus.Windows.UI.CommandBars.UICommand("updfrw")
        Me.about3 = New Janus.Windows.UI.CommandBars.UICommand("about")
        Me.comport2 = New Janus.Windows.UI.CommandBars.UICommand("comport")
        Me.labelcomport2 = New Janus.Windows.UI.CommandBars.UICommand("labelcomport")
        Me.ImageList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.LeftRebar7 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar7 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.newdbheader = New Janus.Windows.UI.CommandBars.UICommand("new")
        Me.apridbheader = New Janus.Windows.UI.CommandBars.UICommand("apri")
        Me.Separator10 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.savedbheader = New Janus.Windows.UI.CommandBars.UICommand("save")
        Me.saveas6 = New Janus.Windows.UI.CommandBars.UICommand("saveas")
        Me.Separator11 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.connetti5 = New Janus.Windows.UI.CommandBars.UICommand("connetti")
        Me.Separator12 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.updfrw5 = New Janus.Windows.UI.CommandBars.UICommand("updfrw")
        Me.Separator13 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.labelcomport3 = New Janus.Windows.UI.CommandBars.UICommand("labelcomport")
        Me.comport3 = New Janus.Windows.UI.CommandBars.UICommand("comport")
        Me.uiPrj = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPrjContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BottomRebar8 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.UiCommandBar10 = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.UiCommandManager4 = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.new7 = New Janus.Windows.UI.CommandBars.UICommand("new")
        Me.file3 = New Janus.Windows.UI.CommandBars.UICommand("file")
        Me.new8 = New Janus.Windows.UI.CommandBars.UICommand("new")
        Me.apri5 = New Janus.Windows.UI.CommandBars.UICommand("apri")
        Me.Separator14 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.save5 = New Janus.Windows.UI.CommandBars.UICommand("save")
        Me.saveas4 = New Janus.Windows.UI.CommandBars.UICommand("saveas")
        Me.Separator15 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.esci4 = New Janus.Windows.UI.CommandBars.UICommand("esci")
        Me.tools3 = New Janus.Windows.UI.CommandBars.UICommand("tools")
        Me.connetti6 = New Janus.Windows.UI.CommandBars.UICommand("connetti")
        Me.updfrw6 = New Janus.Windows.UI.CommandBars.UICommand("updfrw")
        Me.lang3 = New Janus.Windows.UI.CommandBars.UICommand("lang")
        Me.info3 = New Janus.Windows.UI.CommandBars.UICommand("info")
        Me.about4 = New Janus.Windows.UI.CommandBars.UICommand("about")
        Me.apri6 = New Janus.Windows.UI.CommandBars.UICommand("apri")
        Me.save6 = New Janus.Windows.UI.CommandBars.UICommand("save")
        Me.saveas5 = New Janus.Windows.UI.CommandBars.UICommand("saveas")
        Me.esci5 = New Janus.Windows.UI.CommandBars.UICommand("esci")
        Me.connetti7 = New Janus.Windows.UI.CommandBars.UICommand("connetti")
        Me.updfrw7 = New Janus.Windows.UI.CommandBars.UICommand("updfrw")
        Me.about5 = New Janus.Windows.UI.CommandBars.UICommand("about")
        Me.comport4 = New Janus.Windows.UI.CommandBars.UICommand("comport")
        Me.labelcomport4 = New Janus.Windows.UI.CommandBars.UICommand("labelcomport")
        Me.dummy = New Janus.Windows.UI.CommandBars.UICommand("dummy")
        Me.LeftRebar8 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar8 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.TopRebar7 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.newStereoPrj = New Janus.Windows.UI.CommandBars.UICommand("new")
        Me.apriStereoPrj = New Janus.Windows.UI.CommandBars.UICommand("apri")
        Me.saveStereoPrj = New Janus.Windows.UI.CommandBars.UICommand("save")
        Me.Separator17 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.connetti8 = New Janus.Windows.UI.CommandBars.UICommand("connetti")
        Me.Separator18 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.dwnctrl = New Janus.Windows.UI.CommandBars.UICommand("updfrw")
        Me.Separator19 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.labelcomport5 = New Janus.Windows.UI.CommandBars.UICommand("labelcomport")
        Me.comport5 = New Janus.Windows.UI.CommandBars.UICommand("comport")
        Me.dummy1 = New Janus.Windows.UI.CommandBars.UICommand("dummy")
        Me.uiPNLStereo = New Janus.Windows.UI.Dock.UIPanelGroup()
        Me.uiPNLEventi = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPNLEventiContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.TWStereo = New System.Windows.Forms.TreeView()
        Me.TopRebar8 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.UiCommandBar8 = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.UiCommandEventi = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar9 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.cmdTestEventi = New Janus.Windows.UI.CommandBars.UICommand("cmdTestEventi")
        Me.dwnconfig = New Janus.Windows.UI.CommandBars.UICommand("dwnconfig")
        Me.LeftRebar9 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar9 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.cmdTestEventi1 = New Janus.Windows.UI.CommandBars.UICommand("cmdTestEventi")
        Me.dwnconfig1 = New Janus.Windows.UI.CommandBars.UICommand("dwnconfig")
        Me.uiPNLCMDEventi = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPNLCMDEventiContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.grdEventStereo = New Janus.Windows.GridEX.GridEX()
        Me.grdStereoDescri = New Janus.Windows.GridEX.GridEX()
        Me.TopRebar9 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.UiCommandBar11 = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.UiCommandCMDStereo = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar10 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.cmdDeleteCMDStereo = New Janus.Windows.UI.CommandBars.UICommand("cmdTestEventi")
        Me.LeftRebar10 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar10 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.cmdTestEventi3 = New Janus.Windows.UI.CommandBars.UICommand("cmdTestEventi")
        Me.uiPnlSelect = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPnlSelectContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.grdSelectedCommand = New Janus.Windows.GridEX.GridEX()
        Me.TopRebar5 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.UiCommandBar7 = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.UiCommandSelect = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar6 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.salvaSELECT = New Janus.Windows.UI.CommandBars.UICommand("salvaSELECT")
        Me.dummy2 = New Janus.Windows.UI.CommandBars.UICommand("dummy")
        Me.LeftRebar6 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar6 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.salvaSELECT1 = New Janus.Windows.UI.CommandBars.UICommand("salvaSELECT")
        Me.dummy3 = New Janus.Windows.UI.CommandBars.UICommand("dummy")
        Me.uiPnlGraph = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPnlGraphContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.uiPnlMarche = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPnlMarcheContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.grdBrand = New Janus.Windows.GridEX.GridEX()
        Me.TopRebar2 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.UiCommandBar3 = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.UiCommandMarche = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar3 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.nuovoMarche = New Janus.Windows.UI.CommandBars.UICommand("nuovoMarche")
        Me.eliminaMarche2 = New Janus.Windows.UI.CommandBars.UICommand("eliminaMarche")
        Me.rinominaMarche2 = New Janus.Windows.UI.CommandBars.UICommand("rinominaMarche")
        Me.importaMarche2 = New Janus.Windows.UI.CommandBars.UICommand("importaMarche")
        Me.esportaMarche2 = New Janus.Windows.UI.CommandBars.UICommand("esportaMarche")
        Me.LeftRebar3 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar3 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.nuovoMarche2 = New Janus.Windows.UI.CommandBars.UICommand("nuovoMarche")
        Me.eliminaMarche3 = New Janus.Windows.UI.CommandBars.UICommand("eliminaMarche")
        Me.rinominaMarche3 = New Janus.Windows.UI.CommandBars.UICommand("rinominaMarche")
        Me.importaMarche3 = New Janus.Windows.UI.CommandBars.UICommand("importaMarche")
        Me.esportaMarche3 = New Janus.Windows.UI.CommandBars.UICommand("esportaMarche")
        Me.uiPnlTelecomandi = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPnlTelecomandiContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.grdRemoteCommand = New Janus.Windows.GridEX.GridEX()
        Me.TopRebar3 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.UiCommandBar5 = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.UiCommandTLC = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar4 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.nuovoTLC = New Janus.Windows.UI.CommandBars.UICommand("nuovoTLC")
        Me.rinominaTLC = New Janus.Windows.UI.CommandBars.UICommand("rinominaTLC")
        Me.eliminaTLC = New Janus.Windows.UI.CommandBars.UICommand("eliminaTLC")
        Me.reacq = New Janus.Windows.UI.CommandBars.UICommand("reacq")
        Me.LeftRebar4 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar4 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.nuovoTLC1 = New Janus.Windows.UI.CommandBars.UICommand("nuovoTLC")
        Me.reacq1 = New Janus.Windows.UI.CommandBars.UICommand("reacq")
        Me.Separator7 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.eliminaTLC1 = New Janus.Windows.UI.CommandBars.UICommand("eliminaTLC")
        Me.rinominaTLC1 = New Janus.Windows.UI.CommandBars.UICommand("rinominaTLC")
        Me.unPnlComandi = New Janus.Windows.UI.Dock.UIPanel()
        Me.unPnlComandiContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.grdCommand = New Janus.Windows.GridEX.GridEX()
        Me.TopRebar4 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.UiCommandBar6 = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.UiCommandComandiDisp = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar5 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.nuovoCMDDISP = New Janus.Windows.UI.CommandBars.UICommand("nuovoCMDDISP")
        Me.eliminaCMDDISP = New Janus.Windows.UI.CommandBars.UICommand("eliminaCMDDISP")
        Me.rinominaCMDDISP = New Janus.Windows.UI.CommandBars.UICommand("rinominaCMDDISP")
        Me.cmdSelect4Seq = New Janus.Windows.UI.CommandBars.UICommand("cmdSelect4Seq")
        Me.LeftRebar5 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar5 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.nuovoCMDDISP1 = New Janus.Windows.UI.CommandBars.UICommand("nuovoCMDDISP")
        Me.eliminaCMDDISP1 = New Janus.Windows.UI.CommandBars.UICommand("eliminaCMDDISP")
        Me.rinominaCMDDISP1 = New Janus.Windows.UI.CommandBars.UICommand("rinominaCMDDISP")
        Me.cmdSelect4Seq1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSelect4Seq")
        Me.UiCommandManager1 = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.UiCommandBar1 = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.file1 = New Janus.Windows.UI.CommandBars.UICommand("file")
        Me.tools1 = New Janus.Windows.UI.CommandBars.UICommand("tools")
        Me.lang1 = New Janus.Windows.UI.CommandBars.UICommand("lang")
        Me.info1 = New Janus.Windows.UI.CommandBars.UICommand("info")
        Me.UiCommandBar2 = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.new3 = New Janus.Windows.UI.CommandBars.UICommand("new")
        Me.apri2 = New Janus.Windows.UI.CommandBars.UICommand("apri")
        Me.Separator3 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.save2 = New Janus.Windows.UI.CommandBars.UICommand("save")
        Me.Separator4 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.connetti2 = New Janus.Windows.UI.CommandBars.UICommand("connetti")
        Me.Separator5 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.updfrw2 = New Janus.Windows.UI.CommandBars.UICommand("updfrw")
        Me.Separator6 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.labelcomport1 = New Janus.Windows.UI.CommandBars.UICommand("labelcomport")
        Me.comport1 = New Janus.Windows.UI.CommandBars.UICommand("comport")
        Me.RefreshCom1 = New Janus.Windows.UI.CommandBars.UICommand("RefreshCom")
        Me.new2 = New Janus.Windows.UI.CommandBars.UICommand("new")
        Me.file = New Janus.Windows.UI.CommandBars.UICommand("file")
        Me.new4 = New Janus.Windows.UI.CommandBars.UICommand("new")
        Me.apri1 = New Janus.Windows.UI.CommandBars.UICommand("apri")
        Me.Separator1 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.save1 = New Janus.Windows.UI.CommandBars.UICommand("save")
        Me.saveas1 = New Janus.Windows.UI.CommandBars.UICommand("saveas")
        Me.cmdProgetto1 = New Janus.Windows.UI.CommandBars.UICommand("cmdProgetto")
        Me.cmdDB1 = New Janus.Windows.UI.CommandBars.UICommand("cmdDB")
        Me.Separator2 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.esci1 = New Janus.Windows.UI.CommandBars.UICommand("esci")
        Me.tools = New Janus.Windows.UI.CommandBars.UICommand("tools")
        Me.updfrw1 = New Janus.Windows.UI.CommandBars.UICommand("updfrw")
        Me.Separator21 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.DwnPRJ1 = New Janus.Windows.UI.CommandBars.UICommand("DwnPRJ")
        Me.Separator22 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.TestPRJ1 = New Janus.Windows.UI.CommandBars.UICommand("TestPRJ")
        Me.lang = New Janus.Windows.UI.CommandBars.UICommand("lang")
        Me.langITA1 = New Janus.Windows.UI.CommandBars.UICommand("langITA")
        Me.info = New Janus.Windows.UI.CommandBars.UICommand("info")
        Me.about1 = New Janus.Windows.UI.CommandBars.UICommand("about")
        Me.apri = New Janus.Windows.UI.CommandBars.UICommand("apri")
        Me.save = New Janus.Windows.UI.CommandBars.UICommand("save")
        Me.saveas = New Janus.Windows.UI.CommandBars.UICommand("saveas")
        Me.esci = New Janus.Windows.UI.CommandBars.UICommand("esci")
        Me.connetti = New Janus.Windows.UI.CommandBars.UICommand("connetti")
        Me.updfrw = New Janus.Windows.UI.CommandBars.UICommand("updfrw")
        Me.about = New Janus.Windows.UI.CommandBars.UICommand("about")
        Me.comport = New Janus.Windows.UI.CommandBars.UICommand("comport")
        Me.labelcomport = New Janus.Windows.UI.CommandBars.UICommand("labelcomport")
        Me.cmdProgetto = New Janus.Windows.UI.CommandBars.UICommand("cmdProgetto")
        Me.newPRJ1 = New Janus.Windows.UI.CommandBars.UICommand("newPRJ")
        Me.OpenPRJ1 = New Janus.Windows.UI.CommandBars.UICommand("OpenPRJ")
        Me.Separator16 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.SavePrj1 = New Janus.Windows.UI.CommandBars.UICommand("SavePrj")
        Me.cmdDB = New Janus.Windows.UI.CommandBars.UICommand("cmdDB")
        Me.new10 = New Janus.Windows.UI.CommandBars.UICommand("new")
        Me.apri8 = New Janus.Windows.UI.CommandBars.UICommand("apri")
        Me.Separator20 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.save8 = New Janus.Windows.UI.CommandBars.UICommand("save")
        Me.newPRJ = New Janus.Windows.UI.CommandBars.UICommand("newPRJ")
        Me.OpenPRJ = New Janus.Windows.UI.CommandBars.UICommand("OpenPRJ")
        Me.SavePrj2 = New Janus.Windows.UI.CommandBars.UICommand("SavePrj")
        Me.DwnPRJ = New Janus.Windows.UI.CommandBars.UICommand("DwnPRJ")
        Me.TestPRJ = New Janus.Windows.UI.CommandBars.UICommand("TestPRJ")
        Me.langITA = New Janus.Windows.UI.CommandBars.UICommand("langITA")
        Me.RefreshCom = New Janus.Windows.UI.CommandBars.UICommand("RefreshCom")
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.TopRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.new1 = New Janus.Windows.UI.CommandBars.UICommand("new")
        Me.UiStatusBar1 = New Janus.Windows.UI.StatusBar.UIStatusBar()
        Me.uiPnlTLC = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPnlTLCContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.LeftRebar2 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar2 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.BottomRebar2 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.UiCommandBar4 = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.nuovoMarche1 = New Janus.Windows.UI.CommandBars.UICommand("nuovoMarche")
        Me.eliminaMarche1 = New Janus.Windows.UI.CommandBars.UICommand("eliminaMarche")
        Me.rinominaMarche1 = New Janus.Windows.UI.CommandBars.UICommand("rinominaMarche")
        Me.importaMarche1 = New Janus.Windows.UI.CommandBars.UICommand("importaMarche")
        Me.esportaMarche1 = New Janus.Windows.UI.CommandBars.UICommand("esportaMarche")
        Me.nuovo = New Janus.Windows.UI.CommandBars.UICommand("nuovoMarche")
        Me.eliminaMarche = New Janus.Windows.UI.CommandBars.UICommand("eliminaMarche")
        Me.rinominaMarche = New Janus.Windows.UI.CommandBars.UICommand("rinominaMarche")
        Me.importaMarche = New Janus.Windows.UI.CommandBars.UICommand("importaMarche")
        Me.esportaMarche = New Janus.Windows.UI.CommandBars.UICommand("esportaMarche")
        Me.uiPanel1 = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPanel1Container = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uiPanel2 = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPanel2Container = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TiTotalIRDataSet = New GestIRlib.TiTotalIRDataSet()
        Me.AnA_TYPE_DEVICETableAdapter = New GestIRlib.TiTotalIRDataSetTableAdapters.ANA_TYPE_DEVICETableAdapter()
        Me.AnA_BRANDTableAdapter = New GestIRlib.TiTotalIRDataSetTableAdapters.ANA_BRANDTableAdapter()
        Me.AnA_REMOTE_COMMANDTableAdapter = New GestIRlib.TiTotalIRDataSetTableAdapters.ANA_REMOTE_COMMANDTableAdapter()
        Me.AnA_COMMANDTableAdapter = New GestIRlib.TiTotalIRDataSetTableAdapters.ANA_COMMANDTableAdapter()
        Me.SelecteD_COMMANDTableAdapter = New GestIRlib.TiTotalIRDataSetTableAdapters.SELECTED_COMMANDTableAdapter()
        Me.AnA_DBTableAdapter = New GestIRlib.TiTotalIRDataSetTableAdapters.ANA_DBTableAdapter()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.UiCommandManager2 = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        CType(Me.UiPanelManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiHeader.SuspendLayout()
        CType(Me.uiDB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiDB.SuspendLayout()
        Me.uiDBContainer.SuspendLayout()
        CType(Me.TopRebar6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar6.SuspendLayout()
        CType(Me.UiCommandBar9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandManager3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiPrj, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPrj.SuspendLayout()
        Me.uiPrjContainer.SuspendLayout()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.BottomRebar8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BottomRebar8.SuspendLayout()
        CType(Me.UiCommandBar10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandManager4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiPNLStereo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPNLStereo.SuspendLayout()
        CType(Me.uiPNLEventi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPNLEventi.SuspendLayout()
        Me.uiPNLEventiContainer.SuspendLayout()
        CType(Me.TopRebar8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar8.SuspendLayout()
        CType(Me.UiCommandBar8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandEventi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiPNLCMDEventi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPNLCMDEventi.SuspendLayout()
        Me.uiPNLCMDEventiContainer.SuspendLayout()
        CType(Me.grdEventStereo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdStereoDescri, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar9.SuspendLayout()
        CType(Me.UiCommandBar11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandCMDStereo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiPnlSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPnlSelect.SuspendLayout()
        Me.uiPnlSelectContainer.SuspendLayout()
        CType(Me.grdSelectedCommand, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar5.SuspendLayout()
        CType(Me.UiCommandBar7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiPnlGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPnlGraph.SuspendLayout()
        Me.uiPnlGraphContainer.SuspendLayout()
        CType(Me.uiPnlMarche, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPnlMarche.SuspendLayout()
        Me.uiPnlMarcheContainer.SuspendLayout()
        CType(Me.grdBrand, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar2.SuspendLayout()
        CType(Me.UiCommandBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandMarche, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiPnlTelecomandi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPnlTelecomandi.SuspendLayout()
        Me.uiPnlTelecomandiContainer.SuspendLayout()
        CType(Me.grdRemoteCommand, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar3.SuspendLayout()
        CType(Me.UiCommandBar5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandTLC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.unPnlComandi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.unPnlComandi.SuspendLayout()
        Me.unPnlComandiContainer.SuspendLayout()
        CType(Me.grdCommand, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar4.SuspendLayout()
        CType(Me.UiCommandBar6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandComandiDisp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar1.SuspendLayout()
        CType(Me.uiPnlTLC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPnlTLC.SuspendLayout()
        CType(Me.LeftRebar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandBar4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanel1.SuspendLayout()
        CType(Me.uiPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanel2.SuspendLayout()
        CType(Me.TiTotalIRDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandManager2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UiPanelManager1
        '
        Me.UiPanelManager1.ContainerControl = Me
        Me.UiPanelManager1.VisualStyleManager = Me.VisualStyleManager1
        Me.uiHeader.Id = New System.Guid("d471cf05-56ee-476c-8e12-b36055969fa0")
        Me.uiHeader.StaticGroup = True
        Me.uiDB.Id = New System.Guid("7fb5baaa-6831-42a5-848c-ef034791a2da")
        Me.uiHeader.Panels.Add(Me.uiDB)
        Me.uiPrj.Id = New System.Guid("48057bc0-c76b-41cd-bcdd-51a1408414b0")
        Me.uiHeader.Panels.Add(Me.uiPrj)
        Me.UiPanelManager1.Panels.Add(Me.uiHeader)
        Me.uiPNLStereo.Id = New System.Guid("0d9b28c7-0c48-4360-af0c-b3e7abb0eeb0")
        Me.uiPNLStereo.StaticGroup = True
        Me.uiPNLEventi.Id = New System.Guid("bd290f8f-9ce6-46a1-a873-27dc4631c51d")
        Me.uiPNLStereo.Panels.Add(Me.uiPNLEventi)
        Me.uiPNLCMDEventi.Id = New System.Guid("946adea7-46de-4e34-b735-7683af34db34")
        Me.uiPNLStereo.Panels.Add(Me.uiPNLCMDEventi)
        Me.UiPanelManager1.Panels.Add(Me.uiPNLStereo)
        Me.uiPnlSelect.Id = New System.Guid("3d0e1234-fff0-4a0c-bef6-4a802bf0be21")
        Me.UiPanelManager1.Panels.Add(Me.uiPnlSelect)
        Me.uiPnlGraph.Id = New System.Guid("34c151f5-751b-457d-b7f7-376c432a6c33")
        Me.UiPanelManager1.Panels.Add(Me.uiPnlGraph)
        Me.uiPnlMarche.Id = New System.Guid("21639b50-0e57-4cca-bf4d-a3b61f136250")
        Me.UiPanelManager1.Panels.Add(Me.uiPnlMarche)
        Me.uiPnlTelecomandi.Id = New System.Guid("1ff849b5-d1de-470d-85ac-3f379b79ce30")
        Me.UiPanelManager1.Panels.Add(Me.uiPnlTelecomandi)
        Me.unPnlComandi.Id = New System.Guid("bad94f9d-9f9c-4ec4-bfb2-bb64a92e40e4")
        Me.UiPanelManager1.Panels.Add(Me.unPnlComandi)
        Me.UiPanelManager1.BeginPanelInfo()
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("d471cf05-56ee-476c-8e12-b36055969fa0"), Janus.Windows.UI.Dock.PanelGroupStyle.Tabbed, Janus.Windows.UI.Dock.PanelDockStyle.Top, True, New System.Drawing.Size(837, 51), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("7fb5baaa-6831-42a5-848c-ef034791a2da"), New System.Guid("d471cf05-56ee-476c-8e12-b36055969fa0"), 294, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("48057bc0-c76b-41cd-bcdd-51a1408414b0"), New System.Guid("d471cf05-56ee-476c-8e12-b36055969fa0"), 294, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("0d9b28c7-0c48-4360-af0c-b3e7abb0eeb0"), Janus.Windows.UI.Dock.PanelGroupStyle.Default, Janus.Windows.UI.Dock.PanelDockStyle.Left, True, New System.Drawing.Size(249, 444), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("bd290f8f-9ce6-46a1-a873-27dc4631c51d"), New System.Guid("0d9b28c7-0c48-4360-af0c-b3e7abb0eeb0"), 195, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("946adea7-46de-4e34-b735-7683af34db34"), New System.Guid("0d9b28c7-0c48-4360-af0c-b3e7abb0eeb0"), 245, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("3d0e1234-fff0-4a0c-bef6-4a802bf0be21"), Janus.Windows.UI.Dock.PanelDockStyle.Left, New System.Drawing.Size(249, 444), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("34c151f5-751b-457d-b7f7-376c432a6c33"), Janus.Windows.UI.Dock.PanelDockStyle.Bottom, New System.Drawing.Size(496, 95), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("21639b50-0e57-4cca-bf4d-a3b61f136250"), Janus.Windows.UI.Dock.PanelDockStyle.Fill, New System.Drawing.Size(233, 444), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("1ff849b5-d1de-470d-85ac-3f379b79ce30"), Janus.Windows.UI.Dock.PanelDockStyle.Top, New System.Drawing.Size(355, 200), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("bad94f9d-9f9c-4ec4-bfb2-bb64a92e40e4"), Janus.Windows.UI.Dock.PanelDockStyle.Right, New System.Drawing.Size(355, 244), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("8d1779d8-0023-4a53-9afc-54fbce3f9530"), Janus.Windows.UI.Dock.PanelDockStyle.Left, New System.Drawing.Size(200, 244), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("21639b50-0e57-4cca-bf4d-a3b61f136250"), New System.Drawing.Point(-12, 410), New System.Drawing.Size(200, 200), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("34c151f5-751b-457d-b7f7-376c432a6c33"), New System.Drawing.Point(368, 647), New System.Drawing.Size(200, 200), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("3d0e1234-fff0-4a0c-bef6-4a802bf0be21"), New System.Drawing.Point(677, 425), New System.Drawing.Size(200, 200), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("1ff849b5-d1de-470d-85ac-3f379b79ce30"), New System.Drawing.Point(-1192, 116), New System.Drawing.Size(200, 200), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("bad94f9d-9f9c-4ec4-bfb2-bb64a92e40e4"), New System.Drawing.Point(-1214, 87), New System.Drawing.Size(200, 200), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("4c830106-9c81-4a63-a128-46ec6b1e4a4a"), New System.Drawing.Point(331, 200), New System.Drawing.Size(200, 200), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("d471cf05-56ee-476c-8e12-b36055969fa0"), Janus.Windows.UI.Dock.PanelGroupStyle.Tabbed, True, New System.Drawing.Point(367, 185), New System.Drawing.Size(194, 194), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("7fb5baaa-6831-42a5-848c-ef034791a2da"), New System.Guid("d471cf05-56ee-476c-8e12-b36055969fa0"), 294, False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("48057bc0-c76b-41cd-bcdd-51a1408414b0"), New System.Guid("d471cf05-56ee-476c-8e12-b36055969fa0"), 294, False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("0d9b28c7-0c48-4360-af0c-b3e7abb0eeb0"), Janus.Windows.UI.Dock.PanelGroupStyle.Default, True, New System.Drawing.Point(787, 418), New System.Drawing.Size(200, 200), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("bd290f8f-9ce6-46a1-a873-27dc4631c51d"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("946adea7-46de-4e34-b735-7683af34db34"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.EndPanelInfo()
        '
        'VisualStyleManager1
        '
        Office_ColorScheme.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        Office_ColorScheme.Name = "Office"
        Office_ColorScheme.UseThemes = False
        OfficeThemes_ColorScheme.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        OfficeThemes_ColorScheme.Name = "OfficeThemes"
        Me.VisualStyleManager1.ColorSchemes.Add(Office_ColorScheme)
        Me.VisualStyleManager1.ColorSchemes.Add(OfficeThemes_ColorScheme)
        Me.VisualStyleManager1.DefaultColorScheme = "OfficeThemes"
        '
        'uiHeader
        '
        Me.uiHeader.AllowPanelDrag = Janus.Windows.UI.InheritableBoolean.False
        Me.uiHeader.AllowPanelDrop = Janus.Windows.UI.InheritableBoolean.False
        Me.uiHeader.AllowResize = Janus.Windows.UI.InheritableBoolean.False
        Me.uiHeader.CaptionVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiHeader.FloatingLocation = New System.Drawing.Point(367, 185)
        Me.uiHeader.FloatingSize = New System.Drawing.Size(194, 194)
        Me.uiHeader.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.Tabbed
        resources.ApplyResources(Me.uiHeader, "uiHeader")
        Me.uiHeader.Name = "uiHeader"
        '
        'uiDB
        '
        Me.uiDB.ActiveCaptionMode = Janus.Windows.UI.Dock.ActiveCaptionMode.MDI
        Me.uiDB.AllowPanelDrag = Janus.Windows.UI.InheritableBoolean.False
        Me.uiDB.AllowPanelDrop = Janus.Windows.UI.InheritableBoolean.False
        Me.uiDB.BorderCaption = Janus.Windows.UI.InheritableBoolean.False
        Me.uiDB.BorderPanel = Janus.Windows.UI.InheritableBoolean.False
        Me.uiDB.CaptionFormatStyle.FontBold = Janus.Windows.UI.TriState.True
        Me.uiDB.CaptionFormatStyle.FontSize = 10
        Me.uiDB.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.VS2005
        Me.uiDB.InnerContainer = Me.uiDBContainer
        resources.ApplyResources(Me.uiDB, "uiDB")
        Me.uiDB.Name = "uiDB"
        '
        'uiDBContainer
        '
        Me.uiDBContainer.Controls.Add(Me.TopRebar6)
        resources.ApplyResources(Me.uiDBContainer, "uiDBContainer")
        Me.uiDBContainer.Name = "uiDBContainer"
        '
        'TopRebar6
        '
        Me.TopRebar6.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar9})
        Me.TopRebar6.CommandManager = Me.UiCommandManager3
        Me.TopRebar6.Controls.Add(Me.UiCommandBar9)
        resources.ApplyResources(Me.TopRebar6, "TopRebar6")
        Me.TopRebar6.Name = "TopRebar6"
        '
        'UiCommandBar9
        '
        Me.UiCommandBar9.AllowClose = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar9.AllowCustomize = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar9.AllowMerge = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar9.CommandManager = Me.UiCommandManager3
        Me.UiCommandBar9.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.newdbheader, Me.apridbheader, Me.Separator10, Me.savedbheader, Me.saveas6, Me.Separator11, Me.connetti5, Me.Separator12, Me.updfrw5, Me.Separator13, Me.labelcomport3, Me.comport3})
        Me.UiCommandBar9.FullRow = True
        Me.UiCommandBar9.Key = "CommandBar2"
        resources.ApplyResources(Me.UiCommandBar9, "UiCommandBar9")
        Me.UiCommandBar9.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.UiCommandBar9.Name = "UiCommandBar9"
        Me.UiCommandBar9.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar9.Wrappable = Janus.Windows.UI.InheritableBoolean.True
        '
        'UiCommandManager3
        '
        Me.UiCommandManager3.BottomRebar = Me.BottomRebar7
        Me.UiCommandManager3.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar9})
        Me.UiCommandManager3.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.new5, Me.file2, Me.tools2, Me.lang2, Me.info2, Me.apri4, Me.save4, Me.saveas3, Me.esci3, Me.connetti4, Me.updfrw4, Me.about3, Me.comport2, Me.labelcomport2})
        Me.UiCommandManager3.ContainerControl = Me.uiDBContainer
        Me.UiCommandManager3.Id = New System.Guid("ab7c0c61-fc26-45e0-b3c1-f20486c55c71")
        Me.UiCommandManager3.ImageList = Me.ImageList16
        Me.UiCommandManager3.LeftRebar = Me.LeftRebar7
        Me.UiCommandManager3.RightRebar = Me.RightRebar7
        Me.UiCommandManager3.TopRebar = Me.TopRebar6
        '
        'BottomRebar7
        '
        Me.BottomRebar7.CommandManager = Me.UiCommandManager3
        resources.ApplyResources(Me.BottomRebar7, "BottomRebar7")
        Me.BottomRebar7.Name = "BottomRebar7"
        '
        'new5
        '
        resources.ApplyResources(Me.new5, "new5")
        Me.new5.Key = "new"
        Me.new5.Name = "new5"
        '
        'file2
        '
        Me.file2.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.new6, Me.apri3, Me.Separator8, Me.save3, Me.saveas2, Me.Separator9, Me.esci2})
        Me.file2.Key = "file"
        Me.file2.Name = "file2"
        resources.ApplyResources(Me.file2, "file2")
        '
        'new6
        '
        resources.ApplyResources(Me.new6, "new6")
        Me.new6.Key = "new"
        Me.new6.Name = "new6"
        '
        'apri3
        '
        Me.apri3.Key = "apri"
        Me.apri3.Name = "apri3"
        '
        'Separator8
        '
        Me.Separator8.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator8.Key = "Separator"
        Me.Separator8.Name = "Separator8"
        '
        'save3
        '
        Me.save3.Key = "save"
        Me.save3.Name = "save3"
        Me.save3.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'saveas2
        '
        Me.saveas2.Key = "saveas"
        Me.saveas2.Name = "saveas2"
        '
        'Separator9
        '
        Me.Separator9.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator9.Key = "Separator"
        Me.Separator9.Name = "Separator9"
        '
        'esci2
        '
        Me.esci2.Key = "esci"
        Me.esci2.Name = "esci2"
        '
        'tools2
        '
        Me.tools2.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.connetti3, Me.updfrw3})
        Me.tools2.Key = "tools"
        Me.tools2.Name = "tools2"
        resources.ApplyResources(Me.tools2, "tools2")
        '
        'connetti3
        '
        Me.connetti3.Key = "connetti"
        Me.connetti3.Name = "connetti3"
        '
        'updfrw3
        '
        Me.updfrw3.Key = "updfrw"
        Me.updfrw3.Name = "updfrw3"
        '
        'lang2
        '
        Me.lang2.Key = "lang"
        Me.lang2.Name = "lang2"
        resources.ApplyResources(Me.lang2, "lang2")
        '
        'info2
        '
        Me.info2.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.about2})
        Me.info2.Key = "info"
        Me.info2.Name = "info2"
        resources.ApplyResources(Me.info2, "info2")
        '
        'about2
        '
        Me.about2.Key = "about"
        Me.about2.Name = "about2"
        '
        'apri4
        '
        resources.ApplyResources(Me.apri4, "apri4")
        Me.apri4.Key = "apri"
        Me.apri4.Name = "apri4"
        '
        'save4
        '
        resources.ApplyResources(Me.save4, "save4")
        Me.save4.Key = "save"
        Me.save4.Name = "save4"
        '
        'saveas3
        '
        Me.saveas3.Key = "saveas"
        Me.saveas3.Name = "saveas3"
        resources.ApplyResources(Me.saveas3, "saveas3")
        '
        'esci3
        '
        Me.esci3.Key = "esci"
        Me.esci3.Name = "esci3"
        resources.ApplyResources(Me.esci3, "esci3")
        '
        'connetti4
        '
        Me.connetti4.Key = "connetti"
        Me.connetti4.Name = "connetti4"
        resources.ApplyResources(Me.connetti4, "connetti4")
        '
        'updfrw4
        '
        Me.updfrw4.Key = "updfrw"
        Me.updfrw4.Name = "updfrw4"
        resources.ApplyResources(Me.updfrw4, "updfrw4")
        '
        'about3
        '
        Me.about3.Key = "about"
        Me.about3.Name = "about3"
        resources.ApplyResources(Me.about3, "about3")
        '
        'comport2
        '
        Me.comport2.CommandType = Janus.Windows.UI.CommandBars.CommandType.ComboBoxCommand
        Me.comport2.IsEditableControl = Janus.Windows.UI.InheritableBoolean.True
        Me.comport2.Key = "comport"
        Me.comport2.Name = "comport2"
        '
        'labelcomport2
        '
        Me.labelcomport2.CommandType = Janus.Windows.UI.CommandBars.CommandType.Label
        Me.labelcomport2.Key = "labelcomport"
        Me.labelcomport2.Name = "labelcomport2"
        resources.ApplyResources(Me.labelcomport2, "labelcomport2")
        '
        'ImageList16
        '
        Me.ImageList16.ImageStream = CType(resources.GetObject("ImageList16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList16.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList16.Images.SetKeyName(0, "")
        Me.ImageList16.Images.SetKeyName(1, "")
        Me.ImageList16.Images.SetKeyName(2, "")
        Me.ImageList16.Images.SetKeyName(3, "")
        Me.ImageList16.Images.SetKeyName(4, "")
        Me.ImageList16.Images.SetKeyName(5, "")
        Me.ImageList16.Images.SetKeyName(6, "")
        Me.ImageList16.Images.SetKeyName(7, "")
        Me.ImageList16.Images.SetKeyName(8, "")
        Me.ImageList16.Images.SetKeyName(9, "")
        Me.ImageList16.Images.SetKeyName(10, "")
        Me.ImageList16.Images.SetKeyName(11, "")
        Me.ImageList16.Images.SetKeyName(12, "")
        '
        'LeftRebar7
        '
        Me.LeftRebar7.CommandManager = Me.UiCommandManager3
        resources.ApplyResources(Me.LeftRebar7, "LeftRebar7")
        Me.LeftRebar7.Name = "LeftRebar7"
        '
        'RightRebar7
        '
        Me.RightRebar7.CommandManager = Me.UiCommandManager3
        resources.ApplyResources(Me.RightRebar7, "RightRebar7")
        Me.RightRebar7.Name = "RightRebar7"
        '
        'newdbheader
        '
        resources.ApplyResources(Me.newdbheader, "newdbheader")
        Me.newdbheader.Key = "new"
        Me.newdbheader.Name = "newdbheader"
        '
        'apridbheader
        '
        Me.apridbheader.Key = "apri"
        Me.apridbheader.Name = "apridbheader"
        '
        'Separator10
        '
        Me.Separator10.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator10.Key = "Separator"
        Me.Separator10.Name = "Separator10"
        Me.Separator10.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'savedbheader
        '
        Me.savedbheader.Key = "save"
        Me.savedbheader.Name = "savedbheader"
        '
        'saveas6
        '
        Me.saveas6.Key = "saveas"
        Me.saveas6.Name = "saveas6"
        Me.saveas6.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'Separator11
        '
        Me.Separator11.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator11.Key = "Separator"
        Me.Separator11.Name = "Separator11"
        '
        'connetti5
        '
        Me.connetti5.Key = "connetti"
        Me.connetti5.Name = "connetti5"
        Me.connetti5.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'Separator12
        '
        Me.Separator12.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator12.Key = "Separator"
        Me.Separator12.Name = "Separator12"
        '
        'updfrw5
        '
        Me.updfrw5.Key = "updfrw"
        Me.updfrw5.Name = "updfrw5"
        Me.updfrw5.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'Separator13
        '
        Me.Separator13.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator13.Key = "Separator"
        Me.Separator13.Name = "Separator13"
        Me.Separator13.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'labelcomport3
        '
        Me.labelcomport3.Key = "labelcomport"
        Me.labelcomport3.Name = "labelcomport3"
        Me.labelcomport3.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'comport3
        '
        Me.comport3.Key = "comport"
        Me.comport3.Name = "comport3"
        Me.comport3.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'uiPrj
        '
        Me.uiPrj.ActiveCaptionMode = Janus.Windows.UI.Dock.ActiveCaptionMode.MDI
        Me.uiPrj.AllowPanelDrag = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPrj.AllowPanelDrop = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPrj.AllowResize = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPrj.BorderCaption = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPrj.BorderPanel = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPrj.CaptionFormatStyle.FontBold = Janus.Windows.UI.TriState.True
        Me.uiPrj.CaptionFormatStyle.FontSize = 10
        Me.uiPrj.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.VS2005
        Me.uiPrj.CaptionVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPrj.InnerContainer = Me.uiPrjContainer
        resources.ApplyResources(Me.uiPrj, "uiPrj")
        Me.uiPrj.Name = "uiPrj"
        '
        'uiPrjContainer
        '
        Me.uiPrjContainer.Controls.Add(Me.UiGroupBox1)
        Me.uiPrjContainer.Controls.Add(Me.BottomRebar8)
        resources.ApplyResources(Me.uiPrjContainer, "uiPrjContainer")
        Me.uiPrjContainer.Name = "uiPrjContainer"
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.UiGroupBox1, "UiGroupBox1")
        Me.UiGroupBox1.FormatStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.UiGroupBox1.FormatStyle.BackColorAlphaMode = Janus.Windows.UI.AlphaMode.Use256
        Me.UiGroupBox1.FormatStyle.BackColorGradient = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.UiGroupBox1.FormatStyle.BackgroundGradientMode = Janus.Windows.UI.BackgroundGradientMode.WindowsXP
        Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.Etched
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.UseThemes = False
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Name = "Label1"
        '
        'BottomRebar8
        '
        Me.BottomRebar8.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar10})
        Me.BottomRebar8.CommandManager = Me.UiCommandManager4
        Me.BottomRebar8.Controls.Add(Me.UiCommandBar10)
        resources.ApplyResources(Me.BottomRebar8, "BottomRebar8")
        Me.BottomRebar8.Name = "BottomRebar8"
        '
        'UiCommandBar10
        '
        Me.UiCommandBar10.AllowClose = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar10.AllowCustomize = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar10.AllowMerge = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar10.CommandManager = Me.UiCommandManager4
        Me.UiCommandBar10.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.newStereoPrj, Me.apriStereoPrj, Me.saveStereoPrj, Me.Separator17, Me.connetti8, Me.Separator18, Me.dwnctrl, Me.Separator19, Me.labelcomport5, Me.comport5, Me.dummy1})
        Me.UiCommandBar10.DockStyle = Janus.Windows.UI.CommandBars.BarsDockStyle.None
        Me.UiCommandBar10.FullRow = True
        Me.UiCommandBar10.Key = "CommandBar2"
        resources.ApplyResources(Me.UiCommandBar10, "UiCommandBar10")
        Me.UiCommandBar10.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.UiCommandBar10.Name = "UiCommandBar10"
        Me.UiCommandBar10.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar10.Wrappable = Janus.Windows.UI.InheritableBoolean.True
        '
        'UiCommandManager4
        '
        Me.UiCommandManager4.BottomRebar = Me.BottomRebar8
        Me.UiCommandManager4.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar10})
        Me.UiCommandManager4.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.new7, Me.file3, Me.tools3, Me.lang3, Me.info3, Me.apri6, Me.save6, Me.saveas5, Me.esci5, Me.connetti7, Me.updfrw7, Me.about5, Me.comport4, Me.labelcomport4, Me.dummy})
        Me.UiCommandManager4.ContainerControl = Me.uiPrjContainer
        Me.UiCommandManager4.Id = New System.Guid("0e69479e-2177-45a9-b5bd-6a5856e2ba7f")
        Me.UiCommandManager4.ImageList = Me.ImageList16
        Me.UiCommandManager4.LeftRebar = Me.LeftRebar8
        Me.UiCommandManager4.RightRebar = Me.RightRebar8
        Me.UiCommandManager4.TopRebar = Me.TopRebar7
        '
        'new7
        '
        resources.ApplyResources(Me.new7, "new7")
        Me.new7.Key = "new"
        Me.new7.Name = "new7"
        '
        'file3
        '
        Me.file3.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.new8, Me.apri5, Me.Separator14, Me.save5, Me.saveas4, Me.Separator15, Me.esci4})
        Me.file3.Key = "file"
        Me.file3.Name = "file3"
        resources.ApplyResources(Me.file3, "file3")
        '
        'new8
        '
        resources.ApplyResources(Me.new8, "new8")
        Me.new8.Key = "new"
        Me.new8.Name = "new8"
        '
        'apri5
        '
        Me.apri5.Key = "apri"
        Me.apri5.Name = "apri5"
        '
        'Separator14
        '
        Me.Separator14.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator14.Key = "Separator"
        Me.Separator14.Name = "Separator14"
        '
        'save5
        '
        Me.save5.Key = "save"
        Me.save5.Name = "save5"
        Me.save5.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'saveas4
        '
        Me.saveas4.Key = "saveas"
        Me.saveas4.Name = "saveas4"
        '
        'Separator15
        '
        Me.Separator15.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator15.Key = "Separator"
        Me.Separator15.Name = "Separator15"
        '
        'esci4
        '
        Me.esci4.Key = "esci"
        Me.esci4.Name = "esci4"
        '
        'tools3
        '
        Me.tools3.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.connetti6, Me.updfrw6})
        Me.tools3.Key = "tools"
        Me.tools3.Name = "tools3"
        resources.ApplyResources(Me.tools3, "tools3")
        '
        'connetti6
        '
        Me.connetti6.Key = "connetti"
        Me.connetti6.Name = "connetti6"
        '
        'updfrw6
        '
        Me.updfrw6.Key = "updfrw"
        Me.updfrw6.Name = "updfrw6"
        '
        'lang3
        '
        Me.lang3.Key = "lang"
        Me.lang3.Name = "lang3"
        resources.ApplyResources(Me.lang3, "lang3")
        '
        'info3
        '
        Me.info3.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.about4})
        Me.info3.Key = "info"
        Me.info3.Name = "info3"
        resources.ApplyResources(Me.info3, "info3")
        '
        'about4
        '
        Me.about4.Key = "about"
        Me.about4.Name = "about4"
        '
        'apri6
        '
        resources.ApplyResources(Me.apri6, "apri6")
        Me.apri6.Key = "apri"
        Me.apri6.Name = "apri6"
        '
        'save6
        '
        resources.ApplyResources(Me.save6, "save6")
        Me.save6.Key = "save"
        Me.save6.Name = "save6"
        '
        'saveas5
        '
        Me.saveas5.Key = "saveas"
        Me.saveas5.Name = "saveas5"
        resources.ApplyResources(Me.saveas5, "saveas5")
        '
        'esci5
        '
        Me.esci5.Key = "esci"
        Me.esci5.Name = "esci5"
        resources.ApplyResources(Me.esci5, "esci5")
        '
        'connetti7
        '
        Me.connetti7.Key = "connetti"
        Me.connetti7.Name = "connetti7"
        resources.ApplyResources(Me.connetti7, "connetti7")
        '
        'updfrw7
        '
        Me.updfrw7.Key = "updfrw"
        Me.updfrw7.Name = "updfrw7"
        resources.ApplyResources(Me.updfrw7, "updfrw7")
        '
        'about5
        '
        Me.about5.Key = "about"
        Me.about5.Name = "about5"
        resources.ApplyResources(Me.about5, "about5")
        '
        'comport4
        '
        Me.comport4.CommandType = Janus.Windows.UI.CommandBars.CommandType.ComboBoxCommand
        Me.comport4.IsEditableControl = Janus.Windows.UI.InheritableBoolean.True
        Me.comport4.Key = "comport"
        Me.comport4.Name = "comport4"
        '
        'labelcomport4
        '
        Me.labelcomport4.CommandType = Janus.Windows.UI.CommandBars.CommandType.Label
        Me.labelcomport4.Key = "labelcomport"
        Me.labelcomport4.Name = "labelcomport4"
        resources.ApplyResources(Me.labelcomport4, "labelcomport4")
        '
        'dummy
        '
        Me.dummy.Key = "dummy"
        Me.dummy.Name = "dummy"
        '
        'LeftRebar8
        '
        Me.LeftRebar8.CommandManager = Me.UiCommandManager4
        resources.ApplyResources(Me.LeftRebar8, "LeftRebar8")
        Me.LeftRebar8.Name = "LeftRebar8"
        '
        'RightRebar8
        '
        Me.RightRebar8.CommandManager = Me.UiCommandManager4
        resources.ApplyResources(Me.RightRebar8, "RightRebar8")
        Me.RightRebar8.Name = "RightRebar8"
        '
        'TopRebar7
        '
        Me.TopRebar7.CommandManager = Me.UiCommandManager4
        resources.ApplyResources(Me.TopRebar7, "TopRebar7")
        Me.TopRebar7.Name = "TopRebar7"
        '
        'newStereoPrj
        '
        resources.ApplyResources(Me.newStereoPrj, "newStereoPrj")
        Me.newStereoPrj.Key = "new"
        Me.newStereoPrj.Name = "newStereoPrj"
        '
        'apriStereoPrj
        '
        Me.apriStereoPrj.Key = "apri"
        Me.apriStereoPrj.Name = "apriStereoPrj"
        '
        'saveStereoPrj
        '
        Me.saveStereoPrj.Key = "save"
        Me.saveStereoPrj.Name = "saveStereoPrj"
        '
        'Separator17
        '
        Me.Separator17.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator17.Key = "Separator"
        Me.Separator17.Name = "Separator17"
        '
        'connetti8
        '
        Me.connetti8.Key = "connetti"
        Me.connetti8.Name = "connetti8"
        Me.connetti8.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'Separator18
        '
        Me.Separator18.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator18.Key = "Separator"
        Me.Separator18.Name = "Separator18"
        '
        'dwnctrl
        '
        resources.ApplyResources(Me.dwnctrl, "dwnctrl")
        Me.dwnctrl.Key = "updfrw"
        Me.dwnctrl.Name = "dwnctrl"
        '
        'Separator19
        '
        Me.Separator19.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator19.Key = "Separator"
        Me.Separator19.Name = "Separator19"
        Me.Separator19.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'labelcomport5
        '
        Me.labelcomport5.Key = "labelcomport"
        Me.labelcomport5.Name = "labelcomport5"
        Me.labelcomport5.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'comport5
        '
        Me.comport5.Key = "comport"
        Me.comport5.Name = "comport5"
        Me.comport5.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'dummy1
        '
        Me.dummy1.Enabled = Janus.Windows.UI.InheritableBoolean.False
        Me.dummy1.Key = "dummy"
        Me.dummy1.Name = "dummy1"
        '
        'uiPNLStereo
        '
        Me.uiPNLStereo.ActiveCaptionMode = Janus.Windows.UI.Dock.ActiveCaptionMode.MDI
        Me.uiPNLStereo.AllowPanelDrag = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPNLStereo.AllowPanelDrop = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPNLStereo.AllowResize = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPNLStereo.AutoHideButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPNLStereo.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.VS2005
        Me.uiPNLStereo.CaptionVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPNLStereo.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPNLStereo.FloatingLocation = New System.Drawing.Point(787, 418)
        resources.ApplyResources(Me.uiPNLStereo, "uiPNLStereo")
        Me.uiPNLStereo.Name = "uiPNLStereo"
        '
        'uiPNLEventi
        '
        Me.uiPNLEventi.ActiveCaptionMode = Janus.Windows.UI.Dock.ActiveCaptionMode.MDI
        Me.uiPNLEventi.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.VS2005
        Me.uiPNLEventi.InnerContainer = Me.uiPNLEventiContainer
        resources.ApplyResources(Me.uiPNLEventi, "uiPNLEventi")
        Me.uiPNLEventi.Name = "uiPNLEventi"
        '
        'uiPNLEventiContainer
        '
        Me.uiPNLEventiContainer.Controls.Add(Me.TWStereo)
        Me.uiPNLEventiContainer.Controls.Add(Me.TopRebar8)
        resources.ApplyResources(Me.uiPNLEventiContainer, "uiPNLEventiContainer")
        Me.uiPNLEventiContainer.Name = "uiPNLEventiContainer"
        '
        'TWStereo
        '
        resources.ApplyResources(Me.TWStereo, "TWStereo")
        Me.TWStereo.HideSelection = False
        Me.TWStereo.Name = "TWStereo"
        Me.TWStereo.Nodes.AddRange(New System.Windows.Forms.TreeNode() {CType(resources.GetObject("TWStereo.Nodes"), System.Windows.Forms.TreeNode), CType(resources.GetObject("TWStereo.Nodes1"), System.Windows.Forms.TreeNode), CType(resources.GetObject("TWStereo.Nodes2"), System.Windows.Forms.TreeNode), CType(resources.GetObject("TWStereo.Nodes3"), System.Windows.Forms.TreeNode), CType(resources.GetObject("TWStereo.Nodes4"), System.Windows.Forms.TreeNode), CType(resources.GetObject("TWStereo.Nodes5"), System.Windows.Forms.TreeNode)})
        '
        'TopRebar8
        '
        Me.TopRebar8.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar8})
        Me.TopRebar8.CommandManager = Me.UiCommandEventi
        Me.TopRebar8.Controls.Add(Me.UiCommandBar8)
        resources.ApplyResources(Me.TopRebar8, "TopRebar8")
        Me.TopRebar8.Name = "TopRebar8"
        '
        'UiCommandBar8
        '
        Me.UiCommandBar8.AllowClose = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar8.AllowCustomize = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar8.AllowMerge = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar8.CommandManager = Me.UiCommandEventi
        Me.UiCommandBar8.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdTestEventi1, Me.dwnconfig1})
        Me.UiCommandBar8.FullRow = True
        Me.UiCommandBar8.Key = "CommandBar1"
        resources.ApplyResources(Me.UiCommandBar8, "UiCommandBar8")
        Me.UiCommandBar8.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.UiCommandBar8.Name = "UiCommandBar8"
        Me.UiCommandBar8.ShowAddRemoveButton = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar8.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        '
        'UiCommandEventi
        '
        Me.UiCommandEventi.BottomRebar = Me.BottomRebar9
        Me.UiCommandEventi.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar8})
        Me.UiCommandEventi.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdTestEventi, Me.dwnconfig})
        Me.UiCommandEventi.ContainerControl = Me.uiPNLEventiContainer
        Me.UiCommandEventi.Id = New System.Guid("bc1d97d3-7d55-4378-92a5-065e5c7169f0")
        Me.UiCommandEventi.LeftRebar = Me.LeftRebar9
        Me.UiCommandEventi.RightRebar = Me.RightRebar9
        Me.UiCommandEventi.TopRebar = Me.TopRebar8
        '
        'BottomRebar9
        '
        Me.BottomRebar9.CommandManager = Me.UiCommandEventi
        resources.ApplyResources(Me.BottomRebar9, "BottomRebar9")
        Me.BottomRebar9.Name = "BottomRebar9"
        '
        'cmdTestEventi
        '
        resources.ApplyResources(Me.cmdTestEventi, "cmdTestEventi")
        Me.cmdTestEventi.Key = "cmdTestEventi"
        Me.cmdTestEventi.Name = "cmdTestEventi"
        '
        'dwnconfig
        '
        resources.ApplyResources(Me.dwnconfig, "dwnconfig")
        Me.dwnconfig.Key = "dwnconfig"
        Me.dwnconfig.Name = "dwnconfig"
        '
        'LeftRebar9
        '
        Me.LeftRebar9.CommandManager = Me.UiCommandEventi
        resources.ApplyResources(Me.LeftRebar9, "LeftRebar9")
        Me.LeftRebar9.Name = "LeftRebar9"
        '
        'RightRebar9
        '
        Me.RightRebar9.CommandManager = Me.UiCommandEventi
        resources.ApplyResources(Me.RightRebar9, "RightRebar9")
        Me.RightRebar9.Name = "RightRebar9"
        '
        'cmdTestEventi1
        '
        Me.cmdTestEventi1.Key = "cmdTestEventi"
        Me.cmdTestEventi1.Name = "cmdTestEventi1"
        '
        'dwnconfig1
        '
        Me.dwnconfig1.Key = "dwnconfig"
        Me.dwnconfig1.Name = "dwnconfig1"
        Me.dwnconfig1.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'uiPNLCMDEventi
        '
        Me.uiPNLCMDEventi.ActiveCaptionMode = Janus.Windows.UI.Dock.ActiveCaptionMode.MDI
        Me.uiPNLCMDEventi.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.VS2005
        Me.uiPNLCMDEventi.InnerContainer = Me.uiPNLCMDEventiContainer
        resources.ApplyResources(Me.uiPNLCMDEventi, "uiPNLCMDEventi")
        Me.uiPNLCMDEventi.Name = "uiPNLCMDEventi"
        '
        'uiPNLCMDEventiContainer
        '
        Me.uiPNLCMDEventiContainer.Controls.Add(Me.grdEventStereo)
        Me.uiPNLCMDEventiContainer.Controls.Add(Me.grdStereoDescri)
        Me.uiPNLCMDEventiContainer.Controls.Add(Me.TopRebar9)
        resources.ApplyResources(Me.uiPNLCMDEventiContainer, "uiPNLCMDEventiContainer")
        Me.uiPNLCMDEventiContainer.Name = "uiPNLCMDEventiContainer"
        '
        'grdEventStereo
        '
        Me.grdEventStereo.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
        JanusLayoutReference1.Instance = CType(resources.GetObject("grdEventStereo_DesignTimeLayout_Reference_0.Instance"), Object)
        JanusLayoutReference2.Instance = CType(resources.GetObject("grdEventStereo_DesignTimeLayout_Reference_1.Instance"), Object)
        JanusLayoutReference3.Instance = CType(resources.GetObject("grdEventStereo_DesignTimeLayout_Reference_2.Instance"), Object)
        GridEXLayout1.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {JanusLayoutReference1, JanusLayoutReference2, JanusLayoutReference3})
        resources.ApplyResources(GridEXLayout1, "grdEventStereo_DesignTimeLayout")
        Me.grdEventStereo.DesignTimeLayout = GridEXLayout1
        resources.ApplyResources(Me.grdEventStereo, "grdEventStereo")
        Me.grdEventStereo.GroupByBoxVisible = False
        Me.grdEventStereo.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.grdEventStereo.Name = "grdEventStereo"
        Me.grdEventStereo.UpdateMode = Janus.Windows.GridEX.UpdateMode.CellUpdate
        Me.grdEventStereo.UpdateOnLeave = False
        Me.grdEventStereo.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'grdStereoDescri
        '
        Me.grdStereoDescri.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
        resources.ApplyResources(GridEXLayout6, "grdStereoDescri_DesignTimeLayout")
        Me.grdStereoDescri.DesignTimeLayout = GridEXLayout6
        resources.ApplyResources(Me.grdStereoDescri, "grdStereoDescri")
        Me.grdStereoDescri.GroupByBoxVisible = False
        Me.grdStereoDescri.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.grdStereoDescri.Name = "grdStereoDescri"
        Me.grdStereoDescri.UpdateMode = Janus.Windows.GridEX.UpdateMode.CellUpdate
        Me.grdStereoDescri.UpdateOnLeave = False
        Me.grdStereoDescri.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'TopRebar9
        '
        Me.TopRebar9.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar11})
        Me.TopRebar9.CommandManager = Me.UiCommandCMDStereo
        Me.TopRebar9.Controls.Add(Me.UiCommandBar11)
        resources.ApplyResources(Me.TopRebar9, "TopRebar9")
        Me.TopRebar9.Name = "TopRebar9"
        '
        'UiCommandBar11
        '
        Me.UiCommandBar11.AllowClose = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar11.AllowCustomize = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar11.AllowMerge = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar11.CommandManager = Me.UiCommandCMDStereo
        Me.UiCommandBar11.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdTestEventi3})
        Me.UiCommandBar11.FullRow = True
        Me.UiCommandBar11.Key = "CommandBar1"
        resources.ApplyResources(Me.UiCommandBar11, "UiCommandBar11")
        Me.UiCommandBar11.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.UiCommandBar11.Name = "UiCommandBar11"
        Me.UiCommandBar11.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        '
        'UiCommandCMDStereo
        '
        Me.UiCommandCMDStereo.BottomRebar = Me.BottomRebar10
        Me.UiCommandCMDStereo.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar11})
        Me.UiCommandCMDStereo.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdDeleteCMDStereo})
        Me.UiCommandCMDStereo.ContainerControl = Me.uiPNLCMDEventiContainer
        Me.UiCommandCMDStereo.Id = New System.Guid("ba55b545-5d59-4639-b6e7-07b532adc79d")
        Me.UiCommandCMDStereo.ImageList = Me.ImageList16
        Me.UiCommandCMDStereo.LeftRebar = Me.LeftRebar10
        Me.UiCommandCMDStereo.RightRebar = Me.RightRebar10
        Me.UiCommandCMDStereo.TopRebar = Me.TopRebar9
        '
        'BottomRebar10
        '
        Me.BottomRebar10.CommandManager = Me.UiCommandCMDStereo
        resources.ApplyResources(Me.BottomRebar10, "BottomRebar10")
        Me.BottomRebar10.Name = "BottomRebar10"
        '
        'cmdDeleteCMDStereo
        '
        resources.ApplyResources(Me.cmdDeleteCMDStereo, "cmdDeleteCMDStereo")
        Me.cmdDeleteCMDStereo.Key = "cmdTestEventi"
        Me.cmdDeleteCMDStereo.Name = "cmdDeleteCMDStereo"
        '
        'LeftRebar10
        '
        Me.LeftRebar10.CommandManager = Me.UiCommandCMDStereo
        resources.ApplyResources(Me.LeftRebar10, "LeftRebar10")
        Me.LeftRebar10.Name = "LeftRebar10"
        '
        'RightRebar10
        '
        Me.RightRebar10.CommandManager = Me.UiCommandCMDStereo
        resources.ApplyResources(Me.RightRebar10, "RightRebar10")
        Me.RightRebar10.Name = "RightRebar10"
        '
        'cmdTestEventi3
        '
        Me.cmdTestEventi3.Key = "cmdTestEventi"
        Me.cmdTestEventi3.Name = "cmdTestEventi3"
        '
        'uiPnlSelect
        '
        Me.uiPnlSelect.ActiveCaptionMode = Janus.Windows.UI.Dock.ActiveCaptionMode.MDI
        Me.uiPnlSelect.AllowPanelDrag = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPnlSelect.AllowPanelDrop = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPnlSelect.AutoHideButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPnlSelect.CaptionDoubleClickAction = Janus.Windows.UI.Dock.CaptionDoubleClickAction.None
        Me.uiPnlSelect.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.VS2005
        Me.uiPnlSelect.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        resources.ApplyResources(Me.uiPnlSelect, "uiPnlSelect")
        Me.uiPnlSelect.FloatingLocation = New System.Drawing.Point(677, 425)
        Me.uiPnlSelect.InnerContainer = Me.uiPnlSelectContainer
        Me.uiPnlSelect.Name = "uiPnlSelect"
        '
        'uiPnlSelectContainer
        '
        Me.uiPnlSelectContainer.Controls.Add(Me.grdSelectedCommand)
        Me.uiPnlSelectContainer.Controls.Add(Me.TopRebar5)
        Me.uiPnlSelectContainer.Controls.Add(Me.LeftRebar6)
        Me.uiPnlSelectContainer.Controls.Add(Me.RightRebar6)
        Me.uiPnlSelectContainer.Controls.Add(Me.BottomRebar6)
        resources.ApplyResources(Me.uiPnlSelectContainer, "uiPnlSelectContainer")
        Me.uiPnlSelectContainer.Name = "uiPnlSelectContainer"
        '
        'grdSelectedCommand
        '
        Me.grdSelectedCommand.AllowCardSizing = False
        Me.grdSelectedCommand.AllowColumnDrag = False
        Me.grdSelectedCommand.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        JanusLayoutReference4.Instance = CType(resources.GetObject("grdSelectedCommand_DesignTimeLayout_Reference_0.Instance"), Object)
        JanusLayoutReference5.Instance = CType(resources.GetObject("grdSelectedCommand_DesignTimeLayout_Reference_1.Instance"), Object)
        GridEXLayout5.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {JanusLayoutReference4, JanusLayoutReference5})
        resources.ApplyResources(GridEXLayout5, "grdSelectedCommand_DesignTimeLayout")
        Me.grdSelectedCommand.DesignTimeLayout = GridEXLayout5
        resources.ApplyResources(Me.grdSelectedCommand, "grdSelectedCommand")
        Me.grdSelectedCommand.FocusCellFormatStyle.BackColor = System.Drawing.SystemColors.Highlight
        Me.grdSelectedCommand.FocusCellFormatStyle.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdSelectedCommand.FocusStyle = Janus.Windows.GridEX.FocusStyle.Solid
        Me.grdSelectedCommand.GroupByBoxVisible = False
        Me.grdSelectedCommand.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.grdSelectedCommand.Name = "grdSelectedCommand"
        Me.grdSelectedCommand.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        Me.grdSelectedCommand.VisualStyleManager = Me.VisualStyleManager1
        '
        'TopRebar5
        '
        Me.TopRebar5.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar7})
        Me.TopRebar5.CommandManager = Me.UiCommandSelect
        Me.TopRebar5.Controls.Add(Me.UiCommandBar7)
        resources.ApplyResources(Me.TopRebar5, "TopRebar5")
        Me.TopRebar5.Name = "TopRebar5"
        '
        'UiCommandBar7
        '
        Me.UiCommandBar7.CommandManager = Me.UiCommandSelect
        Me.UiCommandBar7.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.salvaSELECT1, Me.dummy3})
        Me.UiCommandBar7.FullRow = True
        Me.UiCommandBar7.Key = "CommandBar1"
        resources.ApplyResources(Me.UiCommandBar7, "UiCommandBar7")
        Me.UiCommandBar7.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.UiCommandBar7.Name = "UiCommandBar7"
        Me.UiCommandBar7.ShowAddRemoveButton = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar7.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar7.Wrappable = Janus.Windows.UI.InheritableBoolean.True
        '
        'UiCommandSelect
        '
        Me.UiCommandSelect.BottomRebar = Me.BottomRebar6
        Me.UiCommandSelect.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar7})
        Me.UiCommandSelect.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.salvaSELECT, Me.dummy2})
        Me.UiCommandSelect.ContainerControl = Me.uiPnlSelectContainer
        Me.UiCommandSelect.Id = New System.Guid("98922c52-5a6c-4292-9fc5-d39d9ca554c4")
        Me.UiCommandSelect.ImageList = Me.ImageList16
        Me.UiCommandSelect.LeftRebar = Me.LeftRebar6
        Me.UiCommandSelect.RightRebar = Me.RightRebar6
        Me.UiCommandSelect.TopRebar = Me.TopRebar5
        Me.UiCommandSelect.VisualStyleManager = Me.VisualStyleManager1
        '
        'BottomRebar6
        '
        Me.BottomRebar6.CommandManager = Me.UiCommandSelect
        resources.ApplyResources(Me.BottomRebar6, "BottomRebar6")
        Me.BottomRebar6.Name = "BottomRebar6"
        '
        'salvaSELECT
        '
        resources.ApplyResources(Me.salvaSELECT, "salvaSELECT")
        Me.salvaSELECT.Key = "salvaSELECT"
        Me.salvaSELECT.Name = "salvaSELECT"
        '
        'dummy2
        '
        Me.dummy2.Enabled = Janus.Windows.UI.InheritableBoolean.False
        Me.dummy2.Key = "dummy"
        Me.dummy2.Name = "dummy2"
        '
        'LeftRebar6
        '
        Me.LeftRebar6.CommandManager = Me.UiCommandSelect
        resources.ApplyResources(Me.LeftRebar6, "LeftRebar6")
        Me.LeftRebar6.Name = "LeftRebar6"
        '
        'RightRebar6
        '
        Me.RightRebar6.CommandManager = Me.UiCommandSelect
        resources.ApplyResources(Me.RightRebar6, "RightRebar6")
        Me.RightRebar6.Name = "RightRebar6"
        '
        'salvaSELECT1
        '
        Me.salvaSELECT1.Key = "salvaSELECT"
        Me.salvaSELECT1.Name = "salvaSELECT1"
        '
        'dummy3
        '
        Me.dummy3.Key = "dummy"
        Me.dummy3.Name = "dummy3"
        '
        'uiPnlGraph
        '
        Me.uiPnlGraph.ActiveCaptionMode = Janus.Windows.UI.Dock.ActiveCaptionMode.MDI
        Me.uiPnlGraph.AllowPanelDrag = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPnlGraph.AllowPanelDrop = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPnlGraph.AutoHideButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPnlGraph.CaptionDoubleClickAction = Janus.Windows.UI.Dock.CaptionDoubleClickAction.None
        resources.ApplyResources(Me.uiPnlGraph, "uiPnlGraph")
        Me.uiPnlGraph.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.VS2005
        Me.uiPnlGraph.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPnlGraph.FloatingLocation = New System.Drawing.Point(368, 647)
        Me.uiPnlGraph.InnerContainer = Me.uiPnlGraphContainer
        Me.uiPnlGraph.Name = "uiPnlGraph"
        '
        'uiPnlGraphContainer
        '
        Me.uiPnlGraphContainer.Controls.Add(Me.Button1)
        resources.ApplyResources(Me.uiPnlGraphContainer, "uiPnlGraphContainer")
        Me.uiPnlGraphContainer.Name = "uiPnlGraphContainer"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'uiPnlMarche
        '
        Me.uiPnlMarche.ActiveCaptionMode = Janus.Windows.UI.Dock.ActiveCaptionMode.MDI
        Me.uiPnlMarche.AllowPanelDrag = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPnlMarche.AllowPanelDrop = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPnlMarche.AutoHideButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPnlMarche.CaptionDoubleClickAction = Janus.Windows.UI.Dock.CaptionDoubleClickAction.None
        Me.uiPnlMarche.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.VS2005
        Me.uiPnlMarche.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPnlMarche.FloatingLocation = New System.Drawing.Point(-12, 410)
        Me.uiPnlMarche.InnerContainer = Me.uiPnlMarcheContainer
        resources.ApplyResources(Me.uiPnlMarche, "uiPnlMarche")
        Me.uiPnlMarche.Name = "uiPnlMarche"
        '
        'uiPnlMarcheContainer
        '
        Me.uiPnlMarcheContainer.Controls.Add(Me.grdBrand)
        Me.uiPnlMarcheContainer.Controls.Add(Me.TopRebar2)
        resources.ApplyResources(Me.uiPnlMarcheContainer, "uiPnlMarcheContainer")
        Me.uiPnlMarcheContainer.Name = "uiPnlMarcheContainer"
        '
        'grdBrand
        '
        Me.grdBrand.AllowCardSizing = False
        Me.grdBrand.AllowColumnDrag = False
        Me.grdBrand.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        resources.ApplyResources(GridEXLayout3, "grdBrand_DesignTimeLayout")
        Me.grdBrand.DesignTimeLayout = GridEXLayout3
        resources.ApplyResources(Me.grdBrand, "grdBrand")
        Me.grdBrand.FocusCellFormatStyle.BackColor = System.Drawing.SystemColors.Highlight
        Me.grdBrand.FocusCellFormatStyle.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdBrand.GroupByBoxVisible = False
        Me.grdBrand.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.grdBrand.Hierarchical = True
        Me.grdBrand.Name = "grdBrand"
        Me.grdBrand.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'TopRebar2
        '
        Me.TopRebar2.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar3})
        Me.TopRebar2.CommandManager = Me.UiCommandMarche
        Me.TopRebar2.Controls.Add(Me.UiCommandBar3)
        resources.ApplyResources(Me.TopRebar2, "TopRebar2")
        Me.TopRebar2.Name = "TopRebar2"
        '
        'UiCommandBar3
        '
        Me.UiCommandBar3.AllowClose = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar3.AllowCustomize = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar3.AllowMerge = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar3.CommandManager = Me.UiCommandMarche
        Me.UiCommandBar3.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.nuovoMarche2, Me.eliminaMarche3, Me.rinominaMarche3, Me.importaMarche3, Me.esportaMarche3})
        Me.UiCommandBar3.FullRow = True
        Me.UiCommandBar3.Key = "CommandBar1"
        resources.ApplyResources(Me.UiCommandBar3, "UiCommandBar3")
        Me.UiCommandBar3.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.UiCommandBar3.Name = "UiCommandBar3"
        Me.UiCommandBar3.ShowAddRemoveButton = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar3.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar3.Wrappable = Janus.Windows.UI.InheritableBoolean.True
        '
        'UiCommandMarche
        '
        Me.UiCommandMarche.BottomRebar = Me.BottomRebar3
        Me.UiCommandMarche.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar3})
        Me.UiCommandMarche.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.nuovoMarche, Me.eliminaMarche2, Me.rinominaMarche2, Me.importaMarche2, Me.esportaMarche2})
        Me.UiCommandMarche.ContainerControl = Me.uiPnlMarcheContainer
        Me.UiCommandMarche.Id = New System.Guid("1868b4a5-79ba-46a8-ba24-8f47686a80d3")
        Me.UiCommandMarche.ImageList = Me.ImageList16
        Me.UiCommandMarche.LeftRebar = Me.LeftRebar3
        Me.UiCommandMarche.RightRebar = Me.RightRebar3
        Me.UiCommandMarche.TopRebar = Me.TopRebar2
        Me.UiCommandMarche.VisualStyleManager = Me.VisualStyleManager1
        '
        'BottomRebar3
        '
        Me.BottomRebar3.CommandManager = Me.UiCommandMarche
        resources.ApplyResources(Me.BottomRebar3, "BottomRebar3")
        Me.BottomRebar3.Name = "BottomRebar3"
        '
        'nuovoMarche
        '
        resources.ApplyResources(Me.nuovoMarche, "nuovoMarche")
        Me.nuovoMarche.Key = "nuovoMarche"
        Me.nuovoMarche.Name = "nuovoMarche"
        '
        'eliminaMarche2
        '
        resources.ApplyResources(Me.eliminaMarche2, "eliminaMarche2")
        Me.eliminaMarche2.Key = "eliminaMarche"
        Me.eliminaMarche2.Name = "eliminaMarche2"
        '
        'rinominaMarche2
        '
        resources.ApplyResources(Me.rinominaMarche2, "rinominaMarche2")
        Me.rinominaMarche2.Key = "rinominaMarche"
        Me.rinominaMarche2.Name = "rinominaMarche2"
        '
        'importaMarche2
        '
        Me.importaMarche2.Key = "importaMarche"
        Me.importaMarche2.Name = "importaMarche2"
        resources.ApplyResources(Me.importaMarche2, "importaMarche2")
        '
        'esportaMarche2
        '
        Me.esportaMarche2.Key = "esportaMarche"
        Me.esportaMarche2.Name = "esportaMarche2"
        resources.ApplyResources(Me.esportaMarche2, "esportaMarche2")
        '
        'LeftRebar3
        '
        Me.LeftRebar3.CommandManager = Me.UiCommandMarche
        resources.ApplyResources(Me.LeftRebar3, "LeftRebar3")
        Me.LeftRebar3.Name = "LeftRebar3"
        '
        'RightRebar3
        '
        Me.RightRebar3.CommandManager = Me.UiCommandMarche
        resources.ApplyResources(Me.RightRebar3, "RightRebar3")
        Me.RightRebar3.Name = "RightRebar3"
        '
        'nuovoMarche2
        '
        Me.nuovoMarche2.Key = "nuovoMarche"
        Me.nuovoMarche2.Name = "nuovoMarche2"
        '
        'eliminaMarche3
        '
        Me.eliminaMarche3.Key = "eliminaMarche"
        Me.eliminaMarche3.Name = "eliminaMarche3"
        '
        'rinominaMarche3
        '
        Me.rinominaMarche3.Key = "rinominaMarche"
        Me.rinominaMarche3.Name = "rinominaMarche3"
        '
        'importaMarche3
        '
        Me.importaMarche3.Key = "importaMarche"
        Me.importaMarche3.Name = "importaMarche3"
        Me.importaMarche3.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'esportaMarche3
        '
        Me.esportaMarche3.Key = "esportaMarche"
        Me.esportaMarche3.Name = "esportaMarche3"
        Me.esportaMarche3.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'uiPnlTelecomandi
        '
        Me.uiPnlTelecomandi.ActiveCaptionMode = Janus.Windows.UI.Dock.ActiveCaptionMode.MDI
        Me.uiPnlTelecomandi.AllowPanelDrag = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPnlTelecomandi.AllowPanelDrop = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPnlTelecomandi.AutoHideButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPnlTelecomandi.CaptionDoubleClickAction = Janus.Windows.UI.Dock.CaptionDoubleClickAction.None
        Me.uiPnlTelecomandi.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.VS2005
        Me.uiPnlTelecomandi.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiPnlTelecomandi.FloatingLocation = New System.Drawing.Point(-1192, 116)
        Me.uiPnlTelecomandi.InnerContainer = Me.uiPnlTelecomandiContainer
        resources.ApplyResources(Me.uiPnlTelecomandi, "uiPnlTelecomandi")
        Me.uiPnlTelecomandi.Name = "uiPnlTelecomandi"
        '
        'uiPnlTelecomandiContainer
        '
        Me.uiPnlTelecomandiContainer.Controls.Add(Me.grdRemoteCommand)
        Me.uiPnlTelecomandiContainer.Controls.Add(Me.TopRebar3)
        resources.ApplyResources(Me.uiPnlTelecomandiContainer, "uiPnlTelecomandiContainer")
        Me.uiPnlTelecomandiContainer.Name = "uiPnlTelecomandiContainer"
        '
        'grdRemoteCommand
        '
        Me.grdRemoteCommand.AllowCardSizing = False
        Me.grdRemoteCommand.AllowColumnDrag = False
        Me.grdRemoteCommand.DelayEditionOnClick = True
        resources.ApplyResources(GridEXLayout4, "grdRemoteCommand_DesignTimeLayout")
        Me.grdRemoteCommand.DesignTimeLayout = GridEXLayout4
        resources.ApplyResources(Me.grdRemoteCommand, "grdRemoteCommand")
        Me.grdRemoteCommand.GroupByBoxVisible = False
        Me.grdRemoteCommand.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.grdRemoteCommand.Name = "grdRemoteCommand"
        Me.grdRemoteCommand.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.grdRemoteCommand.UpdateMode = Janus.Windows.GridEX.UpdateMode.CellUpdate
        Me.grdRemoteCommand.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'TopRebar3
        '
        Me.TopRebar3.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar5})
        Me.TopRebar3.CommandManager = Me.UiCommandTLC
        Me.TopRebar3.Controls.Add(Me.UiCommandBar5)
        resources.ApplyResources(Me.TopRebar3, "TopRebar3")
        Me.TopRebar3.Name = "TopRebar3"
        '
        'UiCommandBar5
        '
        Me.UiCommandBar5.AllowClose = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar5.AllowCustomize = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar5.AllowMerge = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar5.CommandManager = Me.UiCommandTLC
        Me.UiCommandBar5.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.nuovoTLC1, Me.reacq1, Me.Separator7, Me.eliminaTLC1, Me.rinominaTLC1})
        Me.UiCommandBar5.FullRow = True
        Me.UiCommandBar5.Key = "CommandBar1"
        resources.ApplyResources(Me.UiCommandBar5, "UiCommandBar5")
        Me.UiCommandBar5.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.UiCommandBar5.Name = "UiCommandBar5"
        Me.UiCommandBar5.ShowAddRemoveButton = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar5.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar5.Wrappable = Janus.Windows.UI.InheritableBoolean.True
        '
        'UiCommandTLC
        '
        Me.UiCommandTLC.BottomRebar = Me.BottomRebar4
        Me.UiCommandTLC.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar5})
        Me.UiCommandTLC.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.nuovoTLC, Me.rinominaTLC, Me.eliminaTLC, Me.reacq})
        Me.UiCommandTLC.ContainerControl = Me.uiPnlTelecomandiContainer
        Me.UiCommandTLC.Id = New System.Guid("4419bb5b-c426-44d0-83e7-be36159b6080")
        Me.UiCommandTLC.ImageList = Me.ImageList16
        Me.UiCommandTLC.LeftRebar = Me.LeftRebar4
        Me.UiCommandTLC.RightRebar = Me.RightRebar4
        Me.UiCommandTLC.TopRebar = Me.TopRebar3
        Me.UiCommandTLC.VisualStyleManager = Me.VisualStyleManager1
        '
        'BottomRebar4
        '
        Me.BottomRebar4.CommandManager = Me.UiCommandTLC
        resources.ApplyResources(Me.BottomRebar4, "BottomRebar4")
        Me.BottomRebar4.Name = "BottomRebar4"
        '
        'nuovoTLC
        '
        resources.ApplyResources(Me.nuovoTLC, "nuovoTLC")
        Me.nuovoTLC.Key = "nuovoTLC"
        Me.nuovoTLC.Name = "nuovoTLC"
        '
        'rinominaTLC
        '
        resources.ApplyResources(Me.rinominaTLC, "rinominaTLC")
        Me.rinominaTLC.Key = "rinominaTLC"
        Me.rinominaTLC.Name = "rinominaTLC"
        '
        'eliminaTLC
        '
        resources.ApplyResources(Me.eliminaTLC, "eliminaTLC")
        Me.eliminaTLC.Key = "eliminaTLC"
        Me.eliminaTLC.Name = "eliminaTLC"
        '
        'reacq
        '
        resources.ApplyResources(Me.reacq, "reacq")
        Me.reacq.Key = "reacq"
        Me.reacq.Name = "reacq"
        '
        'LeftRebar4
        '
        Me.LeftRebar4.CommandManager = Me.UiCommandTLC
        resources.ApplyResources(Me.LeftRebar4, "LeftRebar4")
        Me.LeftRebar4.Name = "LeftRebar4"
        '
        'RightRebar4
        '
        Me.RightRebar4.CommandManager = Me.UiCommandTLC
        resources.ApplyResources(Me.RightRebar4, "RightRebar4")
        Me.RightRebar4.Name = "RightRebar4"
        '
        'nuovoTLC1
        '
        Me.nuovoTLC1.Key = "nuovoTLC"
        Me.nuovoTLC1.Name = "nuovoTLC1"
        '
        'reacq1
        '
        Me.reacq1.Key = "reacq"
        Me.reacq1.Name = "reacq1"
        '
        'Separator7
        '
        Me.Separator7.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator7.Key = "Separator"
        Me.Separator7.Name = "Separator7"
        '
        'eliminaTLC1
        '
        Me.eliminaTLC1.Key = "eliminaTLC"
        Me.eliminaTLC1.Name = "eliminaTLC1"
        '
        'rinominaTLC1
        '
        Me.rinominaTLC1.Key = "rinominaTLC"
        Me.rinominaTLC1.Name = "rinominaTLC1"
        Me.rinominaTLC1.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'unPnlComandi
        '
        Me.unPnlComandi.ActiveCaptionMode = Janus.Windows.UI.Dock.ActiveCaptionMode.MDI
        Me.unPnlComandi.AllowPanelDrag = Janus.Windows.UI.InheritableBoolean.False
        Me.unPnlComandi.AllowPanelDrop = Janus.Windows.UI.InheritableBoolean.False
        Me.unPnlComandi.AutoHideButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.unPnlComandi.CaptionDoubleClickAction = Janus.Windows.UI.Dock.CaptionDoubleClickAction.None
        Me.unPnlComandi.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.VS2005
        Me.unPnlComandi.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.unPnlComandi.FloatingLocation = New System.Drawing.Point(-1214, 87)
        Me.unPnlComandi.InnerContainer = Me.unPnlComandiContainer
        resources.ApplyResources(Me.unPnlComandi, "unPnlComandi")
        Me.unPnlComandi.Name = "unPnlComandi"
        '
        'unPnlComandiContainer
        '
        Me.unPnlComandiContainer.Controls.Add(Me.grdCommand)
        Me.unPnlComandiContainer.Controls.Add(Me.TopRebar4)
        resources.ApplyResources(Me.unPnlComandiContainer, "unPnlComandiContainer")
        Me.unPnlComandiContainer.Name = "unPnlComandiContainer"
        '
        'grdCommand
        '
        Me.grdCommand.AllowCardSizing = False
        Me.grdCommand.AllowColumnDrag = False
        Me.grdCommand.DelayEditionOnClick = True
        JanusLayoutReference6.Instance = CType(resources.GetObject("grdCommand_DesignTimeLayout_Reference_0.Instance"), Object)
        GridEXLayout2.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {JanusLayoutReference6})
        resources.ApplyResources(GridEXLayout2, "grdCommand_DesignTimeLayout")
        Me.grdCommand.DesignTimeLayout = GridEXLayout2
        resources.ApplyResources(Me.grdCommand, "grdCommand")
        Me.grdCommand.GroupByBoxVisible = False
        Me.grdCommand.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.grdCommand.Name = "grdCommand"
        Me.grdCommand.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.grdCommand.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'TopRebar4
        '
        Me.TopRebar4.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar6})
        Me.TopRebar4.CommandManager = Me.UiCommandComandiDisp
        Me.TopRebar4.Controls.Add(Me.UiCommandBar6)
        resources.ApplyResources(Me.TopRebar4, "TopRebar4")
        Me.TopRebar4.Name = "TopRebar4"
        '
        'UiCommandBar6
        '
        Me.UiCommandBar6.CommandManager = Me.UiCommandComandiDisp
        Me.UiCommandBar6.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.nuovoCMDDISP1, Me.eliminaCMDDISP1, Me.rinominaCMDDISP1, Me.cmdSelect4Seq1})
        Me.UiCommandBar6.FullRow = True
        Me.UiCommandBar6.Key = "CommandBar1"
        resources.ApplyResources(Me.UiCommandBar6, "UiCommandBar6")
        Me.UiCommandBar6.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.UiCommandBar6.Name = "UiCommandBar6"
        Me.UiCommandBar6.ShowAddRemoveButton = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar6.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar6.Wrappable = Janus.Windows.UI.InheritableBoolean.True
        '
        'UiCommandComandiDisp
        '
        Me.UiCommandComandiDisp.BottomRebar = Me.BottomRebar5
        Me.UiCommandComandiDisp.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar6})
        Me.UiCommandComandiDisp.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.nuovoCMDDISP, Me.eliminaCMDDISP, Me.rinominaCMDDISP, Me.cmdSelect4Seq})
        Me.UiCommandComandiDisp.ContainerControl = Me.unPnlComandiContainer
        Me.UiCommandComandiDisp.Id = New System.Guid("ba4b0599-1a1e-4548-9ba0-167e79b28294")
        Me.UiCommandComandiDisp.ImageList = Me.ImageList16
        Me.UiCommandComandiDisp.LeftRebar = Me.LeftRebar5
        Me.UiCommandComandiDisp.RightRebar = Me.RightRebar5
        Me.UiCommandComandiDisp.TopRebar = Me.TopRebar4
        Me.UiCommandComandiDisp.VisualStyleManager = Me.VisualStyleManager1
        '
        'BottomRebar5
        '
        Me.BottomRebar5.CommandManager = Me.UiCommandComandiDisp
        resources.ApplyResources(Me.BottomRebar5, "BottomRebar5")
        Me.BottomRebar5.Name = "BottomRebar5"
        '
        'nuovoCMDDISP
        '
        resources.ApplyResources(Me.nuovoCMDDISP, "nuovoCMDDISP")
        Me.nuovoCMDDISP.Key = "nuovoCMDDISP"
        Me.nuovoCMDDISP.Name = "nuovoCMDDISP"
        '
        'eliminaCMDDISP
        '
        resources.ApplyResources(Me.eliminaCMDDISP, "eliminaCMDDISP")
        Me.eliminaCMDDISP.Key = "eliminaCMDDISP"
        Me.eliminaCMDDISP.Name = "eliminaCMDDISP"
        '
        'rinominaCMDDISP
        '
        resources.ApplyResources(Me.rinominaCMDDISP, "rinominaCMDDISP")
        Me.rinominaCMDDISP.Key = "rinominaCMDDISP"
        Me.rinominaCMDDISP.Name = "rinominaCMDDISP"
        '
        'cmdSelect4Seq
        '
        resources.ApplyResources(Me.cmdSelect4Seq, "cmdSelect4Seq")
        Me.cmdSelect4Seq.Key = "cmdSelect4Seq"
        Me.cmdSelect4Seq.Name = "cmdSelect4Seq"
        '
        'LeftRebar5
        '
        Me.LeftRebar5.CommandManager = Me.UiCommandComandiDisp
        resources.ApplyResources(Me.LeftRebar5, "LeftRebar5")
        Me.LeftRebar5.Name = "LeftRebar5"
        '
        'RightRebar5
        '
        Me.RightRebar5.CommandManager = Me.UiCommandComandiDisp
        resources.ApplyResources(Me.RightRebar5, "RightRebar5")
        Me.RightRebar5.Name = "RightRebar5"
        '
        'nuovoCMDDISP1
        '
        Me.nuovoCMDDISP1.Key = "nuovoCMDDISP"
        Me.nuovoCMDDISP1.Name = "nuovoCMDDISP1"
        '
        'eliminaCMDDISP1
        '
        Me.eliminaCMDDISP1.Key = "eliminaCMDDISP"
        Me.eliminaCMDDISP1.Name = "eliminaCMDDISP1"
        '
        'rinominaCMDDISP1
        '
        Me.rinominaCMDDISP1.Key = "rinominaCMDDISP"
        Me.rinominaCMDDISP1.Name = "rinominaCMDDISP1"
        Me.rinominaCMDDISP1.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'cmdSelect4Seq1
        '
        resources.ApplyResources(Me.cmdSelect4Seq1, "cmdSelect4Seq1")
        Me.cmdSelect4Seq1.Key = "cmdSelect4Seq"
        Me.cmdSelect4Seq1.Name = "cmdSelect4Seq1"
        '
        'UiCommandManager1
        '
        Me.UiCommandManager1.BottomRebar = Me.BottomRebar1
        Me.UiCommandManager1.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar1, Me.UiCommandBar2})
        Me.UiCommandManager1.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.new2, Me.file, Me.tools, Me.lang, Me.info, Me.apri, Me.save, Me.saveas, Me.esci, Me.connetti, Me.updfrw, Me.about, Me.comport, Me.labelcomport, Me.cmdProgetto, Me.cmdDB, Me.newPRJ, Me.OpenPRJ, Me.SavePrj2, Me.DwnPRJ, Me.TestPRJ, Me.langITA, Me.RefreshCom})
        Me.UiCommandManager1.ContainerControl = Me
        Me.UiCommandManager1.Id = New System.Guid("386af785-5c3b-42ae-9818-b742415713b5")
        Me.UiCommandManager1.ImageList = Me.ImageList16
        Me.UiCommandManager1.LeftRebar = Me.LeftRebar1
        Me.UiCommandManager1.RightRebar = Me.RightRebar1
        Me.UiCommandManager1.TopRebar = Me.TopRebar1
        Me.UiCommandManager1.VisualStyleManager = Me.VisualStyleManager1
        '
        'BottomRebar1
        '
        Me.BottomRebar1.CommandManager = Me.UiCommandManager1
        resources.ApplyResources(Me.BottomRebar1, "BottomRebar1")
        Me.BottomRebar1.Name = "BottomRebar1"
        '
        'UiCommandBar1
        '
        Me.UiCommandBar1.AllowClose = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar1.AllowCustomize = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar1.AllowMerge = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar1.CommandBarType = Janus.Windows.UI.CommandBars.CommandBarType.Menu
        Me.UiCommandBar1.CommandManager = Me.UiCommandManager1
        Me.UiCommandBar1.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.file1, Me.tools1, Me.lang1, Me.info1})
        Me.UiCommandBar1.FullRow = True
        Me.UiCommandBar1.ImageList = Me.ImageList16
        Me.UiCommandBar1.Key = "CommandBar1"
        resources.ApplyResources(Me.UiCommandBar1, "UiCommandBar1")
        Me.UiCommandBar1.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.UiCommandBar1.Name = "UiCommandBar1"
        '
        'file1
        '
        Me.file1.Key = "file"
        Me.file1.Name = "file1"
        '
        'tools1
        '
        Me.tools1.Key = "tools"
        Me.tools1.Name = "tools1"
        '
        'lang1
        '
        Me.lang1.Key = "lang"
        Me.lang1.Name = "lang1"
        '
        'info1
        '
        Me.info1.Key = "info"
        Me.info1.Name = "info1"
        '
        'UiCommandBar2
        '
        Me.UiCommandBar2.AllowClose = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar2.AllowCustomize = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar2.AllowMerge = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar2.CommandManager = Me.UiCommandManager1
        Me.UiCommandBar2.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.new3, Me.apri2, Me.Separator3, Me.save2, Me.Separator4, Me.connetti2, Me.Separator5, Me.updfrw2, Me.Separator6, Me.labelcomport1, Me.comport1, Me.RefreshCom1})
        Me.UiCommandBar2.FullRow = True
        Me.UiCommandBar2.ImageList = Me.ImageList16
        Me.UiCommandBar2.Key = "CommandBar2"
        resources.ApplyResources(Me.UiCommandBar2, "UiCommandBar2")
        Me.UiCommandBar2.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.UiCommandBar2.Name = "UiCommandBar2"
        Me.UiCommandBar2.ShowAddRemoveButton = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar2.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar2.Wrappable = Janus.Windows.UI.InheritableBoolean.True
        '
        'new3
        '
        resources.ApplyResources(Me.new3, "new3")
        Me.new3.Key = "new"
        Me.new3.Name = "new3"
        Me.new3.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'apri2
        '
        Me.apri2.Key = "apri"
        Me.apri2.Name = "apri2"
        Me.apri2.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'Separator3
        '
        Me.Separator3.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator3.Key = "Separator"
        Me.Separator3.Name = "Separator3"
        '
        'save2
        '
        Me.save2.Key = "save"
        Me.save2.Name = "save2"
        Me.save2.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'Separator4
        '
        Me.Separator4.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator4.Key = "Separator"
        Me.Separator4.Name = "Separator4"
        '
        'connetti2
        '
        Me.connetti2.Key = "connetti"
        Me.connetti2.Name = "connetti2"
        Me.connetti2.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'Separator5
        '
        Me.Separator5.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator5.Key = "Separator"
        Me.Separator5.Name = "Separator5"
        '
        'updfrw2
        '
        resources.ApplyResources(Me.updfrw2, "updfrw2")
        Me.updfrw2.Key = "updfrw"
        Me.updfrw2.Name = "updfrw2"
        '
        'Separator6
        '
        Me.Separator6.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator6.Key = "Separator"
        Me.Separator6.Name = "Separator6"
        Me.Separator6.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'labelcomport1
        '
        Me.labelcomport1.Key = "labelcomport"
        Me.labelcomport1.Name = "labelcomport1"
        '
        'comport1
        '
        Me.comport1.Key = "comport"
        Me.comport1.Name = "comport1"
        '
        'RefreshCom1
        '
        Me.RefreshCom1.Key = "RefreshCom"
        Me.RefreshCom1.Name = "RefreshCom1"
        '
        'new2
        '
        resources.ApplyResources(Me.new2, "new2")
        Me.new2.Key = "new"
        Me.new2.Name = "new2"
        '
        'file
        '
        Me.file.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.new4, Me.apri1, Me.Separator1, Me.save1, Me.saveas1, Me.cmdProgetto1, Me.cmdDB1, Me.Separator2, Me.esci1})
        Me.file.Key = "file"
        Me.file.Name = "file"
        resources.ApplyResources(Me.file, "file")
        '
        'new4
        '
        resources.ApplyResources(Me.new4, "new4")
        Me.new4.Key = "new"
        Me.new4.Name = "new4"
        Me.new4.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'apri1
        '
        Me.apri1.Key = "apri"
        Me.apri1.Name = "apri1"
        Me.apri1.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'Separator1
        '
        Me.Separator1.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator1.Key = "Separator"
        Me.Separator1.Name = "Separator1"
        Me.Separator1.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'save1
        '
        Me.save1.Key = "save"
        Me.save1.Name = "save1"
        Me.save1.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'saveas1
        '
        Me.saveas1.Key = "saveas"
        Me.saveas1.Name = "saveas1"
        Me.saveas1.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'cmdProgetto1
        '
        Me.cmdProgetto1.Key = "cmdProgetto"
        Me.cmdProgetto1.Name = "cmdProgetto1"
        '
        'cmdDB1
        '
        Me.cmdDB1.Key = "cmdDB"
        Me.cmdDB1.Name = "cmdDB1"
        '
        'Separator2
        '
        Me.Separator2.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator2.Key = "Separator"
        Me.Separator2.Name = "Separator2"
        Me.Separator2.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'esci1
        '
        Me.esci1.Key = "esci"
        Me.esci1.Name = "esci1"
        '
        'tools
        '
        Me.tools.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.updfrw1, Me.Separator21, Me.DwnPRJ1, Me.Separator22, Me.TestPRJ1})
        Me.tools.Key = "tools"
        Me.tools.Name = "tools"
        resources.ApplyResources(Me.tools, "tools")
        '
        'updfrw1
        '
        Me.updfrw1.Key = "updfrw"
        Me.updfrw1.Name = "updfrw1"
        Me.updfrw1.Visible = Janus.Windows.UI.InheritableBoolean.True
        '
        'Separator21
        '
        Me.Separator21.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator21.Key = "Separator"
        Me.Separator21.Name = "Separator21"
        '
        'DwnPRJ1
        '
        Me.DwnPRJ1.Key = "DwnPRJ"
        Me.DwnPRJ1.Name = "DwnPRJ1"
        '
        'Separator22
        '
        Me.Separator22.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator22.Key = "Separator"
        Me.Separator22.Name = "Separator22"
        '
        'TestPRJ1
        '
        Me.TestPRJ1.Key = "TestPRJ"
        Me.TestPRJ1.Name = "TestPRJ1"
        '
        'lang
        '
        Me.lang.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.langITA1})
        Me.lang.Key = "lang"
        Me.lang.Name = "lang"
        resources.ApplyResources(Me.lang, "lang")
        '
        'langITA1
        '
        Me.langITA1.Key = "langITA"
        Me.langITA1.Name = "langITA1"
        Me.langITA1.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'info
        '
        Me.info.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.about1})
        Me.info.Key = "info"
        Me.info.Name = "info"
        resources.ApplyResources(Me.info, "info")
        '
        'about1
        '
        Me.about1.Key = "about"
        Me.about1.Name = "about1"
        '
        'apri
        '
        resources.ApplyResources(Me.apri, "apri")
        Me.apri.Key = "apri"
        Me.apri.Name = "apri"
        '
        'save
        '
        resources.ApplyResources(Me.save, "save")
        Me.save.Key = "save"
        Me.save.Name = "save"
        '
        'saveas
        '
        Me.saveas.Key = "saveas"
        Me.saveas.Name = "saveas"
        resources.ApplyResources(Me.saveas, "saveas")
        '
        'esci
        '
        Me.esci.Key = "esci"
        Me.esci.Name = "esci"
        resources.ApplyResources(Me.esci, "esci")
        '
        'connetti
        '
        Me.connetti.Key = "connetti"
        Me.connetti.Name = "connetti"
        resources.ApplyResources(Me.connetti, "connetti")
        '
        'updfrw
        '
        resources.ApplyResources(Me.updfrw, "updfrw")
        Me.updfrw.Key = "updfrw"
        Me.updfrw.Name = "updfrw"
        Me.updfrw.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'about
        '
        Me.about.Key = "about"
        Me.about.Name = "about"
        resources.ApplyResources(Me.about, "about")
        '
        'comport
        '
        Me.comport.CommandType = Janus.Windows.UI.CommandBars.CommandType.ComboBoxCommand
        Me.comport.IsEditableControl = Janus.Windows.UI.InheritableBoolean.True
        Me.comport.Key = "comport"
        Me.comport.Name = "comport"
        '
        'labelcomport
        '
        Me.labelcomport.CommandType = Janus.Windows.UI.CommandBars.CommandType.Label
        Me.labelcomport.Key = "labelcomport"
        Me.labelcomport.Name = "labelcomport"
        resources.ApplyResources(Me.labelcomport, "labelcomport")
        '
        'cmdProgetto
        '
        Me.cmdProgetto.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.newPRJ1, Me.OpenPRJ1, Me.Separator16, Me.SavePrj1})
        Me.cmdProgetto.Key = "cmdProgetto"
        Me.cmdProgetto.Name = "cmdProgetto"
        resources.ApplyResources(Me.cmdProgetto, "cmdProgetto")
        '
        'newPRJ1
        '
        resources.ApplyResources(Me.newPRJ1, "newPRJ1")
        Me.newPRJ1.Key = "newPRJ"
        Me.newPRJ1.Name = "newPRJ1"
        '
        'OpenPRJ1
        '
        resources.ApplyResources(Me.OpenPRJ1, "OpenPRJ1")
        Me.OpenPRJ1.Key = "OpenPRJ"
        Me.OpenPRJ1.Name = "OpenPRJ1"
        '
        'Separator16
        '
        Me.Separator16.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator16.Key = "Separator"
        Me.Separator16.Name = "Separator16"
        '
        'SavePrj1
        '
        resources.ApplyResources(Me.SavePrj1, "SavePrj1")
        Me.SavePrj1.Key = "SavePrj"
        Me.SavePrj1.Name = "SavePrj1"
        '
        'cmdDB
        '
        Me.cmdDB.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.new10, Me.apri8, Me.Separator20, Me.save8})
        Me.cmdDB.Key = "cmdDB"
        Me.cmdDB.Name = "cmdDB"
        resources.ApplyResources(Me.cmdDB, "cmdDB")
        '
        'new10
        '
        Me.new10.Key = "new"
        Me.new10.Name = "new10"
        '
        'apri8
        '
        Me.apri8.Key = "apri"
        Me.apri8.Name = "apri8"
        '
        'Separator20
        '
        Me.Separator20.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator20.Key = "Separator"
        Me.Separator20.Name = "Separator20"
        '
        'save8
        '
        Me.save8.Key = "save"
        Me.save8.Name = "save8"
        '
        'newPRJ
        '
        Me.newPRJ.Key = "newPRJ"
        Me.newPRJ.Name = "newPRJ"
        resources.ApplyResources(Me.newPRJ, "newPRJ")
        '
        'OpenPRJ
        '
        Me.OpenPRJ.Key = "OpenPRJ"
        Me.OpenPRJ.Name = "OpenPRJ"
        resources.ApplyResources(Me.OpenPRJ, "OpenPRJ")
        '
        'SavePrj2
        '
        Me.SavePrj2.Key = "SavePrj"
        Me.SavePrj2.Name = "SavePrj2"
        resources.ApplyResources(Me.SavePrj2, "SavePrj2")
        '
        'DwnPRJ
        '
        resources.ApplyResources(Me.DwnPRJ, "DwnPRJ")
        Me.DwnPRJ.Key = "DwnPRJ"
        Me.DwnPRJ.Name = "DwnPRJ"
        '
        'TestPRJ
        '
        resources.ApplyResources(Me.TestPRJ, "TestPRJ")
        Me.TestPRJ.Key = "TestPRJ"
        Me.TestPRJ.Name = "TestPRJ"
        '
        'langITA
        '
        Me.langITA.Checked = Janus.Windows.UI.InheritableBoolean.True
        Me.langITA.Key = "langITA"
        Me.langITA.Name = "langITA"
        resources.ApplyResources(Me.langITA, "langITA")
        '
        'RefreshCom
        '
        resources.ApplyResources(Me.RefreshCom, "RefreshCom")
        Me.RefreshCom.Key = "RefreshCom"
        Me.RefreshCom.Name = "RefreshCom"
        '
        'LeftRebar1
        '
        Me.LeftRebar1.CommandManager = Me.UiCommandManager1
        resources.ApplyResources(Me.LeftRebar1, "LeftRebar1")
        Me.LeftRebar1.Name = "LeftRebar1"
        '
        'RightRebar1
        '
        Me.RightRebar1.CommandManager = Me.UiCommandManager1
        resources.ApplyResources(Me.RightRebar1, "RightRebar1")
        Me.RightRebar1.Name = "RightRebar1"
        '
        'TopRebar1
        '
        Me.TopRebar1.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar1, Me.UiCommandBar2})
        Me.TopRebar1.CommandManager = Me.UiCommandManager1
        Me.TopRebar1.Controls.Add(Me.UiCommandBar2)
        Me.TopRebar1.Controls.Add(Me.UiCommandBar1)
        resources.ApplyResources(Me.TopRebar1, "TopRebar1")
        Me.TopRebar1.Name = "TopRebar1"
        '
        'new1
        '
        Me.new1.Key = "new"
        Me.new1.Name = "new1"
        '
        'UiStatusBar1
        '
        resources.ApplyResources(Me.UiStatusBar1, "UiStatusBar1")
        Me.UiStatusBar1.Name = "UiStatusBar1"
        resources.ApplyResources(UIStatusBarPanel1, "UiStatusBarPanel1")
        UIStatusBarPanel1.BorderColor = System.Drawing.Color.Empty
        UIStatusBarPanel1.Key = ""
        UIStatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        UIStatusBarPanel2.BorderColor = System.Drawing.Color.Empty
        UIStatusBarPanel2.Key = ""
        resources.ApplyResources(UIStatusBarPanel2, "UiStatusBarPanel2")
        resources.ApplyResources(UIStatusBarPanel3, "UiStatusBarPanel3")
        UIStatusBarPanel3.BorderColor = System.Drawing.Color.Empty
        UIStatusBarPanel3.Key = ""
        Me.UiStatusBar1.Panels.AddRange(New Janus.Windows.UI.StatusBar.UIStatusBarPanel() {UIStatusBarPanel1, UIStatusBarPanel2, UIStatusBarPanel3})
        '
        'uiPnlTLC
        '
        Me.uiPnlTLC.FloatingLocation = New System.Drawing.Point(317, 205)
        Me.uiPnlTLC.InnerContainer = Me.uiPnlTLCContainer
        resources.ApplyResources(Me.uiPnlTLC, "uiPnlTLC")
        Me.uiPnlTLC.Name = "uiPnlTLC"
        '
        'uiPnlTLCContainer
        '
        resources.ApplyResources(Me.uiPnlTLCContainer, "uiPnlTLCContainer")
        Me.uiPnlTLCContainer.Name = "uiPnlTLCContainer"
        '
        'LeftRebar2
        '
        Me.LeftRebar2.CommandManager = Nothing
        resources.ApplyResources(Me.LeftRebar2, "LeftRebar2")
        Me.LeftRebar2.Name = "LeftRebar2"
        '
        'RightRebar2
        '
        Me.RightRebar2.CommandManager = Nothing
        resources.ApplyResources(Me.RightRebar2, "RightRebar2")
        Me.RightRebar2.Name = "RightRebar2"
        '
        'BottomRebar2
        '
        Me.BottomRebar2.CommandManager = Nothing
        resources.ApplyResources(Me.BottomRebar2, "BottomRebar2")
        Me.BottomRebar2.Name = "BottomRebar2"
        '
        'UiCommandBar4
        '
        Me.UiCommandBar4.AllowClose = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar4.AllowCustomize = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar4.AllowMerge = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar4.CommandManager = Nothing
        Me.UiCommandBar4.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.nuovoMarche1, Me.eliminaMarche1, Me.rinominaMarche1, Me.importaMarche1, Me.esportaMarche1})
        Me.UiCommandBar4.FullRow = True
        Me.UiCommandBar4.Key = "CommandBar1"
        resources.ApplyResources(Me.UiCommandBar4, "UiCommandBar4")
        Me.UiCommandBar4.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.UiCommandBar4.Name = "UiCommandBar4"
        Me.UiCommandBar4.ShowAddRemoveButton = Janus.Windows.UI.InheritableBoolean.False
        Me.UiCommandBar4.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        '
        'nuovoMarche1
        '
        Me.nuovoMarche1.Key = "nuovoMarche"
        Me.nuovoMarche1.Name = "nuovoMarche1"
        '
        'eliminaMarche1
        '
        Me.eliminaMarche1.Key = "eliminaMarche"
        Me.eliminaMarche1.Name = "eliminaMarche1"
        '
        'rinominaMarche1
        '
        Me.rinominaMarche1.Key = "rinominaMarche"
        Me.rinominaMarche1.Name = "rinominaMarche1"
        '
        'importaMarche1
        '
        Me.importaMarche1.Key = "importaMarche"
        Me.importaMarche1.Name = "importaMarche1"
        '
        'esportaMarche1
        '
        Me.esportaMarche1.Key = "esportaMarche"
        Me.esportaMarche1.Name = "esportaMarche1"
        '
        'nuovo
        '
        resources.ApplyResources(Me.nuovo, "nuovo")
        Me.nuovo.Key = "nuovoMarche"
        Me.nuovo.Name = "nuovo"
        '
        'eliminaMarche
        '
        Me.eliminaMarche.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.ImageAndText
        resources.ApplyResources(Me.eliminaMarche, "eliminaMarche")
        Me.eliminaMarche.Key = "eliminaMarche"
        Me.eliminaMarche.Name = "eliminaMarche"
        '
        'rinominaMarche
        '
        resources.ApplyResources(Me.rinominaMarche, "rinominaMarche")
        Me.rinominaMarche.Key = "rinominaMarche"
        Me.rinominaMarche.Name = "rinominaMarche"
        '
        'importaMarche
        '
        Me.importaMarche.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.ImageAndText
        resources.ApplyResources(Me.importaMarche, "importaMarche")
        Me.importaMarche.Key = "importaMarche"
        Me.importaMarche.Name = "importaMarche"
        '
        'esportaMarche
        '
        Me.esportaMarche.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.ImageAndText
        resources.ApplyResources(Me.esportaMarche, "esportaMarche")
        Me.esportaMarche.Key = "esportaMarche"
        Me.esportaMarche.Name = "esportaMarche"
        '
        'uiPanel1
        '
        Me.uiPanel1.InnerContainer = Me.uiPanel1Container
        resources.ApplyResources(Me.uiPanel1, "uiPanel1")
        Me.uiPanel1.Name = "uiPanel1"
        '
        'uiPanel1Container
        '
        resources.ApplyResources(Me.uiPanel1Container, "uiPanel1Container")
        Me.uiPanel1Container.Name = "uiPanel1Container"
        '
        'uiPanel2
        '
        Me.uiPanel2.InnerContainer = Me.uiPanel2Container
        resources.ApplyResources(Me.uiPanel2, "uiPanel2")
        Me.uiPanel2.Name = "uiPanel2"
        '
        'uiPanel2Container
        '
        resources.ApplyResources(Me.uiPanel2Container, "uiPanel2Container")
        Me.uiPanel2Container.Name = "uiPanel2Container"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TiTotalIRDataSet
        '
        Me.TiTotalIRDataSet.DataSetName = "TiTotalIRDataSet"
        Me.TiTotalIRDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'AnA_TYPE_DEVICETableAdapter
        '
        Me.AnA_TYPE_DEVICETableAdapter.ClearBeforeFill = True
        '
        'AnA_BRANDTableAdapter
        '
        Me.AnA_BRANDTableAdapter.ClearBeforeFill = True
        '
        'AnA_REMOTE_COMMANDTableAdapter
        '
        Me.AnA_REMOTE_COMMANDTableAdapter.ClearBeforeFill = True
        '
        'AnA_COMMANDTableAdapter
        '
        Me.AnA_COMMANDTableAdapter.ClearBeforeFill = True
        '
        'SelecteD_COMMANDTableAdapter
        '
        Me.SelecteD_COMMANDTableAdapter.ClearBeforeFill = True
        '
        'AnA_DBTableAdapter
        '
        Me.AnA_DBTableAdapter.ClearBeforeFill = True
        '
        'UiCommandManager2
        '
        Me.UiCommandManager2.BottomRebar = Me.BottomRebar1
        Me.UiCommandManager2.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.new2, Me.file, Me.tools, Me.lang, Me.info, Me.apri, Me.save, Me.saveas, Me.esci, Me.connetti, Me.updfrw, Me.about, Me.comport, Me.labelcomport})
        Me.UiCommandManager2.ContainerControl = Me
        Me.UiCommandManager2.Id = New System.Guid("386af785-5c3b-42ae-9818-b742415713b5")
        Me.UiCommandManager2.ImageList = Me.ImageList16
        Me.UiCommandManager2.LeftRebar = Me.LeftRebar1
        Me.UiCommandManager2.RightRebar = Me.RightRebar1
        Me.UiCommandManager2.TopRebar = Me.TopRebar1
        Me.UiCommandManager2.VisualStyleManager = Me.VisualStyleManager1
        '
        'frmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.unPnlComandi)
        Me.Controls.Add(Me.uiPnlTelecomandi)
        Me.Controls.Add(Me.uiPnlMarche)
        Me.Controls.Add(Me.uiPnlGraph)
        Me.Controls.Add(Me.uiPnlSelect)
        Me.Controls.Add(Me.uiPNLStereo)
        Me.Controls.Add(Me.uiHeader)
        Me.Controls.Add(Me.TopRebar1)
        Me.Controls.Add(Me.UiStatusBar1)
        Me.Name = "frmMain"
        CType(Me.UiPanelManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiHeader.ResumeLayout(False)
        CType(Me.uiDB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiDB.ResumeLayout(False)
        Me.uiDBContainer.ResumeLayout(False)
        CType(Me.TopRebar6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar6.ResumeLayout(False)
        CType(Me.UiCommandBar9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandManager3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPrj, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPrj.ResumeLayout(False)
        Me.uiPrjContainer.ResumeLayout(False)
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        CType(Me.BottomRebar8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BottomRebar8.ResumeLayout(False)
        CType(Me.UiCommandBar10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandManager4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPNLStereo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPNLStereo.ResumeLayout(False)
        CType(Me.uiPNLEventi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPNLEventi.ResumeLayout(False)
        Me.uiPNLEventiContainer.ResumeLayout(False)
        CType(Me.TopRebar8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar8.ResumeLayout(False)
        CType(Me.UiCommandBar8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandEventi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPNLCMDEventi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPNLCMDEventi.ResumeLayout(False)
        Me.uiPNLCMDEventiContainer.ResumeLayout(False)
        CType(Me.grdEventStereo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdStereoDescri, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar9.ResumeLayout(False)
        CType(Me.UiCommandBar11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandCMDStereo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPnlSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPnlSelect.ResumeLayout(False)
        Me.uiPnlSelectContainer.ResumeLayout(False)
        CType(Me.grdSelectedCommand, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar5.ResumeLayout(False)
        CType(Me.UiCommandBar7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPnlGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPnlGraph.ResumeLayout(False)
        Me.uiPnlGraphContainer.ResumeLayout(False)
        CType(Me.uiPnlMarche, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPnlMarche.ResumeLayout(False)
        Me.uiPnlMarcheContainer.ResumeLayout(False)
        CType(Me.grdBrand, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar2.ResumeLayout(False)
        CType(Me.UiCommandBar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandMarche, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPnlTelecomandi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPnlTelecomandi.ResumeLayout(False)
        Me.uiPnlTelecomandiContainer.ResumeLayout(False)
        CType(Me.grdRemoteCommand, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar3.ResumeLayout(False)
        CType(Me.UiCommandBar5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandTLC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.unPnlComandi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.unPnlComandi.ResumeLayout(False)
        Me.unPnlComandiContainer.ResumeLayout(False)
        CType(Me.grdCommand, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar4.ResumeLayout(False)
        CType(Me.UiCommandBar6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandComandiDisp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar1.ResumeLayout(False)
        CType(Me.uiPnlTLC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPnlTLC.ResumeLayout(False)
        CType(Me.LeftRebar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandBar4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanel1.ResumeLayout(False)
        CType(Me.uiPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanel2.ResumeLayout(False)
        CType(Me.TiTotalIRDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandManager2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
