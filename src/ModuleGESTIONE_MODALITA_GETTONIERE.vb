''' <summary>
''' Same names as in Tipo, but a separate type with its own values.
''' </summary>
Public Enum Modalita

    CCTalk

    Pulse

    ' Pulse mode chosen by the DIP switch: the UI treats it as Pulse.
    CCTalk_Seriale_PULSE = Pulse

End Enum

Public Enum Tipo

    CCTalk_Italy
    CCTalk
    CCTalk_Impulsi
    Undefined

End Enum

Public Enum CcTalkError

    SerialError
    BusyPort
    NoResponse
    CommunicationError
    DeviceInMonitor
    NackResponse

End Enum

''' <summary>
''' NonIdentificato is 0, the default of an unassigned Prodotto.
''' </summary>
Public Enum Prodotto

    NonIdentificato
    AL66FG
    AL66
    AL66SPEEDY
    AL55
    SV
    AL66LP

End Enum


Public Enum CalcoloOffset

    Aggiungi
    Rimuovi

End Enum

''' <summary>
''' Annulla is 0, the default value of an unset variable of this type.
''' </summary>
Public Enum ModalitaScrittura

    Annulla = 0
    Tutti = 1
    Canali = 2
    Uscite = 3
    File = 4

End Enum

' Indirizzi di salvataggio parametri su CPU ST.
Public Enum MemoriaFreeScale

    ''' <summary>
    ''' A member ending in 01 is the first slot of a run; its size is the gap to the next address,
    ''' for example OutMask01 &amp;H312 to &amp;H31A gives 8 bytes.
    ''' </summary>
    Moneta01 = &H100

    Seriale = &H300

    OutMask01 = &H312
    OutTimeout01 = &H31A

    Tolleranza01 = &H32A

    TollerHiCh01 = &H337

    TollerLoCh01 = &H35E

    Area = &H385
    Algoritmo = &H386
    Accumulatore = &H387

    ''' <summary>
    ''' InOutPulse01 &amp;H389 to &amp;H3C9 spans 64 bytes, the same span as on the ARM map.
    ''' </summary>
    InOutPulse01 = &H389

    ' selezione canali che generano impulsi.
    SelPulse = &H3C9


    AttOutsWarn = &H3CA
    AttEventiErr = &H3CB
    DisabAccumulo = &H3CC

    NonUsati = &H3CD


    PulseTimeFix = &H3EC
    AbilOffset = &H3ED
    OffSet01 = &H3EE

    ''' <summary>
    ''' MasterRev and MasterID are 1 byte apart here but 2 apart on ARM.
    ''' </summary>
    MasterRev = &H3FB
    MasterID = &H3FC

End Enum

' Indirizzi di salvataggio parametri su CPU ARM.
Public Enum MemoriaARM


    ''' <summary>
    ''' Same member names as MemoriaFreeScale but different addresses, so always choose the enum
    ''' matching the controller; Moneta01 spans &amp;H500 to &amp;H900, 1024 bytes against 512
    ''' there.
    ''' </summary>
    Moneta01 = &H500

    Seriale = &H900
    OutMask01 = &H90C
    OutTimeout01 = &H914

    Tolleranza01 = &H924
    TollerHiCh01 = &H93E
    TollerLoCh01 = &HA0E

    CodiciIdPar = &HADE

    ' Ho TransChipMask su 1 byte ma siccome il contatore delle altre maschere è un array di 10 bytes per coprire i 10 canali ottengo l'indirizzamento
    ' pari di 12 e non 11.
    AM1_vuoto = &HAEA

    Area = &HB02
    Algoritmo = &HB03

    Accumulatore = &HB04
    InOutPulse01 = &HB06
    SelPulse = &HB46
    AttOutsWarn = &HB47
    AttEventiErr = &HB48
    AbilDisplay = &HB49
    DatiDisplay = &HB4A
    DecimaleDisplay = &HB4B
    MoltipDisplay = &HB4C

    AbilBucate = &HB4E

    DisabAccumulo = &HB50
    InterbyteTimeout = &HB52

    DisableReplyDelay = &HB53

    OpzioniDipswitch = &HB58

    DisableAutoprogrammazione = &HB5D

    Azzera_credito_residuo_sec = &HB6D

    Opzioni2Dipswitch = &HB6F

    IndirizzoPeriferica = &HB70
    EnCctAddressChange = &HB71
    BonusToutAccumuloSec = &HB72
    EnTabellaBonus = &HB73

    BonusImportoSoglia = &HB74

    BonusNumeroCrediti = &HB9C

    ' Valore di step credito uscito su seriale per pilotare il LCD.
    StepCredito = &HBB0

    Reset_stat_timestamp = &HBB4

    Reset_stat_chi = &HBB8

    Nome_Locale = &HBC8

    ' Numero di secondi di inattività seriale intercorrenti prima di passare in risparmio energetico
    LP_goto_risparmio_energetico_timeout_sec = &HBD8

    ' Numero di minuti di durata della partita prima di rilevare un errore e forzare lo spegnimento del coinlp. Questo deve essere fatto solo se la macchina
    ' è in stato BUONA. Significa infatti che il servizio fisico della macchina/ esercente ha un risultato incassato non corrispondente, questo, con lo stesso
    ' incasso memorizzato numericamente il calcolo non torna.
    LP_forza_spegnimento_lp_min = &HBD9

    ' Durata partita in secondi.
    LP_calcino_durata_partita_sec = &HBDA

    ''' <summary>
    ''' NonUsati reserves &amp;HBDC to &amp;HCDE, 258 bytes.
    ''' </summary>
    NonUsati = &HBDC


    AbilOffset = &HCDE
    OffSet01 = &HCE0


    MasterRev = &HCFA
    MasterID = &HCFC

End Enum
