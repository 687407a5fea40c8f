Imports System.IO
Imports System.Threading
Imports System.Threading.Thread
Imports System.Numerics

''' <summary>
''' Progetto software per il programmatore di gettoniere
''' </summary>
''' <remarks></remarks>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormGettoMod
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents AbilitaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TabPageBonus As System.Windows.Forms.TabPage
    Friend WithEvents PanelTabBonus As System.Windows.Forms.Panel
    Friend WithEvents LabelBonusHeaderEnable As System.Windows.Forms.Label
    Friend WithEvents LabelBonusHeaderIndex As System.Windows.Forms.Label
    Friend WithEvents CheckBoxEnBonus As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxBonusImpostazioni As System.Windows.Forms.GroupBox
    Friend WithEvents LabelBonusTimeout As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownBonusTimeoutSec As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBoxBonus As System.Windows.Forms.GroupBox
    Friend WithEvents LabelBonusHeaderCrediti As System.Windows.Forms.Label
    Friend WithEvents LabelBonusHeaderSoglia As System.Windows.Forms.Label
    Friend WithEvents chkAttivaHeaderAddressChange As System.Windows.Forms.CheckBox
    Friend WithEvents PanelBonus As System.Windows.Forms.Panel
    Friend WithEvents RadioButtonCfgSw_8 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxCreditBySw1 As System.Windows.Forms.GroupBox
    Friend WithEvents numAccumulatoreStep As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAccumulatoreStep As System.Windows.Forms.Label
    Friend WithEvents GroupBoxAutoProgrSwitch As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonAutoProg2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAutoProg1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxSwitchAdv As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxSwitchInvertiti As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButtonAutoProg0 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAutoProg3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonCfgSw_10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAutoProg4 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxLowPower As System.Windows.Forms.GroupBox
    Friend WithEvents PanelLowPowerTout2 As System.Windows.Forms.Panel
    Friend WithEvents LabelLowPowerTout2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownLowPowerTout2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents PanelLowPowerTout3 As System.Windows.Forms.Panel
    Friend WithEvents LabelLowPowerTout3 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownLowPowerTout3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents PanelLowPowerTout1 As System.Windows.Forms.Panel
    Friend WithEvents LabelLowPowerTout1 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownLowPowerTout1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBoxStatProgrammatore As System.Windows.Forms.GroupBox
    Friend WithEvents LabelStats_NomeLocale As System.Windows.Forms.Label
    Friend WithEvents LabelStats_Chi As System.Windows.Forms.Label
    Friend WithEvents LabelStats_TimeStamp As System.Windows.Forms.Label

    ''' <summary>
    ''' This value and VERSIONE_FILE_ATTUALE bound the accepted file versions. With both at 1, the
    ''' span holds only version 1. The minimum must not be raised above the current version, or no
    ''' version falls between them.
    ''' </summary>
    Const MIN_VERSIONE_FILE_VALIDA As Integer = 1 ' Versione minima di file programmazione accettata
    Const VERSIONE_FILE_ATTUALE As Integer = 1 ' Versione attuale di file programmazione accettata

    ''' <summary>
    ''' Sixteen matches the sixteen CoinControl fields and the sixteen PulseIOControl fields
    ''' declared above. Changing this value without adding or removing those controls puts the
    ''' constant and the form out of step.
    ''' </summary>
    Private Const NUMERO_CANALI As Integer = 16 ' Il numero di canali che supporta il programmatore
    Private Const NUMERO_PARAMETRI As Integer = 13 ' Il numero di parametri che supporta il programmatore
    ''' <summary>
    ''' Three matches the three group boxes GroupBoxHSelCh1 to GroupBoxHSelCh3 declared above.
    ''' </summary>
    Private Const NUMERO_CANALI_CON_HSEL_SPECIFICHE As Integer = 3 ' Il numero di canali che hanno la possibilita di gestire una specifica H e HSel in funzione della posizione dell'interruttore
    ''' <summary>
    ''' This array and the next are Nothing until allocated, as is every array declared without
    ''' bounds. Indexing one before allocation throws NullReferenceException. Their elements are the
    ''' UserControlGettoModConfig types, not the PulseIOControl and CoinControl fields of the form.
    ''' </summary>
    Private objUserControlGettoModConfigIo() As UserControlGettoModConfigIo
    Private objUserControlGettoModConfigCanale() As UserControlGettoModConfigCanali

    ''' <summary>
    ''' A String field starts as Nothing, not as an empty string, until a file name is assigned.
    ''' </summary>
    Private sFileNameLast As String

    ''' <summary>
    ''' Codice errore processo corrente
    ''' E letto da tutte le routine che eseguono il processo, in modo da prendere i codici dai rami Case (routine GestoreStateMachine())
    ''' </summary>
    Public Property Errore() As Integer
    ''' <summary>
    ''' Messaggio errore processo corrente
    ''' E letto da tutte le routine che eseguono il processo, in modo da prendere i messaggi dai rami Case (routine GestoreStateMachine())
    ''' </summary>
    Public Property Messaggio() As String

    ''' <summary>
    ''' Oggetto gettoniera quello che deve lavorare per la procedura di programmazione e test attualmente in esecuzione
    ''' </summary>
    Public Property Gettoniera() As Gettoniera
    ''' <summary>
    ''' Stato corrente processo
    ''' </summary>
    Private stato_automa As STATI_AUTOMA
    ''' <summary>
    ''' Stato al passo precedente dell'automa, per registrare solo i cambi di stato
    ''' </summary>
    Private vecchio_stato_automa As STATI_AUTOMA
    ''' <summary>
    ''' Azione richiesta al thread che gestisce il processo in questione di tipo AZIONI
    ''' </summary>
    Private azione_richiesta As AZIONI
    ''' <summary>
    ''' Starts False, as every Boolean field does, until code sets it.
    ''' </summary>
    Private flag_req_start As Boolean
    Private info_procedura As tInfoProcedura

    ''' <summary>
    ''' Nothing until allocated. A newly created Boolean array has every entry False.
    ''' </summary>
    Private writeCoins() As Boolean

    ' Limite massimo dello step credito
    Const VALORE_MASSIMO_STEP_CREDITO As UShort = 50000

    ' Permette di proteggere il gestore di evento ValueChanged dei controlli numerici delle tabelle di bonus mentre si e ancora in fase di inizializzazione

    'Numero dei livelli di bonus

    ' Array di controlli utente che compongono la tabella di programmazione dei livelli di bonus
End Class
