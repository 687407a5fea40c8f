Partial Class FormGettoMod
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormGettoMod))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EsciToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStrumenti = New System.Windows.Forms.ToolStripMenuItem()
        Me.RipristinoParamteriDiFabbricaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.LicenzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeneraFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportaLicenzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbilitaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_upgradeSorter = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpostazioniToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LinguaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlToolBar = New System.Windows.Forms.Panel()
        Me.btnModalita = New System.Windows.Forms.Button()
        Me.ButtonBackup = New System.Windows.Forms.Button()
        Me.ButtonEsci = New System.Windows.Forms.Button()
        Me.ButtonCercaGetto = New System.Windows.Forms.Button()
        Me.ButtonTestHw = New System.Windows.Forms.Button()
        Me.ButtonTestMonete = New System.Windows.Forms.Button()
        Me.ButtonAggiornaFw = New System.Windows.Forms.Button()
        Me.ButtonProgramMonete = New System.Windows.Forms.Button()
        Me.ButtonOpenFile = New System.Windows.Forms.Button()
        Me.ButtonSalvaFile = New System.Windows.Forms.Button()
        Me.ButtonScriviSuDevice = New System.Windows.Forms.Button()
        Me.ButtonLeggiDaDevice = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabelAutoma = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusCom = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.tabTolleranze = New System.Windows.Forms.TabPage()
        Me.LabelEsempio2 = New System.Windows.Forms.Label()
        Me.LabelEsempio = New System.Windows.Forms.Label()
        Me.GroupBoxHSelCh1 = New System.Windows.Forms.GroupBox()
        Me.GroupBoxHSelCh2 = New System.Windows.Forms.GroupBox()
        Me.GroupBoxHSelCh3 = New System.Windows.Forms.GroupBox()
        Me.GroupBoxHSel = New System.Windows.Forms.GroupBox()
        Me.tabParametri = New System.Windows.Forms.TabPage()
        Me.grpAlgoritmo = New System.Windows.Forms.GroupBox()
        Me.lblAlgoritmo = New System.Windows.Forms.Label()
        Me.txtAlgoritmo = New System.Windows.Forms.TextBox()
        Me.grpOffsets = New System.Windows.Forms.GroupBox()
        Me.tlpOffsets = New System.Windows.Forms.TableLayoutPanel()
        Me.grpCalibrazione = New System.Windows.Forms.GroupBox()
        Me.lblCalibrazione = New System.Windows.Forms.Label()
        Me.txtCalibrazione = New System.Windows.Forms.TextBox()
        Me.tlpParametri = New System.Windows.Forms.TableLayoutPanel()
        Me.tabCCTalk = New System.Windows.Forms.TabPage()
        Me.grpAttivaErrori = New System.Windows.Forms.GroupBox()
        Me.chkAttivaHeaderAddressChange = New System.Windows.Forms.CheckBox()
        Me.grpDelay = New System.Windows.Forms.GroupBox()
        Me.rdoDelay1 = New System.Windows.Forms.RadioButton()
        Me.rdoDelay0 = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numInterbyte = New System.Windows.Forms.NumericUpDown()
        Me.chkAttivaErrori = New System.Windows.Forms.CheckBox()
        Me.grpSorterOuts = New System.Windows.Forms.GroupBox()
        Me.OutCCTalkControl1 = New SolvoTor.SorterOutsControl()
        Me.tabIOPulse = New System.Windows.Forms.TabPage()
        Me.GroupBoxRemainingCredit = New System.Windows.Forms.GroupBox()
        Me.PanelRemainingCredit = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.NumericUpDownAzzeraCreditoResiduo = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxAzzeraCreditoResiduo = New System.Windows.Forms.CheckBox()
        Me.grpDisabilitaAccumulo = New System.Windows.Forms.GroupBox()
        Me.chkDisabilitaAccumulo = New System.Windows.Forms.CheckBox()
        Me.grpDisplay = New System.Windows.Forms.GroupBox()
        Me.grpAD01 = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cbxDecimali = New System.Windows.Forms.ComboBox()
        Me.cbxMoltiplicatore = New System.Windows.Forms.ComboBox()
        Me.cbxDisplayData = New System.Windows.Forms.ComboBox()
        Me.cbxDisplay = New System.Windows.Forms.ComboBox()
        Me.tblPulseIO = New System.Windows.Forms.TableLayoutPanel()
        Me.PulseIOControl16 = New SolvoTor.PulseIOControl()
        Me.PulseIOControl15 = New SolvoTor.PulseIOControl()
        Me.PulseIOControl14 = New SolvoTor.PulseIOControl()
        Me.PulseIOControl13 = New SolvoTor.PulseIOControl()
        Me.PulseIOControl12 = New SolvoTor.PulseIOControl()
        Me.PulseIOControl11 = New SolvoTor.PulseIOControl()
        Me.PulseIOControl10 = New SolvoTor.PulseIOControl()
        Me.PulseIOControl9 = New SolvoTor.PulseIOControl()
        Me.grpAttivaUscite = New System.Windows.Forms.GroupBox()
        Me.chkAttivaUscite = New System.Windows.Forms.CheckBox()
        Me.grpAccumulatore = New System.Windows.Forms.GroupBox()
        Me.GroupBoxCreditBySw1 = New System.Windows.Forms.GroupBox()
        Me.numAccumulatoreStep = New System.Windows.Forms.NumericUpDown()
        Me.lblAccumulatoreStep = New System.Windows.Forms.Label()
        Me.lblAccumulatore = New System.Windows.Forms.Label()
        Me.numAccumulatore = New System.Windows.Forms.NumericUpDown()
        Me.grpVersioniIO = New System.Windows.Forms.GroupBox()
        Me.cbxVersioniIO = New System.Windows.Forms.ComboBox()
        Me.tabCanali = New System.Windows.Forms.TabPage()
        Me.grpForo = New System.Windows.Forms.GroupBox()
        Me.chkForo = New System.Windows.Forms.CheckBox()
        Me.tlpMonete = New System.Windows.Forms.TableLayoutPanel()
        Me.CoinControl16 = New SolvoTor.CoinControl()
        Me.CoinControl15 = New SolvoTor.CoinControl()
        Me.CoinControl14 = New SolvoTor.CoinControl()
        Me.CoinControl13 = New SolvoTor.CoinControl()
        Me.CoinControl12 = New SolvoTor.CoinControl()
        Me.CoinControl11 = New SolvoTor.CoinControl()
        Me.CoinControl10 = New SolvoTor.CoinControl()
        Me.CoinControl9 = New SolvoTor.CoinControl()
        Me.CoinControl8 = New SolvoTor.CoinControl()
        Me.CoinControl7 = New SolvoTor.CoinControl()
        Me.CoinControl6 = New SolvoTor.CoinControl()
        Me.CoinControl5 = New SolvoTor.CoinControl()
        Me.CoinControl4 = New SolvoTor.CoinControl()
        Me.CoinControl3 = New SolvoTor.CoinControl()
        Me.CoinControl2 = New SolvoTor.CoinControl()
        Me.CoinControl1 = New SolvoTor.CoinControl()
        Me.tlpHeaderCanali = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCCTalkID = New System.Windows.Forms.Label()
        Me.lblEscludi = New System.Windows.Forms.Label()
        Me.lblSeparatore = New System.Windows.Forms.Label()
        Me.lblValuta = New System.Windows.Forms.Label()
        Me.lblValore = New System.Windows.Forms.Label()
        Me.lblCanale = New System.Windows.Forms.Label()
        Me.lblAbilita = New System.Windows.Forms.Label()
        Me.lblPositionA = New System.Windows.Forms.Label()
        Me.lblProgrammata = New System.Windows.Forms.Label()
        Me.tabInfo = New System.Windows.Forms.TabPage()
        Me.tlpInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpInfoGettoniera = New System.Windows.Forms.TableLayoutPanel()
        Me.lblModalita = New System.Windows.Forms.Label()
        Me.lblMaster = New System.Windows.Forms.Label()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.lblSoftware = New System.Windows.Forms.Label()
        Me.lblSerial = New System.Windows.Forms.Label()
        Me.lblProduct = New System.Windows.Forms.Label()
        Me.lblManufacturer = New System.Windows.Forms.Label()
        Me.txtManufacturer = New System.Windows.Forms.TextBox()
        Me.txtProduct = New System.Windows.Forms.TextBox()
        Me.txtSerial = New System.Windows.Forms.TextBox()
        Me.txtSoftware = New System.Windows.Forms.TextBox()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.txtMaster = New System.Windows.Forms.TextBox()
        Me.lblEquip = New System.Windows.Forms.Label()
        Me.txtEquip = New System.Windows.Forms.TextBox()
        Me.txtModalita = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabStatistiche = New System.Windows.Forms.TabPage()
        Me.GroupBoxStatProgrammatore = New System.Windows.Forms.GroupBox()
        Me.LabelStats_NomeLocale = New System.Windows.Forms.Label()
        Me.LabelStats_Chi = New System.Windows.Forms.Label()
        Me.LabelStats_TimeStamp = New System.Windows.Forms.Label()
        Me.tblStats = New System.Windows.Forms.TableLayoutPanel()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.LabelStatCounter = New System.Windows.Forms.Label()
        Me.LabelStatCounterPartial = New System.Windows.Forms.Label()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.LabelStatPartial = New System.Windows.Forms.Label()
        Me.txtTotParziale = New System.Windows.Forms.TextBox()
        Me.LabelStatTot = New System.Windows.Forms.Label()
        Me.LabelStatInsertedCoins = New System.Windows.Forms.Label()
        Me.txtTotImporto = New System.Windows.Forms.TextBox()
        Me.txtTotInserimenti = New System.Windows.Forms.TextBox()
        Me.tabDisplay = New System.Windows.Forms.TabPage()
        Me.LanguagesControl1 = New SolvoTor.LanguagesControl()
        Me.TabPageOther = New System.Windows.Forms.TabPage()
        Me.GroupBoxLowPower = New System.Windows.Forms.GroupBox()
        Me.PanelLowPowerTout2 = New System.Windows.Forms.Panel()
        Me.LabelLowPowerTout2 = New System.Windows.Forms.Label()
        Me.NumericUpDownLowPowerTout2 = New System.Windows.Forms.NumericUpDown()
        Me.PanelLowPowerTout3 = New System.Windows.Forms.Panel()
        Me.LabelLowPowerTout3 = New System.Windows.Forms.Label()
        Me.NumericUpDownLowPowerTout3 = New System.Windows.Forms.NumericUpDown()
        Me.PanelLowPowerTout1 = New System.Windows.Forms.Panel()
        Me.LabelLowPowerTout1 = New System.Windows.Forms.Label()
        Me.NumericUpDownLowPowerTout1 = New System.Windows.Forms.NumericUpDown()
        Me.GroupBoxAutoProgrSwitch = New System.Windows.Forms.GroupBox()
        Me.RadioButtonAutoProg4 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAutoProg3 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAutoProg0 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAutoProg2 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAutoProg1 = New System.Windows.Forms.RadioButton()
        Me.GroupBoxSwitchAdv = New System.Windows.Forms.GroupBox()
        Me.CheckBoxSwitchInvertiti = New System.Windows.Forms.CheckBox()
        Me.GroupBoxSwitch = New System.Windows.Forms.GroupBox()
        Me.RadioButtonCfgSw_10 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonCfgSw_8 = New System.Windows.Forms.RadioButton()
        Me.GroupBoxCfg2Sw = New System.Windows.Forms.GroupBox()
        Me.RadioButtonCfg2Sw_80 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonCfg2Sw_0 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonCfgSw_4 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonCfgSw_2 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonCfgSw_1 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonCfgSw_0 = New System.Windows.Forms.RadioButton()
        Me.TabPageBonus = New System.Windows.Forms.TabPage()
        Me.PanelBonus = New System.Windows.Forms.Panel()
        Me.GroupBoxBonus = New System.Windows.Forms.GroupBox()
        Me.PanelTabBonus = New System.Windows.Forms.Panel()
        Me.LabelBonusHeaderCrediti = New System.Windows.Forms.Label()
        Me.LabelBonusHeaderIndex = New System.Windows.Forms.Label()
        Me.LabelBonusHeaderSoglia = New System.Windows.Forms.Label()
        Me.LabelBonusHeaderEnable = New System.Windows.Forms.Label()
        Me.GroupBoxBonusImpostazioni = New System.Windows.Forms.GroupBox()
        Me.LabelBonusTimeout = New System.Windows.Forms.Label()
        Me.NumericUpDownBonusTimeoutSec = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxEnBonus = New System.Windows.Forms.CheckBox()
        Me.Languages1 = New SolvoTor.LanguagesControl()
        Me.MenuStrip1.SuspendLayout()
        Me.pnlToolBar.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.tabTolleranze.SuspendLayout()
        Me.tabParametri.SuspendLayout()
        Me.grpAlgoritmo.SuspendLayout()
        Me.grpOffsets.SuspendLayout()
        Me.grpCalibrazione.SuspendLayout()
        Me.tabCCTalk.SuspendLayout()
        Me.grpAttivaErrori.SuspendLayout()
        Me.grpDelay.SuspendLayout()
        CType(Me.numInterbyte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSorterOuts.SuspendLayout()
        Me.tabIOPulse.SuspendLayout()
        Me.GroupBoxRemainingCredit.SuspendLayout()
        Me.PanelRemainingCredit.SuspendLayout()
        CType(Me.NumericUpDownAzzeraCreditoResiduo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDisabilitaAccumulo.SuspendLayout()
        Me.grpDisplay.SuspendLayout()
        Me.grpAD01.SuspendLayout()
        Me.tblPulseIO.SuspendLayout()
        Me.grpAttivaUscite.SuspendLayout()
        Me.grpAccumulatore.SuspendLayout()
        Me.GroupBoxCreditBySw1.SuspendLayout()
        CType(Me.numAccumulatoreStep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAccumulatore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpVersioniIO.SuspendLayout()
        Me.tabCanali.SuspendLayout()
        Me.grpForo.SuspendLayout()
        Me.tlpMonete.SuspendLayout()
        Me.tlpHeaderCanali.SuspendLayout()
        Me.tabInfo.SuspendLayout()
        Me.tlpInfo.SuspendLayout()
        Me.tlpInfoGettoniera.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.tabStatistiche.SuspendLayout()
        Me.GroupBoxStatProgrammatore.SuspendLayout()
        Me.tblStats.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tabDisplay.SuspendLayout()
        Me.TabPageOther.SuspendLayout()
        Me.GroupBoxLowPower.SuspendLayout()
        Me.PanelLowPowerTout2.SuspendLayout()
        CType(Me.NumericUpDownLowPowerTout2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLowPowerTout3.SuspendLayout()
        CType(Me.NumericUpDownLowPowerTout3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLowPowerTout1.SuspendLayout()
        CType(Me.NumericUpDownLowPowerTout1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxAutoProgrSwitch.SuspendLayout()
        Me.GroupBoxSwitchAdv.SuspendLayout()
        Me.GroupBoxSwitch.SuspendLayout()
        Me.GroupBoxCfg2Sw.SuspendLayout()
        Me.TabPageBonus.SuspendLayout()
        Me.PanelBonus.SuspendLayout()
        Me.GroupBoxBonus.SuspendLayout()
        Me.GroupBoxBonusImpostazioni.SuspendLayout()
        CType(Me.NumericUpDownBonusTimeoutSec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.mnuStrumenti, Me.ImpostazioniToolStripMenuItem, Me.LinguaToolStripMenuItem, Me.ToolStripMenuItemAbout})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EsciToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        resources.ApplyResources(Me.FileToolStripMenuItem, "FileToolStripMenuItem")
        '
        'EsciToolStripMenuItem
        '
        Me.EsciToolStripMenuItem.Name = "EsciToolStripMenuItem"
        resources.ApplyResources(Me.EsciToolStripMenuItem, "EsciToolStripMenuItem")
        '
        'mnuStrumenti
        '
        Me.mnuStrumenti.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RipristinoParamteriDiFabbricaToolStripMenuItem, Me.ToolStripSeparator2, Me.LicenzaToolStripMenuItem, Me.ToolStripSeparator3, Me.btn_upgradeSorter})
        Me.mnuStrumenti.Name = "mnuStrumenti"
        resources.ApplyResources(Me.mnuStrumenti, "mnuStrumenti")
        '
        'RipristinoParamteriDiFabbricaToolStripMenuItem
        '
        Me.RipristinoParamteriDiFabbricaToolStripMenuItem.Name = "RipristinoParamteriDiFabbricaToolStripMenuItem"
        resources.ApplyResources(Me.RipristinoParamteriDiFabbricaToolStripMenuItem, "RipristinoParamteriDiFabbricaToolStripMenuItem")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'LicenzaToolStripMenuItem
        '
        Me.LicenzaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GeneraFileToolStripMenuItem, Me.ImportaLicenzaToolStripMenuItem, Me.AbilitaToolStripMenuItem})
        Me.LicenzaToolStripMenuItem.Name = "LicenzaToolStripMenuItem"
        resources.ApplyResources(Me.LicenzaToolStripMenuItem, "LicenzaToolStripMenuItem")
        '
        'GeneraFileToolStripMenuItem
        '
        Me.GeneraFileToolStripMenuItem.Name = "GeneraFileToolStripMenuItem"
        resources.ApplyResources(Me.GeneraFileToolStripMenuItem, "GeneraFileToolStripMenuItem")
        '
        'ImportaLicenzaToolStripMenuItem
        '
        Me.ImportaLicenzaToolStripMenuItem.Name = "ImportaLicenzaToolStripMenuItem"
        resources.ApplyResources(Me.ImportaLicenzaToolStripMenuItem, "ImportaLicenzaToolStripMenuItem")
        '
        'AbilitaToolStripMenuItem
        '
        Me.AbilitaToolStripMenuItem.Name = "AbilitaToolStripMenuItem"
        resources.ApplyResources(Me.AbilitaToolStripMenuItem, "AbilitaToolStripMenuItem")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'btn_upgradeSorter
        '
        Me.btn_upgradeSorter.Name = "btn_upgradeSorter"
        resources.ApplyResources(Me.btn_upgradeSorter, "btn_upgradeSorter")
        '
        'ImpostazioniToolStripMenuItem
        '
        Me.ImpostazioniToolStripMenuItem.Name = "ImpostazioniToolStripMenuItem"
        resources.ApplyResources(Me.ImpostazioniToolStripMenuItem, "ImpostazioniToolStripMenuItem")
        '
        'LinguaToolStripMenuItem
        '
        Me.LinguaToolStripMenuItem.Name = "LinguaToolStripMenuItem"
        resources.ApplyResources(Me.LinguaToolStripMenuItem, "LinguaToolStripMenuItem")
        '
        'ToolStripMenuItemAbout
        '
        Me.ToolStripMenuItemAbout.Name = "ToolStripMenuItemAbout"
        resources.ApplyResources(Me.ToolStripMenuItemAbout, "ToolStripMenuItemAbout")
        '
        'pnlToolBar
        '
        Me.pnlToolBar.Controls.Add(Me.btnModalita)
        Me.pnlToolBar.Controls.Add(Me.ButtonBackup)
        Me.pnlToolBar.Controls.Add(Me.ButtonEsci)
        Me.pnlToolBar.Controls.Add(Me.ButtonCercaGetto)
        Me.pnlToolBar.Controls.Add(Me.ButtonTestHw)
        Me.pnlToolBar.Controls.Add(Me.ButtonTestMonete)
        Me.pnlToolBar.Controls.Add(Me.ButtonAggiornaFw)
        Me.pnlToolBar.Controls.Add(Me.ButtonProgramMonete)
        Me.pnlToolBar.Controls.Add(Me.ButtonOpenFile)
        Me.pnlToolBar.Controls.Add(Me.ButtonSalvaFile)
        Me.pnlToolBar.Controls.Add(Me.ButtonScriviSuDevice)
        Me.pnlToolBar.Controls.Add(Me.ButtonLeggiDaDevice)
        resources.ApplyResources(Me.pnlToolBar, "pnlToolBar")
        Me.pnlToolBar.Name = "pnlToolBar"
        '
        'btnModalita
        '
        Me.btnModalita.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnModalita.Image = My.Resources.Resources.icons8_Switch_Off_30px
        resources.ApplyResources(Me.btnModalita, "btnModalita")
        Me.btnModalita.Name = "btnModalita"
        Me.btnModalita.UseVisualStyleBackColor = False
        '
        'ButtonBackup
        '
        Me.ButtonBackup.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        resources.ApplyResources(Me.ButtonBackup, "ButtonBackup")
        Me.ButtonBackup.Name = "ButtonBackup"
        Me.ButtonBackup.UseVisualStyleBackColor = False
        '
        'ButtonEsci
        '
        Me.ButtonEsci.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        resources.ApplyResources(Me.ButtonEsci, "ButtonEsci")
        Me.ButtonEsci.Name = "ButtonEsci"
        Me.ButtonEsci.UseVisualStyleBackColor = False
        '
        'ButtonCercaGetto
        '
        Me.ButtonCercaGetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        resources.ApplyResources(Me.ButtonCercaGetto, "ButtonCercaGetto")
        Me.ButtonCercaGetto.Name = "ButtonCercaGetto"
        Me.ButtonCercaGetto.UseVisualStyleBackColor = False
        '
        'ButtonTestHw
        '
        Me.ButtonTestHw.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        resources.ApplyResources(Me.ButtonTestHw, "ButtonTestHw")
        Me.ButtonTestHw.Name = "ButtonTestHw"
        Me.ButtonTestHw.UseVisualStyleBackColor = False
        '
        'ButtonTestMonete
        '
        Me.ButtonTestMonete.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        resources.ApplyResources(Me.ButtonTestMonete, "ButtonTestMonete")
        Me.ButtonTestMonete.Name = "ButtonTestMonete"
        Me.ButtonTestMonete.UseVisualStyleBackColor = False
        '
        'ButtonAggiornaFw
        '
        Me.ButtonAggiornaFw.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        resources.ApplyResources(Me.ButtonAggiornaFw, "ButtonAggiornaFw")
        Me.ButtonAggiornaFw.Name = "ButtonAggiornaFw"
        Me.ButtonAggiornaFw.UseVisualStyleBackColor = False
        '
        'ButtonProgramMonete
        '
        Me.ButtonProgramMonete.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        resources.ApplyResources(Me.ButtonProgramMonete, "ButtonProgramMonete")
        Me.ButtonProgramMonete.Name = "ButtonProgramMonete"
        Me.ButtonProgramMonete.UseVisualStyleBackColor = False
        '
        'ButtonOpenFile
        '
        Me.ButtonOpenFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        resources.ApplyResources(Me.ButtonOpenFile, "ButtonOpenFile")
        Me.ButtonOpenFile.Name = "ButtonOpenFile"
        Me.ButtonOpenFile.UseVisualStyleBackColor = False
        '
        'ButtonSalvaFile
        '
        Me.ButtonSalvaFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        resources.ApplyResources(Me.ButtonSalvaFile, "ButtonSalvaFile")
        Me.ButtonSalvaFile.Name = "ButtonSalvaFile"
        Me.ButtonSalvaFile.UseVisualStyleBackColor = False
        '
        'ButtonScriviSuDevice
        '
        Me.ButtonScriviSuDevice.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        resources.ApplyResources(Me.ButtonScriviSuDevice, "ButtonScriviSuDevice")
        Me.ButtonScriviSuDevice.Name = "ButtonScriviSuDevice"
        Me.ButtonScriviSuDevice.UseVisualStyleBackColor = False
        '
        'ButtonLeggiDaDevice
        '
        Me.ButtonLeggiDaDevice.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        resources.ApplyResources(Me.ButtonLeggiDaDevice, "ButtonLeggiDaDevice")
        Me.ButtonLeggiDaDevice.Name = "ButtonLeggiDaDevice"
        Me.ButtonLeggiDaDevice.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabelAutoma, Me.ToolStripStatusCom})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        '
        'ToolStripStatusLabelAutoma
        '
        resources.ApplyResources(Me.ToolStripStatusLabelAutoma, "ToolStripStatusLabelAutoma")
        Me.ToolStripStatusLabelAutoma.Name = "ToolStripStatusLabelAutoma"
        '
        'ToolStripStatusCom
        '
        resources.ApplyResources(Me.ToolStripStatusCom, "ToolStripStatusCom")
        Me.ToolStripStatusCom.Name = "ToolStripStatusCom"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'tabTolleranze
        '
        Me.tabTolleranze.Controls.Add(Me.LabelEsempio2)
        Me.tabTolleranze.Controls.Add(Me.LabelEsempio)
        Me.tabTolleranze.Controls.Add(Me.GroupBoxHSelCh1)
        Me.tabTolleranze.Controls.Add(Me.GroupBoxHSelCh2)
        Me.tabTolleranze.Controls.Add(Me.GroupBoxHSelCh3)
        Me.tabTolleranze.Controls.Add(Me.GroupBoxHSel)
        Me.tabTolleranze.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.tabTolleranze, "tabTolleranze")
        Me.tabTolleranze.Name = "tabTolleranze"
        Me.tabTolleranze.UseVisualStyleBackColor = True
        '
        'LabelEsempio2
        '
        resources.ApplyResources(Me.LabelEsempio2, "LabelEsempio2")
        Me.LabelEsempio2.Name = "LabelEsempio2"
        '
        'LabelEsempio
        '
        resources.ApplyResources(Me.LabelEsempio, "LabelEsempio")
        Me.LabelEsempio.Name = "LabelEsempio"
        '
        'GroupBoxHSelCh1
        '
        resources.ApplyResources(Me.GroupBoxHSelCh1, "GroupBoxHSelCh1")
        Me.GroupBoxHSelCh1.Name = "GroupBoxHSelCh1"
        Me.GroupBoxHSelCh1.TabStop = False
        '
        'GroupBoxHSelCh2
        '
        resources.ApplyResources(Me.GroupBoxHSelCh2, "GroupBoxHSelCh2")
        Me.GroupBoxHSelCh2.Name = "GroupBoxHSelCh2"
        Me.GroupBoxHSelCh2.TabStop = False
        '
        'GroupBoxHSelCh3
        '
        resources.ApplyResources(Me.GroupBoxHSelCh3, "GroupBoxHSelCh3")
        Me.GroupBoxHSelCh3.Name = "GroupBoxHSelCh3"
        Me.GroupBoxHSelCh3.TabStop = False
        '
        'GroupBoxHSel
        '
        resources.ApplyResources(Me.GroupBoxHSel, "GroupBoxHSel")
        Me.GroupBoxHSel.Name = "GroupBoxHSel"
        Me.GroupBoxHSel.TabStop = False
        '
        'tabParametri
        '
        Me.tabParametri.Controls.Add(Me.grpAlgoritmo)
        Me.tabParametri.Controls.Add(Me.grpOffsets)
        Me.tabParametri.Controls.Add(Me.grpCalibrazione)
        Me.tabParametri.Controls.Add(Me.tlpParametri)
        resources.ApplyResources(Me.tabParametri, "tabParametri")
        Me.tabParametri.Name = "tabParametri"
        Me.tabParametri.UseVisualStyleBackColor = True
        '
        'grpAlgoritmo
        '
        Me.grpAlgoritmo.Controls.Add(Me.lblAlgoritmo)
        Me.grpAlgoritmo.Controls.Add(Me.txtAlgoritmo)
        resources.ApplyResources(Me.grpAlgoritmo, "grpAlgoritmo")
        Me.grpAlgoritmo.Name = "grpAlgoritmo"
        Me.grpAlgoritmo.TabStop = False
        '
        'lblAlgoritmo
        '
        resources.ApplyResources(Me.lblAlgoritmo, "lblAlgoritmo")
        Me.lblAlgoritmo.Name = "lblAlgoritmo"
        '
        'txtAlgoritmo
        '
        resources.ApplyResources(Me.txtAlgoritmo, "txtAlgoritmo")
        Me.txtAlgoritmo.Name = "txtAlgoritmo"
        Me.txtAlgoritmo.ReadOnly = True
        '
        'grpOffsets
        '
        Me.grpOffsets.Controls.Add(Me.tlpOffsets)
        resources.ApplyResources(Me.grpOffsets, "grpOffsets")
        Me.grpOffsets.Name = "grpOffsets"
        Me.grpOffsets.TabStop = False
        '
        'tlpOffsets
        '
        resources.ApplyResources(Me.tlpOffsets, "tlpOffsets")
        Me.tlpOffsets.Name = "tlpOffsets"
        '
        'grpCalibrazione
        '
        Me.grpCalibrazione.Controls.Add(Me.lblCalibrazione)
        Me.grpCalibrazione.Controls.Add(Me.txtCalibrazione)
        resources.ApplyResources(Me.grpCalibrazione, "grpCalibrazione")
        Me.grpCalibrazione.Name = "grpCalibrazione"
        Me.grpCalibrazione.TabStop = False
        '
        'lblCalibrazione
        '
        resources.ApplyResources(Me.lblCalibrazione, "lblCalibrazione")
        Me.lblCalibrazione.Name = "lblCalibrazione"
        '
        'txtCalibrazione
        '
        resources.ApplyResources(Me.txtCalibrazione, "txtCalibrazione")
        Me.txtCalibrazione.Name = "txtCalibrazione"
        Me.txtCalibrazione.ReadOnly = True
        '
        'tlpParametri
        '
        resources.ApplyResources(Me.tlpParametri, "tlpParametri")
        Me.tlpParametri.Name = "tlpParametri"
        '
        'tabCCTalk
        '
        Me.tabCCTalk.BackColor = System.Drawing.SystemColors.Control
        Me.tabCCTalk.Controls.Add(Me.grpAttivaErrori)
        Me.tabCCTalk.Controls.Add(Me.grpSorterOuts)
        resources.ApplyResources(Me.tabCCTalk, "tabCCTalk")
        Me.tabCCTalk.Name = "tabCCTalk"
        '
        'grpAttivaErrori
        '
        resources.ApplyResources(Me.grpAttivaErrori, "grpAttivaErrori")
        Me.grpAttivaErrori.Controls.Add(Me.chkAttivaHeaderAddressChange)
        Me.grpAttivaErrori.Controls.Add(Me.grpDelay)
        Me.grpAttivaErrori.Controls.Add(Me.Label1)
        Me.grpAttivaErrori.Controls.Add(Me.numInterbyte)
        Me.grpAttivaErrori.Controls.Add(Me.chkAttivaErrori)
        Me.grpAttivaErrori.Name = "grpAttivaErrori"
        Me.grpAttivaErrori.TabStop = False
        '
        'chkAttivaHeaderAddressChange
        '
        resources.ApplyResources(Me.chkAttivaHeaderAddressChange, "chkAttivaHeaderAddressChange")
        Me.chkAttivaHeaderAddressChange.Name = "chkAttivaHeaderAddressChange"
        Me.chkAttivaHeaderAddressChange.UseVisualStyleBackColor = True
        '
        'grpDelay
        '
        resources.ApplyResources(Me.grpDelay, "grpDelay")
        Me.grpDelay.Controls.Add(Me.rdoDelay1)
        Me.grpDelay.Controls.Add(Me.rdoDelay0)
        Me.grpDelay.Name = "grpDelay"
        Me.grpDelay.TabStop = False
        '
        'rdoDelay1
        '
        resources.ApplyResources(Me.rdoDelay1, "rdoDelay1")
        Me.rdoDelay1.Name = "rdoDelay1"
        Me.rdoDelay1.TabStop = True
        Me.rdoDelay1.UseVisualStyleBackColor = True
        '
        'rdoDelay0
        '
        resources.ApplyResources(Me.rdoDelay0, "rdoDelay0")
        Me.rdoDelay0.Name = "rdoDelay0"
        Me.rdoDelay0.TabStop = True
        Me.rdoDelay0.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'numInterbyte
        '
        resources.ApplyResources(Me.numInterbyte, "numInterbyte")
        Me.numInterbyte.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numInterbyte.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numInterbyte.Name = "numInterbyte"
        Me.numInterbyte.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkAttivaErrori
        '
        resources.ApplyResources(Me.chkAttivaErrori, "chkAttivaErrori")
        Me.chkAttivaErrori.Name = "chkAttivaErrori"
        Me.chkAttivaErrori.UseVisualStyleBackColor = True
        '
        'grpSorterOuts
        '
        resources.ApplyResources(Me.grpSorterOuts, "grpSorterOuts")
        Me.grpSorterOuts.Controls.Add(Me.OutCCTalkControl1)
        Me.grpSorterOuts.Name = "grpSorterOuts"
        Me.grpSorterOuts.TabStop = False
        '
        'OutCCTalkControl1
        '
        resources.ApplyResources(Me.OutCCTalkControl1, "OutCCTalkControl1")
        Me.OutCCTalkControl1.Name = "OutCCTalkControl1"
        '
        'tabIOPulse
        '
        Me.tabIOPulse.BackColor = System.Drawing.SystemColors.Control
        Me.tabIOPulse.Controls.Add(Me.GroupBoxRemainingCredit)
        Me.tabIOPulse.Controls.Add(Me.grpDisabilitaAccumulo)
        Me.tabIOPulse.Controls.Add(Me.grpDisplay)
        Me.tabIOPulse.Controls.Add(Me.tblPulseIO)
        Me.tabIOPulse.Controls.Add(Me.grpAttivaUscite)
        Me.tabIOPulse.Controls.Add(Me.grpAccumulatore)
        Me.tabIOPulse.Controls.Add(Me.grpVersioniIO)
        resources.ApplyResources(Me.tabIOPulse, "tabIOPulse")
        Me.tabIOPulse.Name = "tabIOPulse"
        '
        'GroupBoxRemainingCredit
        '
        Me.GroupBoxRemainingCredit.Controls.Add(Me.PanelRemainingCredit)
        Me.GroupBoxRemainingCredit.Controls.Add(Me.CheckBoxAzzeraCreditoResiduo)
        resources.ApplyResources(Me.GroupBoxRemainingCredit, "GroupBoxRemainingCredit")
        Me.GroupBoxRemainingCredit.Name = "GroupBoxRemainingCredit"
        Me.GroupBoxRemainingCredit.TabStop = False
        '
        'PanelRemainingCredit
        '
        Me.PanelRemainingCredit.Controls.Add(Me.Label21)
        Me.PanelRemainingCredit.Controls.Add(Me.NumericUpDownAzzeraCreditoResiduo)
        resources.ApplyResources(Me.PanelRemainingCredit, "PanelRemainingCredit")
        Me.PanelRemainingCredit.Name = "PanelRemainingCredit"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'NumericUpDownAzzeraCreditoResiduo
        '
        resources.ApplyResources(Me.NumericUpDownAzzeraCreditoResiduo, "NumericUpDownAzzeraCreditoResiduo")
        Me.NumericUpDownAzzeraCreditoResiduo.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericUpDownAzzeraCreditoResiduo.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownAzzeraCreditoResiduo.Name = "NumericUpDownAzzeraCreditoResiduo"
        Me.NumericUpDownAzzeraCreditoResiduo.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'CheckBoxAzzeraCreditoResiduo
        '
        resources.ApplyResources(Me.CheckBoxAzzeraCreditoResiduo, "CheckBoxAzzeraCreditoResiduo")
        Me.CheckBoxAzzeraCreditoResiduo.Name = "CheckBoxAzzeraCreditoResiduo"
        Me.CheckBoxAzzeraCreditoResiduo.UseVisualStyleBackColor = True
        '
        'grpDisabilitaAccumulo
        '
        Me.grpDisabilitaAccumulo.Controls.Add(Me.chkDisabilitaAccumulo)
        resources.ApplyResources(Me.grpDisabilitaAccumulo, "grpDisabilitaAccumulo")
        Me.grpDisabilitaAccumulo.Name = "grpDisabilitaAccumulo"
        Me.grpDisabilitaAccumulo.TabStop = False
        '
        'chkDisabilitaAccumulo
        '
        resources.ApplyResources(Me.chkDisabilitaAccumulo, "chkDisabilitaAccumulo")
        Me.chkDisabilitaAccumulo.Name = "chkDisabilitaAccumulo"
        Me.chkDisabilitaAccumulo.UseVisualStyleBackColor = True
        '
        'grpDisplay
        '
        Me.grpDisplay.Controls.Add(Me.grpAD01)
        Me.grpDisplay.Controls.Add(Me.cbxDisplayData)
        Me.grpDisplay.Controls.Add(Me.cbxDisplay)
        resources.ApplyResources(Me.grpDisplay, "grpDisplay")
        Me.grpDisplay.Name = "grpDisplay"
        Me.grpDisplay.TabStop = False
        '
        'grpAD01
        '
        Me.grpAD01.Controls.Add(Me.Label20)
        Me.grpAD01.Controls.Add(Me.Label19)
        Me.grpAD01.Controls.Add(Me.cbxDecimali)
        Me.grpAD01.Controls.Add(Me.cbxMoltiplicatore)
        resources.ApplyResources(Me.grpAD01, "grpAD01")
        Me.grpAD01.Name = "grpAD01"
        Me.grpAD01.TabStop = False
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'cbxDecimali
        '
        Me.cbxDecimali.DisplayMember = "Nome"
        Me.cbxDecimali.FormattingEnabled = True
        Me.cbxDecimali.Items.AddRange(New Object() {resources.GetString("cbxDecimali.Items"), resources.GetString("cbxDecimali.Items1"), resources.GetString("cbxDecimali.Items2"), resources.GetString("cbxDecimali.Items3")})
        resources.ApplyResources(Me.cbxDecimali, "cbxDecimali")
        Me.cbxDecimali.Name = "cbxDecimali"
        Me.cbxDecimali.ValueMember = "Valore"
        '
        'cbxMoltiplicatore
        '
        Me.cbxMoltiplicatore.DisplayMember = "Nome"
        Me.cbxMoltiplicatore.FormattingEnabled = True
        Me.cbxMoltiplicatore.Items.AddRange(New Object() {resources.GetString("cbxMoltiplicatore.Items"), resources.GetString("cbxMoltiplicatore.Items1"), resources.GetString("cbxMoltiplicatore.Items2"), resources.GetString("cbxMoltiplicatore.Items3"), resources.GetString("cbxMoltiplicatore.Items4"), resources.GetString("cbxMoltiplicatore.Items5"), resources.GetString("cbxMoltiplicatore.Items6"), resources.GetString("cbxMoltiplicatore.Items7"), resources.GetString("cbxMoltiplicatore.Items8"), resources.GetString("cbxMoltiplicatore.Items9"), resources.GetString("cbxMoltiplicatore.Items10"), resources.GetString("cbxMoltiplicatore.Items11"), resources.GetString("cbxMoltiplicatore.Items12")})
        resources.ApplyResources(Me.cbxMoltiplicatore, "cbxMoltiplicatore")
        Me.cbxMoltiplicatore.Name = "cbxMoltiplicatore"
        Me.cbxMoltiplicatore.ValueMember = "Valore"
        '
        'cbxDisplayData
        '
        Me.cbxDisplayData.DisplayMember = "Nome"
        Me.cbxDisplayData.FormattingEnabled = True
        resources.ApplyResources(Me.cbxDisplayData, "cbxDisplayData")
        Me.cbxDisplayData.Name = "cbxDisplayData"
        Me.cbxDisplayData.ValueMember = "Valore"
        '
        'cbxDisplay
        '
        Me.cbxDisplay.FormattingEnabled = True
        Me.cbxDisplay.Items.AddRange(New Object() {resources.GetString("cbxDisplay.Items"), resources.GetString("cbxDisplay.Items1"), resources.GetString("cbxDisplay.Items2"), resources.GetString("cbxDisplay.Items3")})
        resources.ApplyResources(Me.cbxDisplay, "cbxDisplay")
        Me.cbxDisplay.Name = "cbxDisplay"
        '
        'tblPulseIO
        '
        resources.ApplyResources(Me.tblPulseIO, "tblPulseIO")
        Me.tblPulseIO.Controls.Add(Me.PulseIOControl16, 0, 7)
        Me.tblPulseIO.Controls.Add(Me.PulseIOControl15, 0, 6)
        Me.tblPulseIO.Controls.Add(Me.PulseIOControl14, 0, 5)
        Me.tblPulseIO.Controls.Add(Me.PulseIOControl13, 0, 4)
        Me.tblPulseIO.Controls.Add(Me.PulseIOControl12, 0, 3)
        Me.tblPulseIO.Controls.Add(Me.PulseIOControl11, 0, 2)
        Me.tblPulseIO.Controls.Add(Me.PulseIOControl10, 0, 1)
        Me.tblPulseIO.Controls.Add(Me.PulseIOControl9, 0, 0)
        Me.tblPulseIO.Name = "tblPulseIO"
        '
        'PulseIOControl16
        '
        resources.ApplyResources(Me.PulseIOControl16, "PulseIOControl16")
        Me.PulseIOControl16.Name = "PulseIOControl16"
        '
        'PulseIOControl15
        '
        resources.ApplyResources(Me.PulseIOControl15, "PulseIOControl15")
        Me.PulseIOControl15.Name = "PulseIOControl15"
        '
        'PulseIOControl14
        '
        resources.ApplyResources(Me.PulseIOControl14, "PulseIOControl14")
        Me.PulseIOControl14.Name = "PulseIOControl14"
        '
        'PulseIOControl13
        '
        resources.ApplyResources(Me.PulseIOControl13, "PulseIOControl13")
        Me.PulseIOControl13.Name = "PulseIOControl13"
        '
        'PulseIOControl12
        '
        resources.ApplyResources(Me.PulseIOControl12, "PulseIOControl12")
        Me.PulseIOControl12.Name = "PulseIOControl12"
        '
        'PulseIOControl11
        '
        resources.ApplyResources(Me.PulseIOControl11, "PulseIOControl11")
        Me.PulseIOControl11.Name = "PulseIOControl11"
        '
        'PulseIOControl10
        '
        resources.ApplyResources(Me.PulseIOControl10, "PulseIOControl10")
        Me.PulseIOControl10.Name = "PulseIOControl10"
        '
        'PulseIOControl9
        '
        resources.ApplyResources(Me.PulseIOControl9, "PulseIOControl9")
        Me.PulseIOControl9.Name = "PulseIOControl9"
        '
        'grpAttivaUscite
        '
        Me.grpAttivaUscite.Controls.Add(Me.chkAttivaUscite)
        resources.ApplyResources(Me.grpAttivaUscite, "grpAttivaUscite")
        Me.grpAttivaUscite.Name = "grpAttivaUscite"
        Me.grpAttivaUscite.TabStop = False
        '
        'chkAttivaUscite
        '
        resources.ApplyResources(Me.chkAttivaUscite, "chkAttivaUscite")
        Me.chkAttivaUscite.Name = "chkAttivaUscite"
        Me.chkAttivaUscite.UseVisualStyleBackColor = True
        '
        'grpAccumulatore
        '
        Me.grpAccumulatore.Controls.Add(Me.GroupBoxCreditBySw1)
        Me.grpAccumulatore.Controls.Add(Me.lblAccumulatore)
        Me.grpAccumulatore.Controls.Add(Me.numAccumulatore)
        resources.ApplyResources(Me.grpAccumulatore, "grpAccumulatore")
        Me.grpAccumulatore.Name = "grpAccumulatore"
        Me.grpAccumulatore.TabStop = False
        '
        'GroupBoxCreditBySw1
        '
        Me.GroupBoxCreditBySw1.Controls.Add(Me.numAccumulatoreStep)
        Me.GroupBoxCreditBySw1.Controls.Add(Me.lblAccumulatoreStep)
        resources.ApplyResources(Me.GroupBoxCreditBySw1, "GroupBoxCreditBySw1")
        Me.GroupBoxCreditBySw1.Name = "GroupBoxCreditBySw1"
        Me.GroupBoxCreditBySw1.TabStop = False
        '
        'numAccumulatoreStep
        '
        resources.ApplyResources(Me.numAccumulatoreStep, "numAccumulatoreStep")
        Me.numAccumulatoreStep.Maximum = New Decimal(New Integer() {50000, 0, 0, 0})
        Me.numAccumulatoreStep.Name = "numAccumulatoreStep"
        '
        'lblAccumulatoreStep
        '
        resources.ApplyResources(Me.lblAccumulatoreStep, "lblAccumulatoreStep")
        Me.lblAccumulatoreStep.Name = "lblAccumulatoreStep"
        '
        'lblAccumulatore
        '
        resources.ApplyResources(Me.lblAccumulatore, "lblAccumulatore")
        Me.lblAccumulatore.Name = "lblAccumulatore"
        '
        'numAccumulatore
        '
        Me.numAccumulatore.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        resources.ApplyResources(Me.numAccumulatore, "numAccumulatore")
        Me.numAccumulatore.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numAccumulatore.Name = "numAccumulatore"
        '
        'grpVersioniIO
        '
        Me.grpVersioniIO.Controls.Add(Me.cbxVersioniIO)
        resources.ApplyResources(Me.grpVersioniIO, "grpVersioniIO")
        Me.grpVersioniIO.Name = "grpVersioniIO"
        Me.grpVersioniIO.TabStop = False
        '
        'cbxVersioniIO
        '
        Me.cbxVersioniIO.FormattingEnabled = True
        resources.ApplyResources(Me.cbxVersioniIO, "cbxVersioniIO")
        Me.cbxVersioniIO.Name = "cbxVersioniIO"
        '
        'tabCanali
        '
        Me.tabCanali.BackColor = System.Drawing.Color.Transparent
        Me.tabCanali.Controls.Add(Me.grpForo)
        Me.tabCanali.Controls.Add(Me.tlpMonete)
        Me.tabCanali.Controls.Add(Me.tlpHeaderCanali)
        resources.ApplyResources(Me.tabCanali, "tabCanali")
        Me.tabCanali.Name = "tabCanali"
        '
        'grpForo
        '
        Me.grpForo.Controls.Add(Me.chkForo)
        resources.ApplyResources(Me.grpForo, "grpForo")
        Me.grpForo.Name = "grpForo"
        Me.grpForo.TabStop = False
        '
        'chkForo
        '
        resources.ApplyResources(Me.chkForo, "chkForo")
        Me.chkForo.Name = "chkForo"
        Me.chkForo.UseVisualStyleBackColor = True
        '
        'tlpMonete
        '
        resources.ApplyResources(Me.tlpMonete, "tlpMonete")
        Me.tlpMonete.Controls.Add(Me.CoinControl16, 0, 15)
        Me.tlpMonete.Controls.Add(Me.CoinControl15, 0, 14)
        Me.tlpMonete.Controls.Add(Me.CoinControl14, 0, 13)
        Me.tlpMonete.Controls.Add(Me.CoinControl13, 0, 12)
        Me.tlpMonete.Controls.Add(Me.CoinControl12, 0, 11)
        Me.tlpMonete.Controls.Add(Me.CoinControl11, 0, 10)
        Me.tlpMonete.Controls.Add(Me.CoinControl10, 0, 9)
        Me.tlpMonete.Controls.Add(Me.CoinControl9, 0, 8)
        Me.tlpMonete.Controls.Add(Me.CoinControl8, 0, 7)
        Me.tlpMonete.Controls.Add(Me.CoinControl7, 0, 6)
        Me.tlpMonete.Controls.Add(Me.CoinControl6, 0, 5)
        Me.tlpMonete.Controls.Add(Me.CoinControl5, 0, 4)
        Me.tlpMonete.Controls.Add(Me.CoinControl4, 0, 3)
        Me.tlpMonete.Controls.Add(Me.CoinControl3, 0, 2)
        Me.tlpMonete.Controls.Add(Me.CoinControl2, 0, 1)
        Me.tlpMonete.Controls.Add(Me.CoinControl1, 0, 0)
        Me.tlpMonete.Name = "tlpMonete"
        '
        'CoinControl16
        '
        resources.ApplyResources(Me.CoinControl16, "CoinControl16")
        Me.CoinControl16.Name = "CoinControl16"
        '
        'CoinControl15
        '
        resources.ApplyResources(Me.CoinControl15, "CoinControl15")
        Me.CoinControl15.Name = "CoinControl15"
        '
        'CoinControl14
        '
        resources.ApplyResources(Me.CoinControl14, "CoinControl14")
        Me.CoinControl14.Name = "CoinControl14"
        '
        'CoinControl13
        '
        resources.ApplyResources(Me.CoinControl13, "CoinControl13")
        Me.CoinControl13.Name = "CoinControl13"
        '
        'CoinControl12
        '
        resources.ApplyResources(Me.CoinControl12, "CoinControl12")
        Me.CoinControl12.Name = "CoinControl12"
        '
        'CoinControl11
        '
        resources.ApplyResources(Me.CoinControl11, "CoinControl11")
        Me.CoinControl11.Name = "CoinControl11"
        '
        'CoinControl10
        '
        resources.ApplyResources(Me.CoinControl10, "CoinControl10")
        Me.CoinControl10.Name = "CoinControl10"
        '
        'CoinControl9
        '
        resources.ApplyResources(Me.CoinControl9, "CoinControl9")
        Me.CoinControl9.Name = "CoinControl9"
        '
        'CoinControl8
        '
        resources.ApplyResources(Me.CoinControl8, "CoinControl8")
        Me.CoinControl8.Name = "CoinControl8"
        '
        'CoinControl7
        '
        resources.ApplyResources(Me.CoinControl7, "CoinControl7")
        Me.CoinControl7.Name = "CoinControl7"
        '
        'CoinControl6
        '
        resources.ApplyResources(Me.CoinControl6, "CoinControl6")
        Me.CoinControl6.Name = "CoinControl6"
        '
        'CoinControl5
        '
        resources.ApplyResources(Me.CoinControl5, "CoinControl5")
        Me.CoinControl5.Name = "CoinControl5"
        '
        'CoinControl4
        '
        resources.ApplyResources(Me.CoinControl4, "CoinControl4")
        Me.CoinControl4.Name = "CoinControl4"
        '
        'CoinControl3
        '
        resources.ApplyResources(Me.CoinControl3, "CoinControl3")
        Me.CoinControl3.Name = "CoinControl3"
        '
        'CoinControl2
        '
        resources.ApplyResources(Me.CoinControl2, "CoinControl2")
        Me.CoinControl2.Name = "CoinControl2"
        '
        'CoinControl1
        '
        resources.ApplyResources(Me.CoinControl1, "CoinControl1")
        Me.CoinControl1.Name = "CoinControl1"
        '
        'tlpHeaderCanali
        '
        resources.ApplyResources(Me.tlpHeaderCanali, "tlpHeaderCanali")
        Me.tlpHeaderCanali.Controls.Add(Me.lblCCTalkID, 7, 0)
        Me.tlpHeaderCanali.Controls.Add(Me.lblEscludi, 6, 0)
        Me.tlpHeaderCanali.Controls.Add(Me.lblSeparatore, 5, 0)
        Me.tlpHeaderCanali.Controls.Add(Me.lblValuta, 4, 0)
        Me.tlpHeaderCanali.Controls.Add(Me.lblValore, 3, 0)
        Me.tlpHeaderCanali.Controls.Add(Me.lblCanale, 2, 0)
        Me.tlpHeaderCanali.Controls.Add(Me.lblAbilita, 1, 0)
        Me.tlpHeaderCanali.Controls.Add(Me.lblPositionA, 0, 0)
        Me.tlpHeaderCanali.Controls.Add(Me.lblProgrammata, 8, 0)
        Me.tlpHeaderCanali.Name = "tlpHeaderCanali"
        '
        'lblCCTalkID
        '
        resources.ApplyResources(Me.lblCCTalkID, "lblCCTalkID")
        Me.lblCCTalkID.Name = "lblCCTalkID"
        '
        'lblEscludi
        '
        resources.ApplyResources(Me.lblEscludi, "lblEscludi")
        Me.lblEscludi.Name = "lblEscludi"
        '
        'lblSeparatore
        '
        resources.ApplyResources(Me.lblSeparatore, "lblSeparatore")
        Me.lblSeparatore.Name = "lblSeparatore"
        '
        'lblValuta
        '
        resources.ApplyResources(Me.lblValuta, "lblValuta")
        Me.lblValuta.Name = "lblValuta"
        '
        'lblValore
        '
        resources.ApplyResources(Me.lblValore, "lblValore")
        Me.lblValore.Name = "lblValore"
        '
        'lblCanale
        '
        resources.ApplyResources(Me.lblCanale, "lblCanale")
        Me.lblCanale.Name = "lblCanale"
        '
        'lblAbilita
        '
        resources.ApplyResources(Me.lblAbilita, "lblAbilita")
        Me.lblAbilita.Name = "lblAbilita"
        '
        'lblPositionA
        '
        resources.ApplyResources(Me.lblPositionA, "lblPositionA")
        Me.lblPositionA.Name = "lblPositionA"
        '
        'lblProgrammata
        '
        resources.ApplyResources(Me.lblProgrammata, "lblProgrammata")
        Me.lblProgrammata.Name = "lblProgrammata"
        '
        'tabInfo
        '
        Me.tabInfo.BackColor = System.Drawing.Color.Transparent
        Me.tabInfo.Controls.Add(Me.tlpInfo)
        resources.ApplyResources(Me.tabInfo, "tabInfo")
        Me.tabInfo.Name = "tabInfo"
        '
        'tlpInfo
        '
        Me.tlpInfo.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.tlpInfo, "tlpInfo")
        Me.tlpInfo.Controls.Add(Me.tlpInfoGettoniera, 0, 0)
        Me.tlpInfo.Controls.Add(Me.PictureBox1, 1, 0)
        Me.tlpInfo.Name = "tlpInfo"
        '
        'tlpInfoGettoniera
        '
        resources.ApplyResources(Me.tlpInfoGettoniera, "tlpInfoGettoniera")
        Me.tlpInfoGettoniera.Controls.Add(Me.lblModalita, 0, 7)
        Me.tlpInfoGettoniera.Controls.Add(Me.lblMaster, 0, 6)
        Me.tlpInfoGettoniera.Controls.Add(Me.lblAddress, 0, 5)
        Me.tlpInfoGettoniera.Controls.Add(Me.lblSoftware, 0, 4)
        Me.tlpInfoGettoniera.Controls.Add(Me.lblSerial, 0, 3)
        Me.tlpInfoGettoniera.Controls.Add(Me.lblProduct, 0, 2)
        Me.tlpInfoGettoniera.Controls.Add(Me.lblManufacturer, 0, 1)
        Me.tlpInfoGettoniera.Controls.Add(Me.txtManufacturer, 1, 1)
        Me.tlpInfoGettoniera.Controls.Add(Me.txtProduct, 1, 2)
        Me.tlpInfoGettoniera.Controls.Add(Me.txtSerial, 1, 3)
        Me.tlpInfoGettoniera.Controls.Add(Me.txtSoftware, 1, 4)
        Me.tlpInfoGettoniera.Controls.Add(Me.txtAddress, 1, 5)
        Me.tlpInfoGettoniera.Controls.Add(Me.txtMaster, 1, 6)
        Me.tlpInfoGettoniera.Controls.Add(Me.lblEquip, 0, 0)
        Me.tlpInfoGettoniera.Controls.Add(Me.txtEquip, 1, 0)
        Me.tlpInfoGettoniera.Controls.Add(Me.txtModalita, 1, 7)
        Me.tlpInfoGettoniera.Name = "tlpInfoGettoniera"
        '
        'lblModalita
        '
        resources.ApplyResources(Me.lblModalita, "lblModalita")
        Me.lblModalita.Name = "lblModalita"
        '
        'lblMaster
        '
        resources.ApplyResources(Me.lblMaster, "lblMaster")
        Me.lblMaster.Name = "lblMaster"
        '
        'lblAddress
        '
        resources.ApplyResources(Me.lblAddress, "lblAddress")
        Me.lblAddress.Name = "lblAddress"
        '
        'lblSoftware
        '
        resources.ApplyResources(Me.lblSoftware, "lblSoftware")
        Me.lblSoftware.Name = "lblSoftware"
        '
        'lblSerial
        '
        resources.ApplyResources(Me.lblSerial, "lblSerial")
        Me.lblSerial.Name = "lblSerial"
        '
        'lblProduct
        '
        resources.ApplyResources(Me.lblProduct, "lblProduct")
        Me.lblProduct.Name = "lblProduct"
        '
        'lblManufacturer
        '
        resources.ApplyResources(Me.lblManufacturer, "lblManufacturer")
        Me.lblManufacturer.Name = "lblManufacturer"
        '
        'txtManufacturer
        '
        resources.ApplyResources(Me.txtManufacturer, "txtManufacturer")
        Me.txtManufacturer.Name = "txtManufacturer"
        Me.txtManufacturer.ReadOnly = True
        '
        'txtProduct
        '
        resources.ApplyResources(Me.txtProduct, "txtProduct")
        Me.txtProduct.Name = "txtProduct"
        Me.txtProduct.ReadOnly = True
        '
        'txtSerial
        '
        resources.ApplyResources(Me.txtSerial, "txtSerial")
        Me.txtSerial.Name = "txtSerial"
        Me.txtSerial.ReadOnly = True
        '
        'txtSoftware
        '
        resources.ApplyResources(Me.txtSoftware, "txtSoftware")
        Me.txtSoftware.Name = "txtSoftware"
        Me.txtSoftware.ReadOnly = True
        '
        'txtAddress
        '
        resources.ApplyResources(Me.txtAddress, "txtAddress")
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.ReadOnly = True
        '
        'txtMaster
        '
        resources.ApplyResources(Me.txtMaster, "txtMaster")
        Me.txtMaster.Name = "txtMaster"
        Me.txtMaster.ReadOnly = True
        '
        'lblEquip
        '
        resources.ApplyResources(Me.lblEquip, "lblEquip")
        Me.lblEquip.Name = "lblEquip"
        '
        'txtEquip
        '
        resources.ApplyResources(Me.txtEquip, "txtEquip")
        Me.txtEquip.Name = "txtEquip"
        Me.txtEquip.ReadOnly = True
        '
        'txtModalita
        '
        resources.ApplyResources(Me.txtModalita, "txtModalita")
        Me.txtModalita.Name = "txtModalita"
        Me.txtModalita.ReadOnly = True
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = My.Resources.Resources.AL66FG
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabInfo)
        Me.TabControl1.Controls.Add(Me.tabCanali)
        Me.TabControl1.Controls.Add(Me.tabIOPulse)
        Me.TabControl1.Controls.Add(Me.tabCCTalk)
        Me.TabControl1.Controls.Add(Me.tabParametri)
        Me.TabControl1.Controls.Add(Me.tabTolleranze)
        Me.TabControl1.Controls.Add(Me.tabStatistiche)
        Me.TabControl1.Controls.Add(Me.tabDisplay)
        Me.TabControl1.Controls.Add(Me.TabPageOther)
        Me.TabControl1.Controls.Add(Me.TabPageBonus)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        '
        'tabStatistiche
        '
        Me.tabStatistiche.BackColor = System.Drawing.SystemColors.Control
        Me.tabStatistiche.Controls.Add(Me.GroupBoxStatProgrammatore)
        Me.tabStatistiche.Controls.Add(Me.tblStats)
        Me.tabStatistiche.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.tabStatistiche, "tabStatistiche")
        Me.tabStatistiche.Name = "tabStatistiche"
        '
        'GroupBoxStatProgrammatore
        '
        Me.GroupBoxStatProgrammatore.Controls.Add(Me.LabelStats_NomeLocale)
        Me.GroupBoxStatProgrammatore.Controls.Add(Me.LabelStats_Chi)
        Me.GroupBoxStatProgrammatore.Controls.Add(Me.LabelStats_TimeStamp)
        resources.ApplyResources(Me.GroupBoxStatProgrammatore, "GroupBoxStatProgrammatore")
        Me.GroupBoxStatProgrammatore.Name = "GroupBoxStatProgrammatore"
        Me.GroupBoxStatProgrammatore.TabStop = False
        '
        'LabelStats_NomeLocale
        '
        resources.ApplyResources(Me.LabelStats_NomeLocale, "LabelStats_NomeLocale")
        Me.LabelStats_NomeLocale.Name = "LabelStats_NomeLocale"
        '
        'LabelStats_Chi
        '
        resources.ApplyResources(Me.LabelStats_Chi, "LabelStats_Chi")
        Me.LabelStats_Chi.Name = "LabelStats_Chi"
        '
        'LabelStats_TimeStamp
        '
        resources.ApplyResources(Me.LabelStats_TimeStamp, "LabelStats_TimeStamp")
        Me.LabelStats_TimeStamp.Name = "LabelStats_TimeStamp"
        '
        'tblStats
        '
        resources.ApplyResources(Me.tblStats, "tblStats")
        Me.tblStats.Controls.Add(Me.TextBox17, 0, 13)
        Me.tblStats.Controls.Add(Me.Label16, 0, 12)
        Me.tblStats.Controls.Add(Me.Label5, 0, 1)
        Me.tblStats.Controls.Add(Me.Label6, 0, 2)
        Me.tblStats.Controls.Add(Me.Label7, 0, 3)
        Me.tblStats.Controls.Add(Me.Label8, 0, 4)
        Me.tblStats.Controls.Add(Me.Label9, 0, 5)
        Me.tblStats.Controls.Add(Me.Label10, 0, 6)
        Me.tblStats.Controls.Add(Me.Label11, 0, 7)
        Me.tblStats.Controls.Add(Me.Label12, 0, 8)
        Me.tblStats.Controls.Add(Me.Label13, 0, 9)
        Me.tblStats.Controls.Add(Me.Label14, 0, 10)
        Me.tblStats.Controls.Add(Me.Label15, 0, 11)
        Me.tblStats.Controls.Add(Me.TextBox1, 1, 1)
        Me.tblStats.Controls.Add(Me.TextBox2, 1, 2)
        Me.tblStats.Controls.Add(Me.TextBox5, 1, 3)
        Me.tblStats.Controls.Add(Me.TextBox4, 1, 4)
        Me.tblStats.Controls.Add(Me.TextBox3, 1, 5)
        Me.tblStats.Controls.Add(Me.TextBox7, 1, 6)
        Me.tblStats.Controls.Add(Me.TextBox8, 1, 7)
        Me.tblStats.Controls.Add(Me.TextBox6, 1, 8)
        Me.tblStats.Controls.Add(Me.TextBox10, 1, 9)
        Me.tblStats.Controls.Add(Me.TextBox11, 1, 10)
        Me.tblStats.Controls.Add(Me.TextBox9, 1, 11)
        Me.tblStats.Controls.Add(Me.TextBox12, 1, 12)
        Me.tblStats.Controls.Add(Me.LabelStatCounter, 1, 0)
        Me.tblStats.Controls.Add(Me.LabelStatCounterPartial, 2, 0)
        Me.tblStats.Controls.Add(Me.TextBox13, 2, 1)
        Me.tblStats.Controls.Add(Me.TextBox16, 2, 2)
        Me.tblStats.Controls.Add(Me.TextBox15, 2, 3)
        Me.tblStats.Controls.Add(Me.TextBox14, 2, 4)
        Me.tblStats.Controls.Add(Me.TextBox18, 2, 5)
        Me.tblStats.Controls.Add(Me.TextBox19, 2, 6)
        Me.tblStats.Controls.Add(Me.TextBox20, 2, 7)
        Me.tblStats.Controls.Add(Me.TextBox21, 2, 8)
        Me.tblStats.Controls.Add(Me.TextBox22, 2, 9)
        Me.tblStats.Controls.Add(Me.TextBox23, 2, 10)
        Me.tblStats.Controls.Add(Me.TextBox24, 2, 11)
        Me.tblStats.Controls.Add(Me.TextBox25, 2, 12)
        Me.tblStats.Name = "tblStats"
        '
        'TextBox17
        '
        resources.ApplyResources(Me.TextBox17, "TextBox17")
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.ReadOnly = True
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        '
        'TextBox2
        '
        resources.ApplyResources(Me.TextBox2, "TextBox2")
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        '
        'TextBox5
        '
        resources.ApplyResources(Me.TextBox5, "TextBox5")
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        '
        'TextBox4
        '
        resources.ApplyResources(Me.TextBox4, "TextBox4")
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        '
        'TextBox3
        '
        resources.ApplyResources(Me.TextBox3, "TextBox3")
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        '
        'TextBox7
        '
        resources.ApplyResources(Me.TextBox7, "TextBox7")
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        '
        'TextBox8
        '
        resources.ApplyResources(Me.TextBox8, "TextBox8")
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.ReadOnly = True
        '
        'TextBox6
        '
        resources.ApplyResources(Me.TextBox6, "TextBox6")
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ReadOnly = True
        '
        'TextBox10
        '
        resources.ApplyResources(Me.TextBox10, "TextBox10")
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.ReadOnly = True
        '
        'TextBox11
        '
        resources.ApplyResources(Me.TextBox11, "TextBox11")
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.ReadOnly = True
        '
        'TextBox9
        '
        resources.ApplyResources(Me.TextBox9, "TextBox9")
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.ReadOnly = True
        '
        'TextBox12
        '
        resources.ApplyResources(Me.TextBox12, "TextBox12")
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.ReadOnly = True
        '
        'LabelStatCounter
        '
        resources.ApplyResources(Me.LabelStatCounter, "LabelStatCounter")
        Me.LabelStatCounter.Name = "LabelStatCounter"
        '
        'LabelStatCounterPartial
        '
        resources.ApplyResources(Me.LabelStatCounterPartial, "LabelStatCounterPartial")
        Me.LabelStatCounterPartial.Name = "LabelStatCounterPartial"
        '
        'TextBox13
        '
        resources.ApplyResources(Me.TextBox13, "TextBox13")
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.ReadOnly = True
        '
        'TextBox16
        '
        resources.ApplyResources(Me.TextBox16, "TextBox16")
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.ReadOnly = True
        '
        'TextBox15
        '
        resources.ApplyResources(Me.TextBox15, "TextBox15")
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.ReadOnly = True
        '
        'TextBox14
        '
        resources.ApplyResources(Me.TextBox14, "TextBox14")
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.ReadOnly = True
        '
        'TextBox18
        '
        resources.ApplyResources(Me.TextBox18, "TextBox18")
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.ReadOnly = True
        '
        'TextBox19
        '
        resources.ApplyResources(Me.TextBox19, "TextBox19")
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.ReadOnly = True
        '
        'TextBox20
        '
        resources.ApplyResources(Me.TextBox20, "TextBox20")
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.ReadOnly = True
        '
        'TextBox21
        '
        resources.ApplyResources(Me.TextBox21, "TextBox21")
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.ReadOnly = True
        '
        'TextBox22
        '
        resources.ApplyResources(Me.TextBox22, "TextBox22")
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.ReadOnly = True
        '
        'TextBox23
        '
        resources.ApplyResources(Me.TextBox23, "TextBox23")
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.ReadOnly = True
        '
        'TextBox24
        '
        resources.ApplyResources(Me.TextBox24, "TextBox24")
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.ReadOnly = True
        '
        'TextBox25
        '
        resources.ApplyResources(Me.TextBox25, "TextBox25")
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.ReadOnly = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnReset)
        Me.GroupBox2.Controls.Add(Me.LabelStatPartial)
        Me.GroupBox2.Controls.Add(Me.txtTotParziale)
        Me.GroupBox2.Controls.Add(Me.LabelStatTot)
        Me.GroupBox2.Controls.Add(Me.LabelStatInsertedCoins)
        Me.GroupBox2.Controls.Add(Me.txtTotImporto)
        Me.GroupBox2.Controls.Add(Me.txtTotInserimenti)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'LabelStatPartial
        '
        resources.ApplyResources(Me.LabelStatPartial, "LabelStatPartial")
        Me.LabelStatPartial.Name = "LabelStatPartial"
        '
        'txtTotParziale
        '
        resources.ApplyResources(Me.txtTotParziale, "txtTotParziale")
        Me.txtTotParziale.Name = "txtTotParziale"
        Me.txtTotParziale.ReadOnly = True
        '
        'LabelStatTot
        '
        resources.ApplyResources(Me.LabelStatTot, "LabelStatTot")
        Me.LabelStatTot.Name = "LabelStatTot"
        '
        'LabelStatInsertedCoins
        '
        resources.ApplyResources(Me.LabelStatInsertedCoins, "LabelStatInsertedCoins")
        Me.LabelStatInsertedCoins.Name = "LabelStatInsertedCoins"
        '
        'txtTotImporto
        '
        resources.ApplyResources(Me.txtTotImporto, "txtTotImporto")
        Me.txtTotImporto.Name = "txtTotImporto"
        Me.txtTotImporto.ReadOnly = True
        '
        'txtTotInserimenti
        '
        resources.ApplyResources(Me.txtTotInserimenti, "txtTotInserimenti")
        Me.txtTotInserimenti.Name = "txtTotInserimenti"
        Me.txtTotInserimenti.ReadOnly = True
        '
        'tabDisplay
        '
        Me.tabDisplay.Controls.Add(Me.LanguagesControl1)
        resources.ApplyResources(Me.tabDisplay, "tabDisplay")
        Me.tabDisplay.Name = "tabDisplay"
        Me.tabDisplay.UseVisualStyleBackColor = True
        '
        'LanguagesControl1
        '
        resources.ApplyResources(Me.LanguagesControl1, "LanguagesControl1")
        Me.LanguagesControl1.Name = "LanguagesControl1"
        '
        'TabPageOther
        '
        Me.TabPageOther.Controls.Add(Me.GroupBoxLowPower)
        Me.TabPageOther.Controls.Add(Me.GroupBoxAutoProgrSwitch)
        Me.TabPageOther.Controls.Add(Me.GroupBoxSwitchAdv)
        Me.TabPageOther.Controls.Add(Me.GroupBoxSwitch)
        resources.ApplyResources(Me.TabPageOther, "TabPageOther")
        Me.TabPageOther.Name = "TabPageOther"
        Me.TabPageOther.UseVisualStyleBackColor = True
        '
        'GroupBoxLowPower
        '
        Me.GroupBoxLowPower.Controls.Add(Me.PanelLowPowerTout2)
        Me.GroupBoxLowPower.Controls.Add(Me.PanelLowPowerTout3)
        Me.GroupBoxLowPower.Controls.Add(Me.PanelLowPowerTout1)
        resources.ApplyResources(Me.GroupBoxLowPower, "GroupBoxLowPower")
        Me.GroupBoxLowPower.Name = "GroupBoxLowPower"
        Me.GroupBoxLowPower.TabStop = False
        '
        'PanelLowPowerTout2
        '
        Me.PanelLowPowerTout2.Controls.Add(Me.LabelLowPowerTout2)
        Me.PanelLowPowerTout2.Controls.Add(Me.NumericUpDownLowPowerTout2)
        resources.ApplyResources(Me.PanelLowPowerTout2, "PanelLowPowerTout2")
        Me.PanelLowPowerTout2.Name = "PanelLowPowerTout2"
        '
        'LabelLowPowerTout2
        '
        resources.ApplyResources(Me.LabelLowPowerTout2, "LabelLowPowerTout2")
        Me.LabelLowPowerTout2.Name = "LabelLowPowerTout2"
        '
        'NumericUpDownLowPowerTout2
        '
        resources.ApplyResources(Me.NumericUpDownLowPowerTout2, "NumericUpDownLowPowerTout2")
        Me.NumericUpDownLowPowerTout2.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.NumericUpDownLowPowerTout2.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDownLowPowerTout2.Name = "NumericUpDownLowPowerTout2"
        Me.NumericUpDownLowPowerTout2.Value = New Decimal(New Integer() {99, 0, 0, 0})
        '
        'PanelLowPowerTout3
        '
        Me.PanelLowPowerTout3.Controls.Add(Me.LabelLowPowerTout3)
        Me.PanelLowPowerTout3.Controls.Add(Me.NumericUpDownLowPowerTout3)
        resources.ApplyResources(Me.PanelLowPowerTout3, "PanelLowPowerTout3")
        Me.PanelLowPowerTout3.Name = "PanelLowPowerTout3"
        '
        'LabelLowPowerTout3
        '
        resources.ApplyResources(Me.LabelLowPowerTout3, "LabelLowPowerTout3")
        Me.LabelLowPowerTout3.Name = "LabelLowPowerTout3"
        '
        'NumericUpDownLowPowerTout3
        '
        resources.ApplyResources(Me.NumericUpDownLowPowerTout3, "NumericUpDownLowPowerTout3")
        Me.NumericUpDownLowPowerTout3.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.NumericUpDownLowPowerTout3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownLowPowerTout3.Name = "NumericUpDownLowPowerTout3"
        Me.NumericUpDownLowPowerTout3.Value = New Decimal(New Integer() {99, 0, 0, 0})
        '
        'PanelLowPowerTout1
        '
        Me.PanelLowPowerTout1.Controls.Add(Me.LabelLowPowerTout1)
        Me.PanelLowPowerTout1.Controls.Add(Me.NumericUpDownLowPowerTout1)
        resources.ApplyResources(Me.PanelLowPowerTout1, "PanelLowPowerTout1")
        Me.PanelLowPowerTout1.Name = "PanelLowPowerTout1"
        '
        'LabelLowPowerTout1
        '
        resources.ApplyResources(Me.LabelLowPowerTout1, "LabelLowPowerTout1")
        Me.LabelLowPowerTout1.Name = "LabelLowPowerTout1"
        '
        'NumericUpDownLowPowerTout1
        '
        resources.ApplyResources(Me.NumericUpDownLowPowerTout1, "NumericUpDownLowPowerTout1")
        Me.NumericUpDownLowPowerTout1.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.NumericUpDownLowPowerTout1.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDownLowPowerTout1.Name = "NumericUpDownLowPowerTout1"
        Me.NumericUpDownLowPowerTout1.Value = New Decimal(New Integer() {99, 0, 0, 0})
        '
        'GroupBoxAutoProgrSwitch
        '
        Me.GroupBoxAutoProgrSwitch.Controls.Add(Me.RadioButtonAutoProg4)
        Me.GroupBoxAutoProgrSwitch.Controls.Add(Me.RadioButtonAutoProg3)
        Me.GroupBoxAutoProgrSwitch.Controls.Add(Me.RadioButtonAutoProg0)
        Me.GroupBoxAutoProgrSwitch.Controls.Add(Me.RadioButtonAutoProg2)
        Me.GroupBoxAutoProgrSwitch.Controls.Add(Me.RadioButtonAutoProg1)
        resources.ApplyResources(Me.GroupBoxAutoProgrSwitch, "GroupBoxAutoProgrSwitch")
        Me.GroupBoxAutoProgrSwitch.Name = "GroupBoxAutoProgrSwitch"
        Me.GroupBoxAutoProgrSwitch.TabStop = False
        '
        'RadioButtonAutoProg4
        '
        resources.ApplyResources(Me.RadioButtonAutoProg4, "RadioButtonAutoProg4")
        Me.RadioButtonAutoProg4.Name = "RadioButtonAutoProg4"
        Me.RadioButtonAutoProg4.TabStop = True
        Me.RadioButtonAutoProg4.UseVisualStyleBackColor = True
        '
        'RadioButtonAutoProg3
        '
        resources.ApplyResources(Me.RadioButtonAutoProg3, "RadioButtonAutoProg3")
        Me.RadioButtonAutoProg3.Name = "RadioButtonAutoProg3"
        Me.RadioButtonAutoProg3.TabStop = True
        Me.RadioButtonAutoProg3.UseVisualStyleBackColor = True
        '
        'RadioButtonAutoProg0
        '
        resources.ApplyResources(Me.RadioButtonAutoProg0, "RadioButtonAutoProg0")
        Me.RadioButtonAutoProg0.Name = "RadioButtonAutoProg0"
        Me.RadioButtonAutoProg0.TabStop = True
        Me.RadioButtonAutoProg0.UseVisualStyleBackColor = True
        '
        'RadioButtonAutoProg2
        '
        resources.ApplyResources(Me.RadioButtonAutoProg2, "RadioButtonAutoProg2")
        Me.RadioButtonAutoProg2.Name = "RadioButtonAutoProg2"
        Me.RadioButtonAutoProg2.TabStop = True
        Me.RadioButtonAutoProg2.UseVisualStyleBackColor = True
        '
        'RadioButtonAutoProg1
        '
        resources.ApplyResources(Me.RadioButtonAutoProg1, "RadioButtonAutoProg1")
        Me.RadioButtonAutoProg1.Name = "RadioButtonAutoProg1"
        Me.RadioButtonAutoProg1.TabStop = True
        Me.RadioButtonAutoProg1.UseVisualStyleBackColor = True
        '
        'GroupBoxSwitchAdv
        '
        Me.GroupBoxSwitchAdv.Controls.Add(Me.CheckBoxSwitchInvertiti)
        resources.ApplyResources(Me.GroupBoxSwitchAdv, "GroupBoxSwitchAdv")
        Me.GroupBoxSwitchAdv.Name = "GroupBoxSwitchAdv"
        Me.GroupBoxSwitchAdv.TabStop = False
        '
        'CheckBoxSwitchInvertiti
        '
        resources.ApplyResources(Me.CheckBoxSwitchInvertiti, "CheckBoxSwitchInvertiti")
        Me.CheckBoxSwitchInvertiti.Name = "CheckBoxSwitchInvertiti"
        Me.CheckBoxSwitchInvertiti.UseVisualStyleBackColor = True
        '
        'GroupBoxSwitch
        '
        resources.ApplyResources(Me.GroupBoxSwitch, "GroupBoxSwitch")
        Me.GroupBoxSwitch.Controls.Add(Me.RadioButtonCfgSw_10)
        Me.GroupBoxSwitch.Controls.Add(Me.RadioButtonCfgSw_8)
        Me.GroupBoxSwitch.Controls.Add(Me.GroupBoxCfg2Sw)
        Me.GroupBoxSwitch.Controls.Add(Me.RadioButtonCfgSw_4)
        Me.GroupBoxSwitch.Controls.Add(Me.RadioButtonCfgSw_2)
        Me.GroupBoxSwitch.Controls.Add(Me.RadioButtonCfgSw_1)
        Me.GroupBoxSwitch.Controls.Add(Me.RadioButtonCfgSw_0)
        Me.GroupBoxSwitch.Name = "GroupBoxSwitch"
        Me.GroupBoxSwitch.TabStop = False
        '
        'RadioButtonCfgSw_10
        '
        resources.ApplyResources(Me.RadioButtonCfgSw_10, "RadioButtonCfgSw_10")
        Me.RadioButtonCfgSw_10.Name = "RadioButtonCfgSw_10"
        Me.RadioButtonCfgSw_10.TabStop = True
        Me.RadioButtonCfgSw_10.UseVisualStyleBackColor = True
        '
        'RadioButtonCfgSw_8
        '
        resources.ApplyResources(Me.RadioButtonCfgSw_8, "RadioButtonCfgSw_8")
        Me.RadioButtonCfgSw_8.Name = "RadioButtonCfgSw_8"
        Me.RadioButtonCfgSw_8.TabStop = True
        Me.RadioButtonCfgSw_8.UseVisualStyleBackColor = True
        '
        'GroupBoxCfg2Sw
        '
        Me.GroupBoxCfg2Sw.Controls.Add(Me.RadioButtonCfg2Sw_80)
        Me.GroupBoxCfg2Sw.Controls.Add(Me.RadioButtonCfg2Sw_0)
        resources.ApplyResources(Me.GroupBoxCfg2Sw, "GroupBoxCfg2Sw")
        Me.GroupBoxCfg2Sw.Name = "GroupBoxCfg2Sw"
        Me.GroupBoxCfg2Sw.TabStop = False
        '
        'RadioButtonCfg2Sw_80
        '
        resources.ApplyResources(Me.RadioButtonCfg2Sw_80, "RadioButtonCfg2Sw_80")
        Me.RadioButtonCfg2Sw_80.Name = "RadioButtonCfg2Sw_80"
        Me.RadioButtonCfg2Sw_80.TabStop = True
        Me.RadioButtonCfg2Sw_80.UseVisualStyleBackColor = True
        '
        'RadioButtonCfg2Sw_0
        '
        resources.ApplyResources(Me.RadioButtonCfg2Sw_0, "RadioButtonCfg2Sw_0")
        Me.RadioButtonCfg2Sw_0.Name = "RadioButtonCfg2Sw_0"
        Me.RadioButtonCfg2Sw_0.TabStop = True
        Me.RadioButtonCfg2Sw_0.UseVisualStyleBackColor = True
        '
        'RadioButtonCfgSw_4
        '
        resources.ApplyResources(Me.RadioButtonCfgSw_4, "RadioButtonCfgSw_4")
        Me.RadioButtonCfgSw_4.Name = "RadioButtonCfgSw_4"
        Me.RadioButtonCfgSw_4.TabStop = True
        Me.RadioButtonCfgSw_4.UseVisualStyleBackColor = True
        '
        'RadioButtonCfgSw_2
        '
        resources.ApplyResources(Me.RadioButtonCfgSw_2, "RadioButtonCfgSw_2")
        Me.RadioButtonCfgSw_2.Name = "RadioButtonCfgSw_2"
        Me.RadioButtonCfgSw_2.TabStop = True
        Me.RadioButtonCfgSw_2.UseVisualStyleBackColor = True
        '
        'RadioButtonCfgSw_1
        '
        resources.ApplyResources(Me.RadioButtonCfgSw_1, "RadioButtonCfgSw_1")
        Me.RadioButtonCfgSw_1.Name = "RadioButtonCfgSw_1"
        Me.RadioButtonCfgSw_1.TabStop = True
        Me.RadioButtonCfgSw_1.UseVisualStyleBackColor = True
        '
        'RadioButtonCfgSw_0
        '
        resources.ApplyResources(Me.RadioButtonCfgSw_0, "RadioButtonCfgSw_0")
        Me.RadioButtonCfgSw_0.Name = "RadioButtonCfgSw_0"
        Me.RadioButtonCfgSw_0.TabStop = True
        Me.RadioButtonCfgSw_0.UseVisualStyleBackColor = True
        '
        'TabPageBonus
        '
        Me.TabPageBonus.Controls.Add(Me.PanelBonus)
        Me.TabPageBonus.Controls.Add(Me.CheckBoxEnBonus)
        resources.ApplyResources(Me.TabPageBonus, "TabPageBonus")
        Me.TabPageBonus.Name = "TabPageBonus"
        Me.TabPageBonus.UseVisualStyleBackColor = True
        '
        'PanelBonus
        '
        Me.PanelBonus.Controls.Add(Me.GroupBoxBonus)
        Me.PanelBonus.Controls.Add(Me.GroupBoxBonusImpostazioni)
        resources.ApplyResources(Me.PanelBonus, "PanelBonus")
        Me.PanelBonus.Name = "PanelBonus"
        '
        'GroupBoxBonus
        '
        Me.GroupBoxBonus.Controls.Add(Me.PanelTabBonus)
        Me.GroupBoxBonus.Controls.Add(Me.LabelBonusHeaderCrediti)
        Me.GroupBoxBonus.Controls.Add(Me.LabelBonusHeaderIndex)
        Me.GroupBoxBonus.Controls.Add(Me.LabelBonusHeaderSoglia)
        Me.GroupBoxBonus.Controls.Add(Me.LabelBonusHeaderEnable)
        resources.ApplyResources(Me.GroupBoxBonus, "GroupBoxBonus")
        Me.GroupBoxBonus.Name = "GroupBoxBonus"
        Me.GroupBoxBonus.TabStop = False
        '
        'PanelTabBonus
        '
        resources.ApplyResources(Me.PanelTabBonus, "PanelTabBonus")
        Me.PanelTabBonus.Name = "PanelTabBonus"
        '
        'LabelBonusHeaderCrediti
        '
        resources.ApplyResources(Me.LabelBonusHeaderCrediti, "LabelBonusHeaderCrediti")
        Me.LabelBonusHeaderCrediti.Name = "LabelBonusHeaderCrediti"
        '
        'LabelBonusHeaderIndex
        '
        resources.ApplyResources(Me.LabelBonusHeaderIndex, "LabelBonusHeaderIndex")
        Me.LabelBonusHeaderIndex.Name = "LabelBonusHeaderIndex"
        '
        'LabelBonusHeaderSoglia
        '
        resources.ApplyResources(Me.LabelBonusHeaderSoglia, "LabelBonusHeaderSoglia")
        Me.LabelBonusHeaderSoglia.Name = "LabelBonusHeaderSoglia"
        '
        'LabelBonusHeaderEnable
        '
        resources.ApplyResources(Me.LabelBonusHeaderEnable, "LabelBonusHeaderEnable")
        Me.LabelBonusHeaderEnable.Name = "LabelBonusHeaderEnable"
        '
        'GroupBoxBonusImpostazioni
        '
        Me.GroupBoxBonusImpostazioni.Controls.Add(Me.LabelBonusTimeout)
        Me.GroupBoxBonusImpostazioni.Controls.Add(Me.NumericUpDownBonusTimeoutSec)
        resources.ApplyResources(Me.GroupBoxBonusImpostazioni, "GroupBoxBonusImpostazioni")
        Me.GroupBoxBonusImpostazioni.Name = "GroupBoxBonusImpostazioni"
        Me.GroupBoxBonusImpostazioni.TabStop = False
        '
        'LabelBonusTimeout
        '
        resources.ApplyResources(Me.LabelBonusTimeout, "LabelBonusTimeout")
        Me.LabelBonusTimeout.Name = "LabelBonusTimeout"
        '
        'NumericUpDownBonusTimeoutSec
        '
        resources.ApplyResources(Me.NumericUpDownBonusTimeoutSec, "NumericUpDownBonusTimeoutSec")
        Me.NumericUpDownBonusTimeoutSec.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NumericUpDownBonusTimeoutSec.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownBonusTimeoutSec.Name = "NumericUpDownBonusTimeoutSec"
        Me.NumericUpDownBonusTimeoutSec.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'CheckBoxEnBonus
        '
        resources.ApplyResources(Me.CheckBoxEnBonus, "CheckBoxEnBonus")
        Me.CheckBoxEnBonus.Name = "CheckBoxEnBonus"
        Me.CheckBoxEnBonus.UseVisualStyleBackColor = True
        '
        'Languages1
        '
        resources.ApplyResources(Me.Languages1, "Languages1")
        Me.Languages1.Name = "Languages1"
        '
        'FormGettoMod
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.pnlToolBar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FormGettoMod"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.pnlToolBar.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.tabTolleranze.ResumeLayout(False)
        Me.tabTolleranze.PerformLayout()
        Me.tabParametri.ResumeLayout(False)
        Me.tabParametri.PerformLayout()
        Me.grpAlgoritmo.ResumeLayout(False)
        Me.grpAlgoritmo.PerformLayout()
        Me.grpOffsets.ResumeLayout(False)
        Me.grpCalibrazione.ResumeLayout(False)
        Me.grpCalibrazione.PerformLayout()
        Me.tabCCTalk.ResumeLayout(False)
        Me.tabCCTalk.PerformLayout()
        Me.grpAttivaErrori.ResumeLayout(False)
        Me.grpAttivaErrori.PerformLayout()
        Me.grpDelay.ResumeLayout(False)
        Me.grpDelay.PerformLayout()
        CType(Me.numInterbyte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSorterOuts.ResumeLayout(False)
        Me.grpSorterOuts.PerformLayout()
        Me.tabIOPulse.ResumeLayout(False)
        Me.GroupBoxRemainingCredit.ResumeLayout(False)
        Me.GroupBoxRemainingCredit.PerformLayout()
        Me.PanelRemainingCredit.ResumeLayout(False)
        Me.PanelRemainingCredit.PerformLayout()
        CType(Me.NumericUpDownAzzeraCreditoResiduo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDisabilitaAccumulo.ResumeLayout(False)
        Me.grpDisabilitaAccumulo.PerformLayout()
        Me.grpDisplay.ResumeLayout(False)
        Me.grpAD01.ResumeLayout(False)
        Me.grpAD01.PerformLayout()
        Me.tblPulseIO.ResumeLayout(False)
        Me.tblPulseIO.PerformLayout()
        Me.grpAttivaUscite.ResumeLayout(False)
        Me.grpAccumulatore.ResumeLayout(False)
        Me.GroupBoxCreditBySw1.ResumeLayout(False)
        CType(Me.numAccumulatoreStep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAccumulatore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpVersioniIO.ResumeLayout(False)
        Me.tabCanali.ResumeLayout(False)
        Me.grpForo.ResumeLayout(False)
        Me.grpForo.PerformLayout()
        Me.tlpMonete.ResumeLayout(False)
        Me.tlpMonete.PerformLayout()
        Me.tlpHeaderCanali.ResumeLayout(False)
        Me.tlpHeaderCanali.PerformLayout()
        Me.tabInfo.ResumeLayout(False)
        Me.tlpInfo.ResumeLayout(False)
        Me.tlpInfo.PerformLayout()
        Me.tlpInfoGettoniera.ResumeLayout(False)
        Me.tlpInfoGettoniera.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.tabStatistiche.ResumeLayout(False)
        Me.GroupBoxStatProgrammatore.ResumeLayout(False)
        Me.GroupBoxStatProgrammatore.PerformLayout()
        Me.tblStats.ResumeLayout(False)
        Me.tblStats.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tabDisplay.ResumeLayout(False)
        Me.TabPageOther.ResumeLayout(False)
        Me.GroupBoxLowPower.ResumeLayout(False)
        Me.PanelLowPowerTout2.ResumeLayout(False)
        Me.PanelLowPowerTout2.PerformLayout()
        CType(Me.NumericUpDownLowPowerTout2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLowPowerTout3.ResumeLayout(False)
        Me.PanelLowPowerTout3.PerformLayout()
        CType(Me.NumericUpDownLowPowerTout3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLowPowerTout1.ResumeLayout(False)
        Me.PanelLowPowerTout1.PerformLayout()
        CType(Me.NumericUpDownLowPowerTout1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxAutoProgrSwitch.ResumeLayout(False)
        Me.GroupBoxAutoProgrSwitch.PerformLayout()
        Me.GroupBoxSwitchAdv.ResumeLayout(False)
        Me.GroupBoxSwitchAdv.PerformLayout()
        Me.GroupBoxSwitch.ResumeLayout(False)
        Me.GroupBoxSwitch.PerformLayout()
        Me.GroupBoxCfg2Sw.ResumeLayout(False)
        Me.GroupBoxCfg2Sw.PerformLayout()
        Me.TabPageBonus.ResumeLayout(False)
        Me.TabPageBonus.PerformLayout()
        Me.PanelBonus.ResumeLayout(False)
        Me.GroupBoxBonus.ResumeLayout(False)
        Me.GroupBoxBonus.PerformLayout()
        Me.GroupBoxBonusImpostazioni.ResumeLayout(False)
        Me.GroupBoxBonusImpostazioni.PerformLayout()
        CType(Me.NumericUpDownBonusTimeoutSec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
