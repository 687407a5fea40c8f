''' <summary>
''' Turns a phrase identifier into display text in Italian, English or Polish, and shows message
''' boxes whose default caption comes from the same lookup. A caller passes a FRASI value to
''' Traduci, which asks TraduciLingua for the text in lingua_impostata. TraduciLingua picks one of
''' three Select Case tables by language, and an empty answer sends Traduci back to TraduciLingua
''' with LINGUA_DEFAULT before the text is trimmed and optionally recased. GetLinguaDaStringa turns
''' a language name into a LINGUE value of the kind lingua_impostata holds, and the first Traduci
''' call after lingua_impostata changes already uses the new language. The MostraMessageBox
''' overloads and their wrappers read that shared state only when they translate an empty caption
''' into the application name, which they do on every call. Failures in Traduci, GetLinguaDaStringa
''' and the message-box calls are handed to log.Ex and replaced by a fallback value instead of an
''' exception.
''' </summary>
Module ModuleLanguage

    ''' <summary>
    ''' This field must stay declared above lingua_impostata. Module fields are initialised in
    ''' declaration order, and lingua_impostata copies this value. The field has no As clause, so it
    ''' holds the language as an Object. If the two declarations were swapped, lingua_impostata
    ''' would read Nothing, which converts to 0, and the program would start in ITA instead of ENG.
    ''' Being Public and writable, this field also sets the fallback language Traduci uses for
    ''' missing phrases and the value GetLinguaDaStringa returns when no name matches.
    ''' </summary>
    Public LINGUA_DEFAULT = LINGUE.ENG

    ''' <summary>
    ''' Traduci reads this on every call, so assigning a new language takes effect on the next
    ''' lookup. Strings already returned and shown keep the old language until the caller translates
    ''' them again. The starting value is copied from LINGUA_DEFAULT once, at initialisation, so
    ''' changing LINGUA_DEFAULT later does not change this field.
    ''' </summary>
    Public lingua_impostata As ModuleLanguage.LINGUE = LINGUA_DEFAULT


    ''' <summary>
    ''' Case transformations Traduci applies after the lookup and Trim. ToUpper and ToLower follow
    ''' the current culture's casing rules.
    ''' </summary>
    Public Enum OPZIONI_TRADUCI_FRASE
        ''' <summary>
        ''' Value 0, so an OPZIONI_TRADUCI_FRASE variable that is never assigned holds this option
        ''' and would uppercase its text. Traduci sidesteps that by declaring AS_IT_IS as the
        ''' default of its optional parameter. Uppercasing cannot be undone from the result, so
        ''' "Save File" comes back as "SAVE FILE" and the stored mixed case is gone.
        ''' </summary>
        TUTTO_MAIUSCOLO
        ''' <summary>
        ''' Value 1. The whole trimmed text is lowercased, so the ENG BONUS_ENABLE text "ENABLE
        ''' BONUS TABLE" becomes "enable bonus table", and placeholders such as {0} pass through
        ''' untouched because braces and digits have no case.
        ''' </summary>
        TUTTO_MINUSCOLO
        ''' <summary>
        ''' Value 2. Traduci implements it with a Substring split rather than a title-case routine,
        ''' so only the very first character can be raised. "Sorter Direction" becomes "Sorter
        ''' direction", and "N.of pulses" keeps its shape because only its first letter is a
        ''' capital.
        ''' </summary>
        PRIMA_LETTERA_MAIUSCOLA
        ''' <summary>
        ''' Value 3 and the declared default of Traduci's opzione parameter. Traduci has no Case for
        ''' it, so the trimmed text leaves the Select Case exactly as the table stored it.
        ''' </summary>
        AS_IT_IS
    End Enum


    ''' <summary>
    ''' Phrase identifiers, numbered consecutively from OK = 0. num_campi must stay the last member.
    ''' Inserting a phrase anywhere except just before num_campi shifts the integer value of every
    ''' member after it. Each new member needs a Case in Traduci_ENG at least, because ENG is the
    ''' fallback. A phrase missing from all three tables translates to "".
    ''' </summary>
    Public Enum FRASI As Integer
        ''' <summary>
        ''' The explicit 0 anchors the numbering. Every later member, across the blank lines, takes
        ''' the previous value plus one, so INFORMAZIONI_SU is 8, NOME_APPLICAZIONE is 9,
        ''' PORTA_SERIALE is 78, LP_TOUT_DURATA_PARTITA is 164 and num_campi is 165, the count of
        ''' phrases.
        ''' </summary>
        OK = 0
        ERRORE
        ANNULLA
        IMPOSTAZIONI
        STRUMENTI
        RIPRISTINO
        ESCI
        LANGUAGE
        INFORMAZIONI_SU

        NOME_APPLICAZIONE
        ''' <summary>
        ''' Value 10. A FRASI value built from an integer is matched by number, so CType(10, FRASI)
        ''' selects this member and its "Save File" text in ENG.
        ''' </summary>
        BUTTON_SAVE_FILE
        BUTTON_OPEN_FILE
        BUTTON_LEGGI_DA_GETTO
        BUTTON_SCRIVI_SU_GETTO
        BUTTON_CANCELLAZIONE
        BUTTON_PROGRAMMAZIONE_MONETE
        BUTTON_UPGRADE_FW
        BUTTON_TEST_HW
        BUTTON_TEST_MONETE
        BUTTON_FIND_GETTO
        AGGIORNA_A_38400
        ABILITA_LOG
        COM_AUTO_FIND
        COM_SET_DA_ELENCO
        ERRORE_IMPOSSIBILE_ESEGUIRE_APPLICAZIONE
        ERRORE_FILE_CONFIG
        AGGIORNAMENTO_FW
        TAB_INFO
        TAB_CONFIGURAZIONE
        TAB_PARAMETRI
        TAB_HL_SEL
        TAB_CANALI
        ''' <summary>
        ''' Value 32, separate from CHANNEL at 147, although the ITA and ENG tables give both the
        ''' same text ("Canale", "Channel"). Each has its own Case in every table, so editing one
        ''' label leaves the other as it was.
        ''' </summary>
        COIN_POSITION
        VALORE
        VALUTA
        ''' <summary>
        ''' Value 35. BONUS_ENABLE_LIVELLO has the same text as this member in all three tables
        ''' (Abilitazione, Enabled, Aktywny), but through its own Case, so a change made here does
        ''' not reach it.
        ''' </summary>
        BIT_ABILITAZIONE
        BIT_FALSO
        MEMORY_POSITION
        SELECT_VERSION
        TITOLO_SORTER_CONFIG
        TITOLO_CONFIG_LISTA_IO
        ACCUMULATORE
        SORTER_DIRECTION
        OFFSET_CALIBRAZIONE
        TITOLO_STATO_CALIBRAZIONE
        DESC_CALIBRAZIONE_VALIDA
        DESC_CALIBRAZIONE_NON_VALIDA
        TITOLO_TIPO_ALGORITMO
        ALTA_SELETTIVITA
        ALTA_SEL_ALTRI_CANALI
        TEMPO
        NUMERO_IMPULSI
        POLARITA
        TIME_ON
        TIME_OFF
        ATTENDERE
        SCEGLI_FILE
        SCEGLI_MONETE_DA_CANCELLARE
        OTTICHE
        TEMPERATURA
        TEST_BOBINA
        INVIO_COMANDO_FALLITO
        COMANDO_ESEGUITO
        ''' <summary>
        ''' Value 63. The ENG and POL tables give it the same text as PERFORM_SELF_TEST, while the
        ''' ITA table gives the two members different texts.
        ''' </summary>
        PERFORM_SELF_CHECK
        CANCELLA_EVENTI
        LETTURE
        TOLLERANZA
        SALVA_CANALE
        ELIMINA_RECORD
        ELIMINA_RECORD_TUTTI
        RICHIESTA_CONFERMA_ELIMINA_RECORDS
        AVVISO_MONETA_GIA_PROGRAMMATA
        RICHIESTA_CONFERMA_SALVA_DATI_CANALE
        DOMANDA_SALVA_DATI_CANALE
        GETTONIERA_TROVATA
        GETTONIERA_NON_TROVATA
        MUST_HAVE_INPUT_CREDIT_REQUEST
        MUST_HAVE_INPUT_RESET_SALES

        ''' <summary>
        ''' Value 78, after the blank line that ends the previous group. Inserting one phrase
        ''' anywhere above, for example right after OK, would move this member to 79 and num_campi
        ''' to 166.
        ''' </summary>
        PORTA_SERIALE
        DESC_ERR_DISPOSITIVO_NON_CALIBRATO
        DESC_OPERAZIONE_ANNULLATA
        DESC_ERR_SERIALE
        DESC_ERR_COMUNICAZIONE
        DESC_ERR_DISPOSITIVO_IN_MONITOR
        DESC_ERR_ADDRESS_POLL
        DESC_ERR_IMPOSTAZIONI
        DESC_ERR_IDENTIFICAZIONE_DISPOSITIVO
        DESC_ERR_CRC
        DESC_ERR_COMPATIBILITA_DISPOSITIVO
        DESC_ERR_FILE
        DESC_ERR_COMUN_RISPOSTA_NON_VALIDA
        DESC_ERR_COMUN_NACK
        DESC_ERR_SCRITTURA_FLASH
        DESC_ERR_GETTO_PROGRAMMAZIONE_PARAMETRI
        DESC_ERR_GETTO_BUFFER_CREDIT
        DESC_ERR_OPERAZIONE_NON_VALIDA

        ''' <summary>
        ''' Value 96, kept apart from ABILITA_LOG at 21. The two have separate Cases and different
        ''' texts in every table.
        ''' </summary>
        ABILITA_LOG_CCTALK
        DESC_ERR_FILE_NON_VALIDO

        COLLEGA_GETTO_E_LEGGI_DATI
        ABILITA_AUTO_START_AVVIO
        ''' <summary>
        ''' Value 100. Its texts carry {0} and {1}, and no other phrase in the three tables has a
        ''' second placeholder.
        ''' </summary>
        PRESENZA_CONFLITTO_FRA_CONFIG_IO
        DESC_ERR_GETTO_CONFIG_IO_NON_VALIDA
        DESC_ERR_MICRO_NON_SERIALIZZATO
        DESC_ERR_GETTO_CONFIG_IO_MUST_HAVE
        AVVISO_NESSUN_FILE_BACKUP
        ABILITA_AUTO_BACKUP_GETTONIERE
        BUTTON_OPEN_FILE_BACKUP
        MUST_HAVE_OUTPUT_ON_REQUEST
        IMPOSTAZIONI_AVANZATE
        MOSTRA
        NASCONDI
        ELIMINA_FILE_PIU_VECCHI_DI
        GIORNI
        AVVISO_READ_DATA_FIRST
        SAME_CHANNEL
        DIPSW2
        SORTER_DIRECTION_MASK_ZERO
        CHANNEL_MASK_ZERO
        MODIFICA_VALORI_PARAMETRI
        CREA_NUOVI_PARAMETRI
        RESTORE

        ''' <summary>
        ''' The digits that end these six names are part of the identifiers only. The members are
        ''' 121 to 126 in declaration order, so OPT_CFG_DIPSW_10 is 126, and casting the number 10
        ''' to FRASI gives BUTTON_SAVE_FILE, not this group.
        ''' </summary>
        OPT_CFG_DIPSW_0
        OPT_CFG_DIPSW_1
        OPT_CFG_DIPSW_2
        OPT_CFG_DIPSW_4
        OPT_CFG_DIPSW_8
        OPT_CFG_DIPSW_10

        TAB_OTHER_SETTINGS

        ''' <summary>
        ''' Values 128 and 129, with GROUPBOX_CFG2_DIPSW right after at 130. As in the group above,
        ''' the digits in the names are not the member values.
        ''' </summary>
        OPT_CFG2_DIPSW_0
        OPT_CFG2_DIPSW_80
        GROUPBOX_CFG2_DIPSW

        ''' <summary>
        ''' Labels from 131 to 138. In the ITA table every one of them except LBL_MODALITY returns
        ''' the same English text as the ENG table, so those captions only change when the language
        ''' is POL.
        ''' </summary>
        LBL_EQUIPMENT
        LBL_MANUFACTURER
        LBL_PRODUCT_CODE
        LBL_SERIAL_NUMBER
        LBL_FIRMWARE_VERSIONE
        LBL_ADDRESS_CCTALK
        LBL_MASTER
        LBL_MODALITY
        TAB_CONFIG_CCTALK

        GRP_DISPLAY
        TAB_STATS

        ''' <summary>
        ''' Statistics labels, 142 to 147. The POL table stores them in capitals, so with AS_IT_IS
        ''' they appear uppercase in Polish and in mixed case in ITA and ENG.
        ''' PRIMA_LETTERA_MAIUSCOLA brings the POL "ŁĄCZNA KWOTA" to "Łączna kwota".
        ''' </summary>
        INSERTED_COINS
        TOT_AMOUNT
        PARTIAL_AMOUNT
        COUNTER
        PARTIAL_COUNTER
        CHANNEL

        MSG_NO_FAULT_DETECTED

        OUTPUTS
        INPUTS
        ''' <summary>
        ''' Value 151, distinct from PERFORM_SELF_CHECK at 63. ENG returns "Perform Self Check" and
        ''' POL returns "Wykonaj Autotest" for both members, while ITA gives "Esegui Self Test" here
        ''' and English text there, so the member a control uses matters only in Italian.
        ''' </summary>
        PERFORM_SELF_TEST
        BUTTON_CAMBIA_MODALITA
        BONUS_NON_COMPATIBILE_USCITE

        ''' <summary>
        ''' Bonus group, 154 to 160. BONUS_ENABLE is stored in capitals in all three tables, while
        ''' BONUS_TABLE is in capitals only in POL, so the two look different under AS_IT_IS unless
        ''' a case option is passed.
        ''' </summary>
        BONUS_ENABLE
        BONUS_TABLE
        BONUS_SETTINGS
        BONUS_TOUT
        BONUS_SOGLIA
        BONUS_NUM_CREDITI
        BONUS_ENABLE_LIVELLO

        ''' <summary>
        ''' Last phrases, 161 to 164. The next phrase added just before num_campi would be 165, and
        ''' num_campi would become 166, leaving every value listed above unchanged.
        ''' </summary>
        LP_LOW_POWER_MODE
        LP_TOUT_GOTO_RISPARMIO_ENERGETICO
        LP_TOUT_FORZA_SLEEP
        LP_TOUT_DURATA_PARTITA

        ''' <summary>
        ''' Sentinel marking the number of phrases, not a phrase itself. No table has a Case for it,
        ''' so translating it gives "".
        ''' </summary>
        num_campi

    End Enum

    ''' <summary>
    ''' Values 0 to 2 are the languages, and num_campi must stay last because GetLinguaDaStringa
    ''' uses it as the count. A new language also needs its own Traduci_ function and a Case in
    ''' TraduciLingua. Without them, every lookup in that language returns "" and Traduci falls back
    ''' to LINGUA_DEFAULT.
    ''' </summary>
    Public Enum LINGUE As Integer
        ''' <summary>
        ''' ENG follows as 1, POL as 2 and num_campi as 3, so the loop bound LINGUE.num_campi - 1 in
        ''' GetLinguaDaStringa evaluates to 2.
        ''' </summary>
        ITA = 0
        ''' <summary>
        ''' Value 1, the value LINGUA_DEFAULT starts with. When lingua_impostata is also ENG,
        ''' Traduci's fallback looks up the same table a second time.
        ''' </summary>
        ENG
        ''' <summary>
        ''' Value 2, the last real language and the last index GetLinguaDaStringa tries. Its member
        ''' name POL is the only string that selects it there.
        ''' </summary>
        POL
        ''' <summary>
        ''' Value 3. It serves only as a bound; TraduciLingua sends it to Case Else.
        ''' </summary>
        num_campi
    End Enum


    ''' <summary>
    ''' Italian table. Each Case assigns to the function name, which becomes the return value.
    ''' </summary>
    Private Function Traduci_ITA(ByVal frase As FRASI) As String

        ' Select Case runs the first Case whose label equals frase. The labels are distinct FRASI
        ' members, so their order has no effect on the result and need not follow the enum; here
        ' STRUMENTI is listed before IMPOSTAZIONI, which comes first in FRASI.
        Select Case frase

            Case FRASI.OK
                Traduci_ITA = "Ok"

            Case FRASI.ERRORE
                Traduci_ITA = "Errore"

            Case FRASI.ANNULLA
                Traduci_ITA = "Annulla"

            Case FRASI.STRUMENTI
                Traduci_ITA = "Strumenti"

            Case FRASI.RIPRISTINO
                ' RESTORE is a separate phrase with its own Case further down. Its Italian text
                ' repeats this wording and adds "in corso", so the two strings are stored and
                ' edited independently.
                Traduci_ITA = "Ripristino configurazione canali di fabbrica"

            Case FRASI.IMPOSTAZIONI
                Traduci_ITA = "Impostazioni"

            Case FRASI.ESCI
                Traduci_ITA = "Esci"

            Case FRASI.LANGUAGE
                Traduci_ITA = "Lingua"

            Case FRASI.INFORMAZIONI_SU
                Traduci_ITA = "Informazioni su"

            Case FRASI.NOME_APPLICAZIONE
                ' This text is also the default caption of every message box shown without an
                ' explicit caption.
                Traduci_ITA = "BRATEVIA - GETTONIERE"


            Case FRASI.BUTTON_SAVE_FILE
                Traduci_ITA = "Salva File"

            Case FRASI.BUTTON_OPEN_FILE
                Traduci_ITA = "Apri File"

            Case FRASI.BUTTON_LEGGI_DA_GETTO
                Traduci_ITA = "Leggi"

            Case FRASI.BUTTON_SCRIVI_SU_GETTO
                Traduci_ITA = "Scarica Dati"

            Case FRASI.BUTTON_CANCELLAZIONE
                Traduci_ITA = "Cancella"

            Case FRASI.BUTTON_PROGRAMMAZIONE_MONETE
                Traduci_ITA = "Prog.Monete"

            Case FRASI.BUTTON_UPGRADE_FW
                Traduci_ITA = "Aggiorna FW"

            Case FRASI.BUTTON_TEST_HW
                Traduci_ITA = "Test HW"

            Case FRASI.BUTTON_TEST_MONETE
                Traduci_ITA = "Test Monete"

            Case FRASI.BUTTON_FIND_GETTO
                Traduci_ITA = "Cerca"

            Case FRASI.AGGIORNA_A_38400
                ' The figure 38400 is display text only. This module sets no port speed.
                Traduci_ITA = "Aggiornamento Fw: Aggiorna ad alta velocità (baud 38400)"

            Case FRASI.ABILITA_LOG
                Traduci_ITA = "Debug: Abilita log su file"

            Case FRASI.COM_AUTO_FIND
                Traduci_ITA = "Porta seriale: abilita ricerca automatica"

            Case FRASI.COM_SET_DA_ELENCO
                Traduci_ITA = "Porta seriale: imposta manualmente"

            Case FRASI.ERRORE_IMPOSSIBILE_ESEGUIRE_APPLICAZIONE
                Traduci_ITA = "Impossibile proseguire!"

            Case FRASI.ERRORE_FILE_CONFIG
                Traduci_ITA = "File di configurazione non valido!"

            Case FRASI.AGGIORNAMENTO_FW
                Traduci_ITA = "Aggiornamento Fw"

            Case FRASI.TAB_INFO
                Traduci_ITA = "Info"

            Case FRASI.TAB_CONFIGURAZIONE
                Traduci_ITA = "Configurazione Uscite"

            Case FRASI.TAB_PARAMETRI
                Traduci_ITA = "Parametri Riconoscimento"

            Case FRASI.TAB_HL_SEL
                ' Stored as "H/L Sel." in all three tables, so this label reads the same whatever
                ' lingua_impostata is, and the fallback never changes it.
                Traduci_ITA = "H/L Sel."

            Case FRASI.TAB_CANALI
                Traduci_ITA = "Configurazione Canali"

            Case FRASI.COIN_POSITION
                Traduci_ITA = "Canale"

            Case FRASI.VALORE
                Traduci_ITA = "Valore"

            Case FRASI.VALUTA
                Traduci_ITA = "Valuta"

            Case FRASI.BIT_ABILITAZIONE
                Traduci_ITA = "Abilitazione"

            Case FRASI.BIT_FALSO
                Traduci_ITA = "Falso"

            Case FRASI.MEMORY_POSITION
                Traduci_ITA = "Moneta"

            Case FRASI.SELECT_VERSION
                Traduci_ITA = "Seleziona versione"

            Case FRASI.TITOLO_SORTER_CONFIG
                Traduci_ITA = "Separatore: direzioni di separazione per ogni canale"

            Case FRASI.TITOLO_CONFIG_LISTA_IO
                Traduci_ITA = "Uscite/Ingressi"

            Case FRASI.ACCUMULATORE
                Traduci_ITA = "Accumulatore"

            Case FRASI.SORTER_DIRECTION
                Traduci_ITA = "Dir.Separatore"

            Case FRASI.OFFSET_CALIBRAZIONE
                Traduci_ITA = "Calibrazione: offset"

            Case FRASI.TITOLO_STATO_CALIBRAZIONE
                Traduci_ITA = "Calibrazione"

            Case FRASI.DESC_CALIBRAZIONE_VALIDA
                Traduci_ITA = "Gettoniera calibrata"

            Case FRASI.DESC_CALIBRAZIONE_NON_VALIDA
                Traduci_ITA = "Gettoniera NON calibrata"

            Case FRASI.TITOLO_TIPO_ALGORITMO
                Traduci_ITA = "Algoritmo riconoscimento"

            Case FRASI.ALTA_SELETTIVITA
                Traduci_ITA = "Alta selettività"

            Case FRASI.ALTA_SEL_ALTRI_CANALI
                Traduci_ITA = "Alta selettività (monete 4-16)"

            Case FRASI.TEMPO
                Traduci_ITA = "Tempo"

            Case FRASI.NUMERO_IMPULSI
                Traduci_ITA = "N.impulsi"

            Case FRASI.POLARITA
                Traduci_ITA = "Polarità"

            Case FRASI.TIME_ON
                Traduci_ITA = "Tempo On (ms)"

            Case FRASI.TIME_OFF
                Traduci_ITA = "Tempo Off (ms)"

            Case FRASI.ATTENDERE
                ' The ellipsis is a single character, not three dots. Trim leaves it because it is
                ' not white space, and the case options leave it because it has no case.
                Traduci_ITA = "Attendere…"

            Case FRASI.SCEGLI_FILE
                Traduci_ITA = "Selezionare il file da aprire"

            Case FRASI.SCEGLI_MONETE_DA_CANCELLARE
                Traduci_ITA = "Seleziona le monete da cancellare"

            Case FRASI.OTTICHE
                Traduci_ITA = "Ottiche"

            Case FRASI.TEMPERATURA
                Traduci_ITA = "Temperatura"

            Case FRASI.TEST_BOBINA
                Traduci_ITA = "Test Bobina"

            Case FRASI.INVIO_COMANDO_FALLITO
                ' This text and COMANDO_ESEGUITO start in lower case in all three tables. Under
                ' PRIMA_LETTERA_MAIUSCOLA this one becomes "Invio comando fallito"; under AS_IT_IS
                ' it keeps its lower-case start.
                Traduci_ITA = "invio comando fallito"

            Case FRASI.COMANDO_ESEGUITO
                Traduci_ITA = "comando eseguito"

            Case FRASI.PERFORM_SELF_CHECK
                ' The Italian table stores the same English text as the ENG entry for this phrase,
                ' so ITA and ENG show an identical label.
                Traduci_ITA = "Perform Self Check"

            Case FRASI.CANCELLA_EVENTI
                Traduci_ITA = "Cancella lista eventi"

            Case FRASI.LETTURE
                Traduci_ITA = "Letture"

            Case FRASI.TOLLERANZA
                Traduci_ITA = "Tolleranza"

            Case FRASI.SALVA_CANALE
                Traduci_ITA = "Salva dati moneta"

            Case FRASI.ELIMINA_RECORD
                Traduci_ITA = "Elimina lettura"

            Case FRASI.ELIMINA_RECORD_TUTTI
                Traduci_ITA = "Elimina tutte le letture"

            Case FRASI.RICHIESTA_CONFERMA_ELIMINA_RECORDS
                Traduci_ITA = "Confermi di voler cancellare tutte le letture?"

            Case FRASI.AVVISO_MONETA_GIA_PROGRAMMATA
                ' {0} is a format placeholder that Traduci returns unfilled. The ITA, ENG and POL
                ' texts of this phrase and of the two save-confirmation phrases below each keep
                ' exactly one {0}, so the same formatting call works in every language.
                Traduci_ITA = "Moneta {0} già programmata"

            Case FRASI.RICHIESTA_CONFERMA_SALVA_DATI_CANALE
                Traduci_ITA = "Confermi di voler salvare i dati della moneta {0}?"

            Case FRASI.DOMANDA_SALVA_DATI_CANALE
                Traduci_ITA = "Vuoi salvare i dati della moneta {0}?"

            Case FRASI.GETTONIERA_TROVATA
                Traduci_ITA = "Gettoniera trovata!"

            Case FRASI.GETTONIERA_NON_TROVATA
                Traduci_ITA = "Gettoniera non trovata!"

            Case FRASI.MUST_HAVE_INPUT_CREDIT_REQUEST
                Traduci_ITA = "E' necessario impostare un ingresso come Credit Request"

            Case FRASI.MUST_HAVE_INPUT_RESET_SALES
                Traduci_ITA = "E' necessario impostare un ingresso come Reset Sales"

            Case FRASI.PORTA_SERIALE
                Traduci_ITA = "Porta seriale"

            Case FRASI.DESC_ERR_DISPOSITIVO_NON_CALIBRATO
                Traduci_ITA = "Dispositivo non calibrato!"

            Case FRASI.DESC_OPERAZIONE_ANNULLATA
                Traduci_ITA = "Operazione annullata"

            Case FRASI.DESC_ERR_SERIALE
                Traduci_ITA = "Apertura porta seriale fallita"

            Case FRASI.DESC_ERR_COMUNICAZIONE
                Traduci_ITA = "Comunicazione ccTalk fallita"

            Case FRASI.DESC_ERR_DISPOSITIVO_IN_MONITOR
                Traduci_ITA = "Dispositivo in monitor"

            Case FRASI.DESC_ERR_ADDRESS_POLL
                Traduci_ITA = "ccTalk: comando address poll fallito"

            Case FRASI.DESC_ERR_IMPOSTAZIONI
                Traduci_ITA = "Errore nelle impostazioni/configurazioni del programma"

            Case FRASI.DESC_ERR_IDENTIFICAZIONE_DISPOSITIVO
                Traduci_ITA = "Dispositivo non riconosciuto"

            Case FRASI.DESC_ERR_CRC
                Traduci_ITA = "Fallita verifica CRC"

            Case FRASI.DESC_ERR_COMPATIBILITA_DISPOSITIVO
                Traduci_ITA = "Tipo di dispositivo non supportato da questo programma"

            Case FRASI.DESC_ERR_FILE
                Traduci_ITA = "Errore file"

            Case FRASI.DESC_ERR_COMUN_RISPOSTA_NON_VALIDA
                Traduci_ITA = "ccTalk: ricevuta risposta non valida"

            Case FRASI.DESC_ERR_COMUN_NACK
                Traduci_ITA = "ccTalk: ricevuta risposta nack"

            Case FRASI.DESC_ERR_SCRITTURA_FLASH
                Traduci_ITA = "ccTalk: scrittura flash fallita"

            Case FRASI.DESC_ERR_GETTO_PROGRAMMAZIONE_PARAMETRI
                Traduci_ITA = "Procedura programmazione parametri riconoscimento fallita"

            Case FRASI.DESC_ERR_GETTO_BUFFER_CREDIT
                Traduci_ITA = "Request buffered credit: presenza evento di errore"

            Case FRASI.ABILITA_LOG_CCTALK
                Traduci_ITA = "Debug: Abilita log comunicazione ccTalk"

            Case FRASI.DESC_ERR_OPERAZIONE_NON_VALIDA
                Traduci_ITA = "Operazione non valida"

            Case FRASI.DESC_ERR_FILE_NON_VALIDO
                Traduci_ITA = "Il file selezionato non è valido"

            Case FRASI.COLLEGA_GETTO_E_LEGGI_DATI
                ' The doubled quotes are the VB escape for one quote character, so the message
                ' shows "Leggi" in quotes. That word is the Italian BUTTON_LEGGI_DA_GETTO label,
                ' and the ENG and POL texts of this phrase quote their own button labels in the
                ' same way. Changing a button label means updating this phrase in that language
                ' too.
                Traduci_ITA = "Collegare la gettoniera e premere il pulsante ""Leggi"""

            Case FRASI.ABILITA_AUTO_START_AVVIO
                Traduci_ITA = "Abilita lettura dati automatica all'avvio"

            Case FRASI.PRESENZA_CONFLITTO_FRA_CONFIG_IO
                ' Holds two placeholders, {0} then {1}, and all three languages keep both. A
                ' single String.Format call with two arguments therefore serves every table.
                ' String.Format ignores surplus arguments, so a translation that dropped one
                ' placeholder would silently omit that argument rather than fail.
                Traduci_ITA = "Le impostazioni di {0} e {1} sono in conflitto fra loro"

            Case FRASI.DESC_ERR_GETTO_CONFIG_IO_NON_VALIDA
                Traduci_ITA = "Le impostazioni delle uscite/ingressi non sono valide!"

            Case FRASI.DESC_ERR_MICRO_NON_SERIALIZZATO
                Traduci_ITA = "Dispositivo non serializzato!"

            Case FRASI.DESC_ERR_GETTO_CONFIG_IO_MUST_HAVE
                Traduci_ITA = "La configurazione delle uscite/ingressi non é completa"

            Case FRASI.AVVISO_NESSUN_FILE_BACKUP
                Traduci_ITA = "Attenzione! Non c'è nessun file di backup disponibile per questa gettoniera!"

            Case FRASI.ABILITA_AUTO_BACKUP_GETTONIERE
                Traduci_ITA = "Backup: abilita creazione automatica file di backup"

            Case FRASI.BUTTON_OPEN_FILE_BACKUP
                Traduci_ITA = "Apri File Backup"

            Case FRASI.MUST_HAVE_OUTPUT_ON_REQUEST
                Traduci_ITA = "Hai impostato un ingresso come Credit Request, ma nessuna uscita attivabile a richiesta"

            Case FRASI.IMPOSTAZIONI_AVANZATE
                Traduci_ITA = "Impostazioni Avanzate"

            Case FRASI.MOSTRA
                Traduci_ITA = "Visualizza"

            Case FRASI.NASCONDI
                Traduci_ITA = "Nascondi"

            Case FRASI.ELIMINA_FILE_PIU_VECCHI_DI
                Traduci_ITA = "Backup: Elimina file più vecchi di"

            Case FRASI.GIORNI
                Traduci_ITA = "Giorni"

            Case FRASI.AVVISO_READ_DATA_FIRST
                Traduci_ITA = "Impossibile eseguire questa operazione: devi prima leggere i dati dalla gettoniere!"

            Case FRASI.SORTER_DIRECTION_MASK_ZERO
                Traduci_ITA = "Hai impostato delle uscite come Sorter: controlla le direzioni di separazione! Alcune non sono associate a nessun canale."

            Case FRASI.CHANNEL_MASK_ZERO
                Traduci_ITA = "Uscite parallele: devi selezionare almeno un canale!"

            Case FRASI.MODIFICA_VALORI_PARAMETRI
                Traduci_ITA = "Integrazione valori"

            Case FRASI.CREA_NUOVI_PARAMETRI
                Traduci_ITA = "Programma nuova moneta"

            Case FRASI.SAME_CHANNEL
                Traduci_ITA = "Ci sono 2 o più denominazioni (Valore e/o Valuta differenti) sullo stesso canale"

            Case FRASI.DIPSW2
                Traduci_ITA = "Abbassare i DIP Switches 2-6 nel banco SW2"

            Case FRASI.RESTORE
                Traduci_ITA = "Ripristino configurazione canali di fabbrica in corso"

            Case FRASI.OPT_CFG_DIPSW_0
                Traduci_ITA = "Modalità SW1/2 Default"

            Case FRASI.OPT_CFG_DIPSW_1
                Traduci_ITA = "Modalità SW2 'Valore Accumulatore' (definito da switch 1,2,3,4 del banco SW2) [PULSE ONLY]"

            Case FRASI.OPT_CFG_DIPSW_2
                Traduci_ITA = "Modalità SW2 'On/Off canali 7-12' (banco SW2) [PULSE ONLY]"

            Case FRASI.OPT_CFG_DIPSW_4
                Traduci_ITA = "Modalità SW1 'Doppia Valuta': switch 6 del banco SW1 Off = monete righe A-H ; On = righe I-P"

            Case FRASI.OPT_CFG_DIPSW_8
                Traduci_ITA = "Modalità SW1 'Valore Accumulatore' (definito da switch 1,2,3,4,5,6 del banco SW1)[PULSE ONLY]"

            Case FRASI.OPT_CFG_DIPSW_10
                Traduci_ITA = "Modalità SW2 'Calcino'"


            Case FRASI.TAB_OTHER_SETTINGS
                Traduci_ITA = "Altre impostazioni"


            Case FRASI.GROUPBOX_CFG2_DIPSW
                Traduci_ITA = "Disabilitazione monete mediante switch (banco SW1)"


            Case FRASI.OPT_CFG2_DIPSW_0
                Traduci_ITA = "Modalità CANALI: per disabilitare una moneta, mettere in OFF lo switch corrispondente al canale"

            Case FRASI.OPT_CFG2_DIPSW_80
                Traduci_ITA = "Modalità USCITE: per disabilitare una moneta, mettere in OFF lo switch corrispondente all'uscita associata alla moneta [PULSE ONLY]"

            Case FRASI.LBL_EQUIPMENT
                Traduci_ITA = "Equip. Category"

            Case FRASI.LBL_MANUFACTURER
                Traduci_ITA = "Manufacturer Id"

            Case FRASI.LBL_PRODUCT_CODE
                Traduci_ITA = "Product Code"

            Case FRASI.LBL_SERIAL_NUMBER
                Traduci_ITA = "Serial Number"

            Case FRASI.LBL_FIRMWARE_VERSIONE
                Traduci_ITA = "Software Revision"

            Case FRASI.LBL_ADDRESS_CCTALK
                Traduci_ITA = "CCTalk Address"

            Case FRASI.LBL_MASTER
                Traduci_ITA = "Factory Master Version"

            Case FRASI.LBL_MODALITY
                ' The only LBL_ entry whose Italian text differs from its English one. Under
                ' TUTTO_MAIUSCOLO it becomes "MODALITÀ", because ToUpper also raises the accented
                ' letter.
                Traduci_ITA = "Modalità"

            Case FRASI.TAB_CONFIG_CCTALK
                Traduci_ITA = "Config. CCTalk"

            Case FRASI.GRP_DISPLAY
                Traduci_ITA = "Display"

            Case FRASI.INSERTED_COINS
                Traduci_ITA = "Contatore Monete"

            Case FRASI.TOT_AMOUNT
                Traduci_ITA = "Importo Totale"

            Case FRASI.PARTIAL_AMOUNT
                Traduci_ITA = "Importo Parziale"

            Case FRASI.COUNTER
                Traduci_ITA = "Contatore"

            Case FRASI.PARTIAL_COUNTER
                Traduci_ITA = "Cont.Parziale"

            Case FRASI.CHANNEL
                Traduci_ITA = "Canale"

            Case FRASI.TAB_STATS
                Traduci_ITA = "Statistiche"

            Case FRASI.MSG_NO_FAULT_DETECTED
                ' Stored in lower case in all three tables. PRIMA_LETTERA_MAIUSCOLA gives "Nessuna
                ' anomalia rilevata".
                Traduci_ITA = "nessuna anomalia rilevata"

            Case FRASI.OUTPUTS
                Traduci_ITA = "Uscite"

            Case FRASI.INPUTS
                Traduci_ITA = "Ingressi"

            Case FRASI.PERFORM_SELF_TEST
                Traduci_ITA = "Esegui Self Test"

            Case FRASI.BUTTON_CAMBIA_MODALITA
                Traduci_ITA = "Cambia Modalità"

            Case FRASI.BONUS_NON_COMPATIBILE_USCITE
                Traduci_ITA = "Bonus: questa funzione è compatibile solo con uscite di tipo Credit o Timer"

            Case FRASI.BONUS_ENABLE
                ' Stored in capitals. PRIMA_LETTERA_MAIUSCOLA turns it into "Abilita tabella
                ' bonus", and TUTTO_MINUSCOLO gives "abilita tabella bonus".
                Traduci_ITA = "ABILITA TABELLA BONUS"

            Case FRASI.BONUS_TABLE
                Traduci_ITA = "Tabella Bonus"

            Case FRASI.BONUS_SETTINGS
                Traduci_ITA = "Bonus: Impostazioni"

            Case FRASI.BONUS_TOUT
                Traduci_ITA = "Intervallo massimo fra monete (secondi)"

            Case FRASI.BONUS_SOGLIA
                Traduci_ITA = "Importi"

            Case FRASI.BONUS_NUM_CREDITI
                Traduci_ITA = "N.Crediti"

            Case FRASI.BONUS_ENABLE_LIVELLO
                Traduci_ITA = "Abilitazione"

            Case FRASI.LP_LOW_POWER_MODE
                Traduci_ITA = "Modalità Low Power"

            Case FRASI.LP_TOUT_GOTO_RISPARMIO_ENERGETICO
                Traduci_ITA = "Low Power Timeout (secondi)"

            Case FRASI.LP_TOUT_FORZA_SLEEP
                Traduci_ITA = "Low Power: timeout azzeramento partite (minuti)"

            Case FRASI.LP_TOUT_DURATA_PARTITA
                Traduci_ITA = "Calcino: tempo minimo durata partita (secondi)"

            ' "" here covers every phrase without a Case, including num_campi and any FRASI value
            ' cast from an integer outside the enum. Traduci reads this empty result as the signal
            ' to fall back to LINGUA_DEFAULT. The same rule holds in the ENG and POL tables.
            Case Else
                Traduci_ITA = ""

        End Select

    End Function

    ''' <summary>
    ''' English table. ENG is LINGUA_DEFAULT, so this table is the last resort for every phrase. A
    ''' phrase missing here and in the chosen language comes out of Traduci as an empty string.
    ''' </summary>
    Private Function Traduci_ENG(ByVal frase As FRASI) As String

        ' Same dispatch as the Italian table. Here ERRORE_FILE_CONFIG comes before
        ' ERRORE_IMPOSSIBILE_ESEGUIRE_APPLICAZIONE, the reverse of the enum order, which has no
        ' effect for the same reason.
        Select Case frase

            Case FRASI.OK
                Traduci_ENG = "Ok"

            Case FRASI.ERRORE
                Traduci_ENG = "Error"

            Case FRASI.ANNULLA
                Traduci_ENG = "Cancel"

            Case FRASI.STRUMENTI
                Traduci_ENG = "Tools"

            Case FRASI.RIPRISTINO
                Traduci_ENG = "Restore to Factory Default Channels"

            Case FRASI.IMPOSTAZIONI
                Traduci_ENG = "Settings"

            Case FRASI.ESCI
                Traduci_ENG = "Exit"

            Case FRASI.LANGUAGE
                Traduci_ENG = "Language"

            Case FRASI.INFORMAZIONI_SU
                Traduci_ENG = "About"

            Case FRASI.NOME_APPLICAZIONE
                ' The POL entry of this phrase lacks the final S of this one, so the default
                ' message-box caption changes slightly when switching between ENG and POL.
                Traduci_ENG = "BRATEVIA - COIN SELECTORS"

            Case FRASI.BUTTON_SAVE_FILE
                Traduci_ENG = "Save File"

            Case FRASI.BUTTON_OPEN_FILE
                Traduci_ENG = "Open File"

            Case FRASI.BUTTON_LEGGI_DA_GETTO
                Traduci_ENG = "Read Data"

            Case FRASI.BUTTON_SCRIVI_SU_GETTO
                Traduci_ENG = "Write Data"

            Case FRASI.BUTTON_CANCELLAZIONE
                Traduci_ENG = "Erase Data"

            Case FRASI.BUTTON_PROGRAMMAZIONE_MONETE
                Traduci_ENG = "Program Coin"

            Case FRASI.BUTTON_UPGRADE_FW
                Traduci_ENG = "Upgrade FW"

            Case FRASI.BUTTON_TEST_HW
                Traduci_ENG = "Test HW"

            Case FRASI.BUTTON_TEST_MONETE
                Traduci_ENG = "Test Coin"

            Case FRASI.BUTTON_FIND_GETTO
                Traduci_ENG = "Find"

            Case FRASI.AGGIORNA_A_38400
                Traduci_ENG = "Fw Upgrade: Enable high speed (baud 38400)"

            Case FRASI.ABILITA_LOG
                Traduci_ENG = "Debug: Enable log files"

            Case FRASI.COM_AUTO_FIND
                Traduci_ENG = "Serial port: enable automatic detection"

            Case FRASI.COM_SET_DA_ELENCO
                Traduci_ENG = "Serial port: set manually"

            Case FRASI.ERRORE_FILE_CONFIG
                Traduci_ENG = "Configuration file not valid!"

            Case FRASI.ERRORE_IMPOSSIBILE_ESEGUIRE_APPLICAZIONE
                Traduci_ENG = "Unable to run the application! "

            Case FRASI.AGGIORNAMENTO_FW
                Traduci_ENG = "Fw Upgrade"

            Case FRASI.TAB_INFO
                Traduci_ENG = "Info"

            Case FRASI.TAB_CONFIGURAZIONE
                ' Under PRIMA_LETTERA_MAIUSCOLA this becomes "I/o config.", since every character
                ' after the first is lowercased, the O after the slash included.
                Traduci_ENG = "I/O Config."

            Case FRASI.TAB_PARAMETRI
                Traduci_ENG = "Coins Recognition"

            Case FRASI.TAB_HL_SEL
                Traduci_ENG = "H/L Sel."

            Case FRASI.TAB_CANALI
                Traduci_ENG = "Channel Config."

            Case FRASI.COIN_POSITION
                Traduci_ENG = "Channel"

            Case FRASI.VALORE
                Traduci_ENG = "Value"

            Case FRASI.VALUTA
                Traduci_ENG = "Country Code"

            Case FRASI.BIT_ABILITAZIONE
                Traduci_ENG = "Enabled"

            Case FRASI.BIT_FALSO
                Traduci_ENG = "Fake"

            Case FRASI.MEMORY_POSITION
                Traduci_ENG = "Coin"

            Case FRASI.SELECT_VERSION
                Traduci_ENG = "Select a version"

            Case FRASI.TITOLO_SORTER_CONFIG
                Traduci_ENG = "Sorter Directions/Channels"

            Case FRASI.TITOLO_CONFIG_LISTA_IO
                Traduci_ENG = "Inputs/Outputs"

            Case FRASI.ACCUMULATORE
                Traduci_ENG = "Credit"

            Case FRASI.SORTER_DIRECTION
                Traduci_ENG = "Sorter Direction"

            Case FRASI.OFFSET_CALIBRAZIONE
                Traduci_ENG = "Calibration: offset"

            Case FRASI.TITOLO_STATO_CALIBRAZIONE
                Traduci_ENG = "Calibration"

            Case FRASI.DESC_CALIBRAZIONE_VALIDA
                Traduci_ENG = "Valid (device is calibrated)"

            Case FRASI.DESC_CALIBRAZIONE_NON_VALIDA
                Traduci_ENG = "Not valid (device is not calibrated)"

            Case FRASI.TITOLO_TIPO_ALGORITMO
                Traduci_ENG = "Algorithm"

            Case FRASI.ALTA_SELETTIVITA
                Traduci_ENG = "High selectivity"

            Case FRASI.ALTA_SEL_ALTRI_CANALI
                Traduci_ENG = "High selectivity (coins 4-16)"

            Case FRASI.TEMPO
                Traduci_ENG = "Time"

            Case FRASI.NUMERO_IMPULSI
                Traduci_ENG = "N.of pulses"

            Case FRASI.POLARITA
                Traduci_ENG = "Level"

            Case FRASI.TIME_ON
                Traduci_ENG = "Time On (ms)"

            Case FRASI.TIME_OFF
                Traduci_ENG = "Time Off (ms)"

            Case FRASI.ATTENDERE
                ' Already lower case after its first letter, so PRIMA_LETTERA_MAIUSCOLA returns it
                ' unchanged as "Wait, please…".
                Traduci_ENG = "Wait, please…"

            Case FRASI.SCEGLI_FILE
                Traduci_ENG = "Select the file to open"

            Case FRASI.SCEGLI_MONETE_DA_CANCELLARE
                Traduci_ENG = "Check coins to be erased"

            Case FRASI.OTTICHE
                Traduci_ENG = "Optical sensors"

            Case FRASI.TEMPERATURA
                Traduci_ENG = "Temperature"

            Case FRASI.TEST_BOBINA
                Traduci_ENG = "Test Coil"

            Case FRASI.INVIO_COMANDO_FALLITO
                Traduci_ENG = "command failed"

            Case FRASI.COMANDO_ESEGUITO
                Traduci_ENG = "command executed"

            Case FRASI.PERFORM_SELF_CHECK
                Traduci_ENG = "Perform Self Check"

            Case FRASI.CANCELLA_EVENTI
                Traduci_ENG = "Clear log"

            Case FRASI.LETTURE
                Traduci_ENG = "Records"

            Case FRASI.TOLLERANZA
                Traduci_ENG = "Tolerance"

            Case FRASI.SALVA_CANALE
                Traduci_ENG = "Save coin data"

            Case FRASI.ELIMINA_RECORD
                Traduci_ENG = "Delete Record"

            Case FRASI.ELIMINA_RECORD_TUTTI
                Traduci_ENG = "Delete all records"

            Case FRASI.RICHIESTA_CONFERMA_ELIMINA_RECORDS
                Traduci_ENG = "All records will be deleted. Confirm?"

            Case FRASI.AVVISO_MONETA_GIA_PROGRAMMATA
                Traduci_ENG = "Coin {0} already programmed"

            Case FRASI.RICHIESTA_CONFERMA_SALVA_DATI_CANALE
                Traduci_ENG = "The new data for Coin {0} will be saved. Confirm?"

            Case FRASI.DOMANDA_SALVA_DATI_CANALE
                Traduci_ENG = "Do you want to save the new data for Coin {0}?"

            Case FRASI.GETTONIERA_TROVATA
                Traduci_ENG = "Device found!"

            Case FRASI.GETTONIERA_NON_TROVATA
                Traduci_ENG = "Device not found"

            Case FRASI.MUST_HAVE_INPUT_CREDIT_REQUEST
                Traduci_ENG = "You must set an input as Credit Request"

            Case FRASI.MUST_HAVE_INPUT_RESET_SALES
                Traduci_ENG = "You must set an input as Reset Sales"

            Case FRASI.PORTA_SERIALE
                Traduci_ENG = "Serial port"

            Case FRASI.DESC_ERR_DISPOSITIVO_NON_CALIBRATO
                Traduci_ENG = "The device is not calibrated"

            Case FRASI.DESC_OPERAZIONE_ANNULLATA
                Traduci_ENG = "Operation aborted"

            Case FRASI.DESC_ERR_SERIALE
                Traduci_ENG = "Serial port error"

            Case FRASI.DESC_ERR_COMUNICAZIONE
                Traduci_ENG = "ccTalk communication problem"

            Case FRASI.DESC_ERR_DISPOSITIVO_IN_MONITOR
                Traduci_ENG = "The device is running in bootloader mode"

            Case FRASI.DESC_ERR_ADDRESS_POLL
                Traduci_ENG = "ccTalk: address poll command failed"

            Case FRASI.DESC_ERR_IMPOSTAZIONI
                Traduci_ENG = "Wrong configuration/settings"

            Case FRASI.DESC_ERR_IDENTIFICAZIONE_DISPOSITIVO
                Traduci_ENG = "The device is unknown"

            Case FRASI.DESC_ERR_CRC
                Traduci_ENG = "Crc error"

            Case FRASI.DESC_ERR_COMPATIBILITA_DISPOSITIVO
                Traduci_ENG = "The device type is not valid for this software"

            Case FRASI.DESC_ERR_FILE
                Traduci_ENG = "File error"

            Case FRASI.DESC_ERR_COMUN_RISPOSTA_NON_VALIDA
                Traduci_ENG = "ccTalk: invalid answer received"

            Case FRASI.DESC_ERR_COMUN_NACK
                Traduci_ENG = "ccTalk: unexpected nack answer"

            Case FRASI.DESC_ERR_SCRITTURA_FLASH
                Traduci_ENG = "ccTalk: flash write command failed"

            Case FRASI.DESC_ERR_GETTO_PROGRAMMAZIONE_PARAMETRI
                Traduci_ENG = "Procedure failed"

            Case FRASI.DESC_ERR_GETTO_BUFFER_CREDIT
                Traduci_ENG = "Request buffered credit: error event"

            Case FRASI.ABILITA_LOG_CCTALK
                Traduci_ENG = "Debug: Enable ccTalk communication log"

            Case FRASI.DESC_ERR_OPERAZIONE_NON_VALIDA
                Traduci_ENG = "This operation is not allowed"

            Case FRASI.DESC_ERR_FILE_NON_VALIDO
                Traduci_ENG = "The selected file is not valid"

            Case FRASI.COLLEGA_GETTO_E_LEGGI_DATI
                Traduci_ENG = "Connect the coin selector and press ""Read Data"" button"

            Case FRASI.ABILITA_AUTO_START_AVVIO
                Traduci_ENG = "Read Data: enable automatic data reading from device at program start"

            Case FRASI.PRESENZA_CONFLITTO_FRA_CONFIG_IO
                Traduci_ENG = "Settings of {0} and {1} are not compatible with each other!"

            Case FRASI.DESC_ERR_GETTO_CONFIG_IO_NON_VALIDA
                Traduci_ENG = "I/O configuration: settings are not valid!"

            Case FRASI.DESC_ERR_MICRO_NON_SERIALIZZATO
                Traduci_ENG = "Device has a wrong serial number"

            Case FRASI.DESC_ERR_GETTO_CONFIG_IO_MUST_HAVE
                Traduci_ENG = "I/O configuration: some settings are missing!"

            Case FRASI.AVVISO_NESSUN_FILE_BACKUP
                Traduci_ENG = "Sorry! No backup file is available for this device"

            Case FRASI.ABILITA_AUTO_BACKUP_GETTONIERE
                Traduci_ENG = "Backup files: enable automatic creation backup files"

            Case FRASI.BUTTON_OPEN_FILE_BACKUP
                Traduci_ENG = "Open Backup File"

            Case FRASI.MUST_HAVE_OUTPUT_ON_REQUEST
                Traduci_ENG = "You have set an input as Credit Request, but no output as On Request"

            Case FRASI.IMPOSTAZIONI_AVANZATE
                Traduci_ENG = "Advanced Settings"

            Case FRASI.MOSTRA
                Traduci_ENG = "Show"

            Case FRASI.NASCONDI
                Traduci_ENG = "Hide"

            Case FRASI.ELIMINA_FILE_PIU_VECCHI_DI
                Traduci_ENG = "Backup: Delete files older than"

            Case FRASI.GIORNI
                Traduci_ENG = "Days"

            Case FRASI.AVVISO_READ_DATA_FIRST
                Traduci_ENG = "This operation is not allowed: you have to read data from device first!"

            Case FRASI.SORTER_DIRECTION_MASK_ZERO
                Traduci_ENG = "Sorter Outputs: some of selected directions is not associated to any channel!"

            Case FRASI.CHANNEL_MASK_ZERO
                Traduci_ENG = "Parallel outputs: each output has to be associated to one or more channel"

            Case FRASI.MODIFICA_VALORI_PARAMETRI
                Traduci_ENG = "Adapt coin recognition"

            Case FRASI.CREA_NUOVI_PARAMETRI
                Traduci_ENG = "Program new coin"

            Case FRASI.SAME_CHANNEL
                Traduci_ENG = "There are 2 or more denominations (different Value or Country Code) in the same channel"

            Case FRASI.DIPSW2
                Traduci_ENG = "Move DIP Switches 2-6 in row SW2 to Off (Low Position)"

            Case FRASI.RESTORE
                Traduci_ENG = "Returning to factory default channels"

            Case FRASI.OPT_CFG_DIPSW_0
                Traduci_ENG = "SW1/2 default mode"

            Case FRASI.OPT_CFG_DIPSW_1
                ' The two spaces before [PULSE ONLY] lie inside the text. Trim removes only
                ' leading and trailing white space, so both spaces stay in what Traduci returns.
                Traduci_ENG = "SW2 alternative mode: DIP Switches 1-2-3-4 in row SW2 = Credit Value  [PULSE ONLY]"

            Case FRASI.OPT_CFG_DIPSW_2
                Traduci_ENG = "SW2 alternative mode: DIP Switches 1-6 in row SW2 = On/Off channels 7-12  [PULSE ONLY]"

            Case FRASI.OPT_CFG_DIPSW_4
                Traduci_ENG = "'Double Currency' mode: DIP Switch 6 in row SW1 = 'coins bank' selector (Off = rows A-H ; On = rows I-P)"

            Case FRASI.OPT_CFG_DIPSW_8
                Traduci_ENG = "SW1 alternative mode: DIP Switches 1-2-3-4-5-6 in row SW1 = Credit Value  [PULSE ONLY]"

            Case FRASI.OPT_CFG_DIPSW_10
                Traduci_ENG = "SW2 alternative mode: 'table football'"


            Case FRASI.TAB_OTHER_SETTINGS
                ' Ends in three ASCII dots, unlike the single ellipsis character of ATTENDERE.
                ' Neither is white space, so Trim keeps both.
                Traduci_ENG = "Other Settings..."


            Case FRASI.GROUPBOX_CFG2_DIPSW
                Traduci_ENG = "Disable coins by switches in row SW1"


            Case FRASI.OPT_CFG2_DIPSW_0
                Traduci_ENG = "CHANNELS mode: To disable acceptance of any coins, move to OFF position the DIP Switch corresponding to the CHANNEL in which the coin is programmed "

            Case FRASI.OPT_CFG2_DIPSW_80
                Traduci_ENG = "OUTPUTS mode: To disable acceptance of any coins, move to OFF position the DIP Switch corresponding to the OUTPUT which the coin is associated to [PULSE ONLY]"

            Case FRASI.LBL_EQUIPMENT
                Traduci_ENG = "Equip. Category"

            Case FRASI.LBL_MANUFACTURER
                Traduci_ENG = "Manufacturer Id"

            Case FRASI.LBL_PRODUCT_CODE
                Traduci_ENG = "Product Code"

            Case FRASI.LBL_SERIAL_NUMBER
                Traduci_ENG = "Serial Number"

            Case FRASI.LBL_FIRMWARE_VERSIONE
                Traduci_ENG = "Software Revision"

            Case FRASI.LBL_ADDRESS_CCTALK
                Traduci_ENG = "CCTalk Address"

            Case FRASI.LBL_MASTER
                Traduci_ENG = "Factory Master Version"

            Case FRASI.LBL_MODALITY
                Traduci_ENG = "Modality"

            Case FRASI.TAB_CONFIG_CCTALK
                Traduci_ENG = "CCTalk Config."

            Case FRASI.GRP_DISPLAY
                Traduci_ENG = "Display"

            Case FRASI.INSERTED_COINS
                Traduci_ENG = "Inserted Coins"

            Case FRASI.TOT_AMOUNT
                Traduci_ENG = "Total Amount"

            Case FRASI.PARTIAL_AMOUNT
                Traduci_ENG = "Partial Amount"

            Case FRASI.COUNTER
                Traduci_ENG = "Total Counter"

            Case FRASI.PARTIAL_COUNTER
                Traduci_ENG = "Partial Counter"

            Case FRASI.CHANNEL
                Traduci_ENG = "Channel"

            Case FRASI.TAB_STATS
                Traduci_ENG = "Statistics"

            Case FRASI.MSG_NO_FAULT_DETECTED
                Traduci_ENG = "no fault detected"

            Case FRASI.OUTPUTS
                Traduci_ENG = "Outputs"

            Case FRASI.INPUTS
                Traduci_ENG = "Inputs"

            Case FRASI.PERFORM_SELF_TEST
                ' Same text as PERFORM_SELF_CHECK in this table, through a separate Case.
                Traduci_ENG = "Perform Self Check"

            Case FRASI.BUTTON_CAMBIA_MODALITA
                Traduci_ENG = "Switch Pulse/ccTalk"

            Case FRASI.BONUS_NON_COMPATIBILE_USCITE
                Traduci_ENG = "BONUS: you must set an output as Credit or Timer"

            Case FRASI.BONUS_ENABLE
                Traduci_ENG = "ENABLE BONUS TABLE"

            Case FRASI.BONUS_TABLE
                Traduci_ENG = "Bonus Table"

            Case FRASI.BONUS_SETTINGS
                Traduci_ENG = "Bonus: Settings"

            Case FRASI.BONUS_TOUT
                Traduci_ENG = "Session Timeout (seconds)"

            Case FRASI.BONUS_SOGLIA
                ' Reads "Value", like VALORE in this table, and the POL table likewise gives both
                ' phrases "Wartość". The ITA table gives the two different words, "Importi" and
                ' "Valore".
                Traduci_ENG = "Value"

            Case FRASI.BONUS_NUM_CREDITI
                Traduci_ENG = "N.of Credits"

            Case FRASI.BONUS_ENABLE_LIVELLO
                Traduci_ENG = "Enabled"

            Case FRASI.LP_LOW_POWER_MODE
                Traduci_ENG = "Low Power"

            Case FRASI.LP_TOUT_GOTO_RISPARMIO_ENERGETICO
                ' The colon is part of the stored text. The ENG and POL entries of the LP_ phrases
                ' end with one, while the ITA entries do not, and Trim keeps it in either case.
                Traduci_ENG = "Low Power - 'Go to sleep' timeout (seconds):"

            Case FRASI.LP_TOUT_FORZA_SLEEP
                Traduci_ENG = "Low Power - Reset credits timeout (minutes):"

            Case FRASI.LP_TOUT_DURATA_PARTITA
                Traduci_ENG = "Table Football - Minimum match duration (seconds):"

            Case Else
                Traduci_ENG = ""

        End Select

    End Function

    ''' <summary>
    ''' Polish table. The literals contain Polish diacritics, so the file must be saved in an
    ''' encoding the compiler reads back correctly, such as UTF-8.
    ''' </summary>
    Private Function Traduci_POL(ByVal frase As FRASI) As String

        ' Same dispatch as the other tables. The Polish letters go through Trim and the case
        ' options like any other text; TUTTO_MAIUSCOLO turns "Błąd" into "BŁĄD" because ToUpper
        ' maps the accented and stroked letters as well.
        Select Case frase

            Case FRASI.OK
                Traduci_POL = "Ok"

            Case FRASI.ERRORE
                Traduci_POL = "Błąd"

            Case FRASI.ANNULLA
                Traduci_POL = "Anuluj"

            Case FRASI.STRUMENTI
                Traduci_POL = "Narzędzia"

            Case FRASI.RIPRISTINO
                Traduci_POL = "Przywróć Domyślne Ustawienia Kanałów"

            Case FRASI.IMPOSTAZIONI
                Traduci_POL = "Ustawienia"

            Case FRASI.ESCI
                Traduci_POL = "Wyjście"

            Case FRASI.LANGUAGE
                Traduci_POL = "Język"

            Case FRASI.INFORMAZIONI_SU
                Traduci_POL = "O Programie"

            Case FRASI.NOME_APPLICAZIONE
                Traduci_POL = "BRATEVIA - COIN SELECTOR"

            Case FRASI.BUTTON_SAVE_FILE
                Traduci_POL = "Zapisz Plik"

            Case FRASI.BUTTON_OPEN_FILE
                Traduci_POL = "Otwórz Plik"

            Case FRASI.BUTTON_LEGGI_DA_GETTO
                Traduci_POL = "Odczyt Danych"

            Case FRASI.BUTTON_SCRIVI_SU_GETTO
                Traduci_POL = "Zapisz Dane"

            Case FRASI.BUTTON_CANCELLAZIONE
                Traduci_POL = "Usuń Dane"

            Case FRASI.BUTTON_PROGRAMMAZIONE_MONETE
                Traduci_POL = "Progr. Monet"

            Case FRASI.BUTTON_UPGRADE_FW
                Traduci_POL = "Aktualizuj FW"

            Case FRASI.BUTTON_TEST_HW
                Traduci_POL = "Test HW"

            Case FRASI.BUTTON_TEST_MONETE
                Traduci_POL = "Test Monet"

            Case FRASI.BUTTON_FIND_GETTO
                Traduci_POL = "Znajdź"

            Case FRASI.AGGIORNA_A_38400
                Traduci_POL = "Aktualizacja FW: Włącz wysoką prędkość (baud 38400)"

            Case FRASI.ABILITA_LOG
                Traduci_POL = "Debug: Aktywuj pliki z logami"

            Case FRASI.COM_AUTO_FIND
                Traduci_POL = "Port COM: wykryj automatycznie"

            Case FRASI.COM_SET_DA_ELENCO
                Traduci_POL = "Port COM: ustaw ręcznie"

            Case FRASI.ERRORE_FILE_CONFIG
                Traduci_POL = "Plik konfiguracyjny jest nieprawidłowy!"

            Case FRASI.ERRORE_IMPOSSIBILE_ESEGUIRE_APPLICAZIONE
                Traduci_POL = "Nie można uruchomić aplikacji!"

            Case FRASI.AGGIORNAMENTO_FW
                Traduci_POL = "Aktualizacja FW"

            Case FRASI.TAB_INFO
                Traduci_POL = "Informacje"

            Case FRASI.TAB_CONFIGURAZIONE
                Traduci_POL = "Ustawienia WEJ/WYJ"

            Case FRASI.TAB_PARAMETRI
                Traduci_POL = "Rozpoznawanie Monet"

            Case FRASI.TAB_HL_SEL
                Traduci_POL = "H/L Sel."

            Case FRASI.TAB_CANALI
                Traduci_POL = "Ustawienia Kanałów"

            Case FRASI.COIN_POSITION
                Traduci_POL = "Kanał"

            Case FRASI.VALORE
                Traduci_POL = "Wartość"

            Case FRASI.VALUTA
                Traduci_POL = "Waluta"

            Case FRASI.BIT_ABILITAZIONE
                Traduci_POL = "Aktywny"

            Case FRASI.BIT_FALSO
                Traduci_POL = "Fałszywa"

            Case FRASI.MEMORY_POSITION
                Traduci_POL = "Moneta"

            Case FRASI.SELECT_VERSION
                Traduci_POL = "Wybierz Wersję"

            Case FRASI.TITOLO_SORTER_CONFIG
                Traduci_POL = "Kierunki Sortera/Kanały"

            Case FRASI.TITOLO_CONFIG_LISTA_IO
                Traduci_POL = "Wejścia/Wyjścia"

            Case FRASI.ACCUMULATORE
                Traduci_POL = "Kredyt"

            Case FRASI.SORTER_DIRECTION
                Traduci_POL = "Kier. Sortera"

            Case FRASI.OFFSET_CALIBRAZIONE
                Traduci_POL = "Kalibracja: offset"

            Case FRASI.TITOLO_STATO_CALIBRAZIONE
                Traduci_POL = "Kalibracja"

            Case FRASI.DESC_CALIBRAZIONE_VALIDA
                ' Starts with the English word Valid, the same prefix as the ENG entry, followed
                ' by Polish text in the parentheses. DESC_CALIBRAZIONE_NON_VALIDA in this table
                ' likewise starts with English words.
                Traduci_POL = "Valid (urządzenie jest skalibrowane)"

            Case FRASI.DESC_CALIBRAZIONE_NON_VALIDA
                Traduci_POL = "Not valid (urządzenie nie jest skalibrowane)"

            Case FRASI.TITOLO_TIPO_ALGORITMO
                Traduci_POL = "Algorytm"

            Case FRASI.ALTA_SELETTIVITA
                Traduci_POL = "Wysoka selektywność"

            Case FRASI.ALTA_SEL_ALTRI_CANALI
                Traduci_POL = "Wysoka selektywność (monety 4-16)"

            Case FRASI.TEMPO
                Traduci_POL = "Czas"

            Case FRASI.NUMERO_IMPULSI
                Traduci_POL = "Ilość impulsów"

            Case FRASI.POLARITA
                Traduci_POL = "Poziom"

            Case FRASI.TIME_ON
                ' ON is stored in capitals here while the ITA and ENG entries write On.
                ' TUTTO_MINUSCOLO gives "czas on (ms)".
                Traduci_POL = "Czas ON (ms)"

            Case FRASI.TIME_OFF
                Traduci_POL = "Czas OFF (ms)"

            Case FRASI.ATTENDERE
                ' Unlike the ITA and ENG entries, a space sits before the ellipsis. It is inside
                ' the text, so Trim keeps it.
                Traduci_POL = "Czekaj …"

            Case FRASI.SCEGLI_FILE
                Traduci_POL = "Wybierz plik"

            Case FRASI.SCEGLI_MONETE_DA_CANCELLARE
                Traduci_POL = "Sprawdź monety do usunięcia"

            Case FRASI.OTTICHE
                Traduci_POL = "Sensory optyczne"

            Case FRASI.TEMPERATURA
                Traduci_POL = "Temperatura"

            Case FRASI.TEST_BOBINA
                Traduci_POL = "Test Cewki"

            Case FRASI.INVIO_COMANDO_FALLITO
                Traduci_POL = "polecenie nie powiodło się"

            Case FRASI.COMANDO_ESEGUITO
                Traduci_POL = "polecenie wykonane"

            Case FRASI.PERFORM_SELF_CHECK
                Traduci_POL = "Wykonaj Autotest"

            Case FRASI.CANCELLA_EVENTI
                Traduci_POL = "Wyczyść log"

            Case FRASI.LETTURE
                Traduci_POL = "Rekordy"

            Case FRASI.TOLLERANZA
                Traduci_POL = "Tolerancja"

            Case FRASI.SALVA_CANALE
                Traduci_POL = "Zapisz dane monety"

            Case FRASI.ELIMINA_RECORD
                Traduci_POL = "Usuń rekord"

            Case FRASI.ELIMINA_RECORD_TUTTI
                Traduci_POL = "Usuń wszystkie rekordy"

            Case FRASI.RICHIESTA_CONFERMA_ELIMINA_RECORDS
                Traduci_POL = "Wszystkie rekordy zostaną usunięte. Potwierdzasz?"

            Case FRASI.AVVISO_MONETA_GIA_PROGRAMMATA
                Traduci_POL = "Moneta {0} jest już zaprogramowana"

            Case FRASI.RICHIESTA_CONFERMA_SALVA_DATI_CANALE
                Traduci_POL = "Nowe dane dla Monety {0} zostaną zapisane. Potwierdzasz?"

            Case FRASI.DOMANDA_SALVA_DATI_CANALE
                Traduci_POL = "Czy chcesz zapisać nowe dane dla Monety {0}?"

            Case FRASI.GETTONIERA_TROVATA
                Traduci_POL = "Urządzenie zostało znalezione!"

            Case FRASI.GETTONIERA_NON_TROVATA
                Traduci_POL = "Urządzenie nie zostało znalezione"

            Case FRASI.MUST_HAVE_INPUT_CREDIT_REQUEST
                Traduci_POL = "Musisz ustawić wejście jako Credit Request"

            Case FRASI.MUST_HAVE_INPUT_RESET_SALES
                Traduci_POL = "Musisz ustawić wejście jako Reset Sales"

            Case FRASI.PORTA_SERIALE
                Traduci_POL = "Port szeregowy"

            Case FRASI.DESC_ERR_DISPOSITIVO_NON_CALIBRATO
                Traduci_POL = "Urządzenie nie jest skalibrowane"

            Case FRASI.DESC_OPERAZIONE_ANNULLATA
                Traduci_POL = "Operacja przerwana"

            Case FRASI.DESC_ERR_SERIALE
                Traduci_POL = "Błąd portu szeregowego"

            Case FRASI.DESC_ERR_COMUNICAZIONE
                Traduci_POL = "problem z komunikacją ccTalk"

            Case FRASI.DESC_ERR_DISPOSITIVO_IN_MONITOR
                Traduci_POL = "Urządzenie działa w trybie rozruchowym"

            Case FRASI.DESC_ERR_ADDRESS_POLL
                Traduci_POL = "ccTalk: polecenie odpytywania adresu nie powiodło się"

            Case FRASI.DESC_ERR_IMPOSTAZIONI
                Traduci_POL = "Nieprawidłowa konfiguracja/ustawienia"

            Case FRASI.DESC_ERR_IDENTIFICAZIONE_DISPOSITIVO
                Traduci_POL = "Nieznane urządzenie"

            Case FRASI.DESC_ERR_CRC
                Traduci_POL = "Błąd Crc"

            Case FRASI.DESC_ERR_COMPATIBILITA_DISPOSITIVO
                Traduci_POL = "Urządzenie jest nieodpowiednie dla tego oprogramowania"

            Case FRASI.DESC_ERR_FILE
                Traduci_POL = "Błąd pliku"

            Case FRASI.DESC_ERR_COMUN_RISPOSTA_NON_VALIDA
                Traduci_POL = "ccTalk: otrzymano nieprawidłową odpowiedź"

            Case FRASI.DESC_ERR_COMUN_NACK
                Traduci_POL = "ccTalk: nieoczekiwana odpowiedź nack"

            Case FRASI.DESC_ERR_SCRITTURA_FLASH
                Traduci_POL = "ccTalk: polecenie zapisu flash nie powiodło się"

            Case FRASI.DESC_ERR_GETTO_PROGRAMMAZIONE_PARAMETRI
                Traduci_POL = "Procedura nie powiodła się"

            Case FRASI.DESC_ERR_GETTO_BUFFER_CREDIT
                Traduci_POL = "Prośba o zbuforowany kredyt: błąd"

            Case FRASI.ABILITA_LOG_CCTALK
                Traduci_POL = "Debug: Włącz logi komunikacji ccTalk"

            Case FRASI.DESC_ERR_OPERAZIONE_NON_VALIDA
                Traduci_POL = "Ta operacja jest niedozwolona"

            Case FRASI.DESC_ERR_FILE_NON_VALIDO
                Traduci_POL = "Wybrany plik jest nieprawidłowy"

            Case FRASI.COLLEGA_GETTO_E_LEGGI_DATI
                Traduci_POL = "Podłącz wrzutnik monet i naciśnij przycisk ""Odczyt Danych"""

            Case FRASI.ABILITA_AUTO_START_AVVIO
                Traduci_POL = "Włącz automatyczny odczyt danych z urządzenia przy starcie programu"

            Case FRASI.PRESENZA_CONFLITTO_FRA_CONFIG_IO
                Traduci_POL = "Ustawienia {0} i {1} nie są ze sobą kompatybilne!"

            Case FRASI.DESC_ERR_GETTO_CONFIG_IO_NON_VALIDA
                Traduci_POL = "Konfiguracja WEJ/WYJ: ustawienia są nieważne!"

            Case FRASI.DESC_ERR_MICRO_NON_SERIALIZZATO
                Traduci_POL = "Urządzenie ma zły numer seryjny"

            Case FRASI.DESC_ERR_GETTO_CONFIG_IO_MUST_HAVE
                Traduci_POL = "Konfiguracja WEJ/WYJ: brakuje niektórych ustawień!"

            Case FRASI.AVVISO_NESSUN_FILE_BACKUP
                Traduci_POL = "Przepraszam! Brak pliku z kopią zapasową dla tego urządzenia"

            Case FRASI.ABILITA_AUTO_BACKUP_GETTONIERE
                Traduci_POL = "Backup: włącz automatyczne tworzenie plików kopii zapasowej"

            Case FRASI.BUTTON_OPEN_FILE_BACKUP
                Traduci_POL = "Otwórz Plik Backup"

            Case FRASI.MUST_HAVE_OUTPUT_ON_REQUEST
                Traduci_POL = "Ustawiłeś wejście jako Credit Request, ale nie ma wyjścia jako On Request"

            Case FRASI.IMPOSTAZIONI_AVANZATE
                Traduci_POL = "Ustawienia Zaawansowane"

            Case FRASI.MOSTRA
                Traduci_POL = "Pokaż"

            Case FRASI.NASCONDI
                Traduci_POL = "Ukryj"

            Case FRASI.ELIMINA_FILE_PIU_VECCHI_DI
                Traduci_POL = "Backup: Usuń pliki starsze niż"

            Case FRASI.GIORNI
                ' Stored in lower case, while the ITA and ENG entries start with a capital.
                ' PRIMA_LETTERA_MAIUSCOLA gives "Dni".
                Traduci_POL = "dni"

            Case FRASI.AVVISO_READ_DATA_FIRST
                Traduci_POL = "Ta operacja jest niedozwolona: najpierw musisz odczytać dane z urządzenia!"

            Case FRASI.SORTER_DIRECTION_MASK_ZERO
                Traduci_POL = "Wyjścia Sortera: niektóre z wybranych kierunków nie są powiązane z żadnym kanałem!"

            Case FRASI.CHANNEL_MASK_ZERO
                Traduci_POL = "Wyjścia równoległe: każde wyjście musi być powiązane z jednym lub kilkoma kanałami"

            Case FRASI.MODIFICA_VALORI_PARAMETRI
                Traduci_POL = "Skoryguj parametry"

            Case FRASI.CREA_NUOVI_PARAMETRI
                Traduci_POL = "Programuj nową monetę"

            Case FRASI.SAME_CHANNEL
                Traduci_POL = "Istnieją 2 lub więcej nominały (inna Wartość lub Waluta) na tym samym kanale"

            Case FRASI.DIPSW2
                Traduci_POL = "Ustaw przełączniki 2-6 w banku SW2 na OFF (Low Position)"

            Case FRASI.RESTORE
                Traduci_POL = "Powrót do domyślnych ustawień kanałów"

            Case FRASI.OPT_CFG_DIPSW_0
                Traduci_POL = "SW1/2 tryb domyślny"

            Case FRASI.OPT_CFG_DIPSW_1
                Traduci_POL = "SW2 tryb alternatywny: Przełączniki 1-2-3-4 w banku SW2 = Credit Value  [PULSE ONLY]"

            Case FRASI.OPT_CFG_DIPSW_2
                Traduci_POL = "SW2 tryb alternatywny: Przełączniki 1-6 w banku SW2 = On/Off kanały 7-12  [PULSE ONLY]"

            Case FRASI.OPT_CFG_DIPSW_4
                Traduci_POL = "'Podwójna Waluta' tryb: Przełącznik 6 w banku SW1 = 'coins bank' selector (Off = rows A-H ; On = rows I-P)"

            Case FRASI.OPT_CFG_DIPSW_8
                Traduci_POL = "SW1 tryb alternatywny: Przełączniki 1-2-3-4-5-6 w banku SW1 = Credit Value  [PULSE ONLY]"

            Case FRASI.OPT_CFG_DIPSW_10
                Traduci_POL = "SW2 tryb alternatywny: 'Piłkarzyki'"


            Case FRASI.TAB_OTHER_SETTINGS
                Traduci_POL = "Inne Ustawienia..."

            Case FRASI.GROUPBOX_CFG2_DIPSW
                Traduci_POL = "Wyłącz monety za pomocą przełączników w banku SW1"

            Case FRASI.OPT_CFG2_DIPSW_0
                Traduci_POL = "Tryb CHANNELS: Aby wyłączyć przyjmowanie monet przesuń na OFF przełącznik odpowiadający KANAŁOWI na którym zaprogramowana jest moneta"

            Case FRASI.OPT_CFG2_DIPSW_80
                ' Ends with [TYLKO PULSE], where the other POL switch-mode entries keep the
                ' English [PULSE ONLY]. The text is returned as stored, so the two forms appear
                ' side by side in Polish.
                Traduci_POL = "Tryb OUTPUTS: Aby wyłączyć przyjmowanie monet przesuń na OFF przełącznik odpowiadający WYJŚCIU z którym moneta jest powiązana [TYLKO PULSE]"

            Case FRASI.LBL_EQUIPMENT
                Traduci_POL = "Typ Urządzenia"

            Case FRASI.LBL_MANUFACTURER
                Traduci_POL = "ID Producenta"

            Case FRASI.LBL_PRODUCT_CODE
                Traduci_POL = "Kod Produktu"

            Case FRASI.LBL_SERIAL_NUMBER
                Traduci_POL = "Nr Seryjny"

            Case FRASI.LBL_FIRMWARE_VERSIONE
                Traduci_POL = "Wersja Oprogramowania"

            Case FRASI.LBL_ADDRESS_CCTALK
                Traduci_POL = "Adres ccTalk"

            Case FRASI.LBL_MASTER
                Traduci_POL = "Fabryczna Wersja Pliku"

            Case FRASI.LBL_MODALITY
                Traduci_POL = "Pulse / ccTalk"

            Case FRASI.TAB_CONFIG_CCTALK
                Traduci_POL = "Ustawienia CCTalk"

            Case FRASI.GRP_DISPLAY
                Traduci_POL = "Wyświetlacz"

            Case FRASI.INSERTED_COINS
                ' TUTTO_MINUSCOLO gives "przyjęte monety", and PRIMA_LETTERA_MAIUSCOLA gives
                ' "Przyjęte monety", since ToLower also maps the accented Ę.
                Traduci_POL = "PRZYJĘTE MONETY"

            Case FRASI.TOT_AMOUNT
                Traduci_POL = "ŁĄCZNA KWOTA"

            Case FRASI.PARTIAL_AMOUNT
                Traduci_POL = "KWOTA CZĘŚCIOWA"

            Case FRASI.COUNTER
                Traduci_POL = "LICZNIK TOTAL"

            Case FRASI.PARTIAL_COUNTER
                Traduci_POL = "LICZNIK CZĘŚCIOWY"

            Case FRASI.CHANNEL
                Traduci_POL = "KANAŁ"

            Case FRASI.TAB_STATS
                Traduci_POL = "Statystyki"

            Case FRASI.MSG_NO_FAULT_DETECTED
                Traduci_POL = "nie znaleziono błędów"

            Case FRASI.OUTPUTS
                Traduci_POL = "Wyjścia"

            Case FRASI.INPUTS
                Traduci_POL = "Wejścia"

            Case FRASI.PERFORM_SELF_TEST
                Traduci_POL = "Wykonaj Autotest"

            Case FRASI.BUTTON_CAMBIA_MODALITA
                Traduci_POL = "Ustaw Pulse/ccTalk"

            Case FRASI.BONUS_NON_COMPATIBILE_USCITE
                Traduci_POL = "BONUS: musisz ustawić wyjście jako Kredyt lub Time"

            Case FRASI.BONUS_ENABLE
                Traduci_POL = "WŁĄCZ TABELĘ BONUSÓW"

            Case FRASI.BONUS_TABLE
                Traduci_POL = "TABELA BONUSÓW"

            Case FRASI.BONUS_SETTINGS
                Traduci_POL = "Ustawienia Bonus"

            Case FRASI.BONUS_TOUT
                Traduci_POL = "Limit czasu sesji (sekundy)"

            Case FRASI.BONUS_SOGLIA
                Traduci_POL = "Wartość"

            Case FRASI.BONUS_NUM_CREDITI
                Traduci_POL = "Liczba kredytów"

            Case FRASI.BONUS_ENABLE_LIVELLO
                Traduci_POL = "Aktywny"

            Case FRASI.LP_LOW_POWER_MODE
                Traduci_POL = "Tryb niskiego poboru mocy"

            Case FRASI.LP_TOUT_GOTO_RISPARMIO_ENERGETICO
                Traduci_POL = "Limit czasu przy niskim poborze mocy (sekundy):"

            Case FRASI.LP_TOUT_FORZA_SLEEP
                Traduci_POL = "Zresetuj limit czasu kredytów (w minutach):"

            Case FRASI.LP_TOUT_DURATA_PARTITA
                Traduci_POL = "Piłkarzyki - minimalny czas trwania meczu (sekundy):"

            Case Else
                Traduci_POL = ""

        End Select

    End Function

    ''' <summary>
    ''' Maps a language name to LINGUE by comparing it with the member names ITA, ENG and POL,
    ''' trimming both sides. Under the default Option Compare Binary the match is case-sensitive.
    ''' For example, " POL " gives LINGUE.POL, while "pol" or "Polski" gives LINGUA_DEFAULT.
    ''' Renaming a LINGUE member therefore changes which input strings are recognised.
    ''' </summary>
    Public Function GetLinguaDaStringa(ByVal sLingua As String) As LINGUE

        ' The whole search sits inside the Try, so the method hands back a LINGUE value instead of
        ' an exception. The fallback Return after End Try serves both the no-match case and the
        ' caught-exception case.
        Try

            ' Runs from 0 to LINGUE.num_campi - 1, that is 0 to 2, so the num_campi sentinel is
            ' never returned. A new language is picked up here as long as it is declared before
            ' num_campi.
            For score_index As Integer = 0 To LINGUE.num_campi - 1
                ' CType turns the loop counter into the member with that value: 0 gives ITA, 1
                ' ENG, 2 POL. ToString on that member then gives its name, which is the text
                ' compared with the input.
                Dim enumeratore As LINGUE = CType(score_index, LINGUE)

                ' A Nothing argument makes sLingua.Trim throw NullReferenceException. The catch
                ' logs it, and the method falls through to return LINGUA_DEFAULT.
                If enumeratore.ToString.Trim = sLingua.Trim Then
                    ' The first match ends the loop. Member names are distinct, so at most one can
                    ' match; "ENG" is found on the second pass, with score_index = 1.
                    Return enumeratore
                End If

            Next
        Catch ex As Exception
            ' Logged under the name "GetLingua", which is the string to search for in the log.
            log.Ex("GetLingua", ex)
        End Try

        ' Reached when no member name matches, or when the comparison threw.
        Return LINGUA_DEFAULT

    End Function

    ''' <summary>
    ''' Dispatches to the table for lingua. Any value outside ITA, ENG and POL, including num_campi
    ''' or an integer cast to LINGUE, yields "". Traduci treats that like a missing phrase and
    ''' retries in LINGUA_DEFAULT.
    ''' </summary>
    Private Function TraduciLingua(ByVal lingua As LINGUE, ByVal idfrase As FRASI) As String

        ' Each branch below assigns r, so r holds a string on every path to the Return.
        Dim r As String = ""

        ' lingua is matched by value, so CType(1, LINGUE) reaches the English table just as
        ' LINGUE.ENG does.
        Select Case lingua
            Case LINGUE.ITA
                r = Traduci_ITA(idfrase)
            Case LINGUE.ENG
                r = Traduci_ENG(idfrase)
            Case LINGUE.POL
                r = Traduci_POL(idfrase)
            Case Else
                r = ""
        End Select

        ' Returned exactly as the table stored it. Trimming and recasing happen only in Traduci,
        ' so another caller inside this module would still see the trailing spaces some entries
        ' keep.
        Return r

    End Function

    ''' <summary>
    ''' Returns the text of idfrase in lingua_impostata, falling back to LINGUA_DEFAULT, trimmed,
    ''' then recased according to opzione. AS_IT_IS, the default, leaves the case as stored.
    ''' Placeholders such as {0} and {1} are returned unfilled; callers apply String.Format to the
    ''' result. Any exception during the lookup is passed to log.Ex, and the method then returns ""
    ''' instead of propagating it.
    ''' </summary>
    Public Function Traduci(ByVal idfrase As FRASI, Optional ByVal opzione As OPZIONI_TRADUCI_FRASE = OPZIONI_TRADUCI_FRASE.AS_IT_IS) As String

        ' Declared without a value. The first statement in the Try assigns it, and the catch path
        ' never reads it.
        Dim frase_tradotta As String

        Try
            ' lingua_impostata is read once per call, here. For example, with lingua_impostata =
            ' POL and idfrase = GIORNI, this yields "dni" and no fallback is needed.
            frase_tradotta = TraduciLingua(lingua_impostata, idfrase)

            ' Each language table answers "" for a phrase it has no Case for, so such a phrase is
            ' looked up a second time in LINGUA_DEFAULT (ENG). If the default table has no text
            ' either, the empty result passes through Trim and the case options and comes back as
            ' "".
            If IsEmpty(frase_tradotta) Then
                ' When lingua_impostata already equals LINGUA_DEFAULT, this repeats the same
                ' lookup and gets the same empty text back.
                frase_tradotta = TraduciLingua(LINGUA_DEFAULT, idfrase)
            End If

            ' Trimming comes after the fallback, so it applies to text from either table. It also
            ' strips the trailing space stored in some entries, such as the ENG texts of
            ' ERRORE_IMPOSSIBILE_ESEGUIRE_APPLICAZIONE and OPT_CFG2_DIPSW_0.
            frase_tradotta = frase_tradotta.Trim


            ' Guards the case options. Substring(0, 1) under PRIMA_LETTERA_MAIUSCOLA throws
            ' ArgumentOutOfRangeException on a zero-length string, which the catch would then log
            ' and turn into "".
            If Not IsEmpty(frase_tradotta) Then

                ' opzione is compared by value. A number cast to OPZIONI_TRADUCI_FRASE outside 0
                ' to 3 matches no Case and leaves the text as it is, just like AS_IT_IS.
                Select Case opzione

                    Case OPZIONI_TRADUCI_FRASE.TUTTO_MINUSCOLO
                        ' In POL, for example, "KWOTA CZĘŚCIOWA" becomes "kwota częściowa".
                        frase_tradotta = frase_tradotta.ToLower

                    Case OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO
                        ' For example, "Save File" becomes "SAVE FILE", and text stored in
                        ' capitals, such as the BONUS_ENABLE entries, stays as it is.
                        frase_tradotta = frase_tradotta.ToUpper

                    Case OPZIONI_TRADUCI_FRASE.PRIMA_LETTERA_MAIUSCOLA

                        ' Uppercases only the first character and lowercases everything after it,
                        ' so mixed-case words lose their shape. For example, "Test HW" becomes
                        ' "Test hw", and "ccTalk: invalid answer received" becomes "Cctalk:
                        ' invalid answer received". Substring(0, 1) needs at least one character,
                        ' which the enclosing emptiness check is there to ensure.
                        Dim sfilcer As String = frase_tradotta.Substring(0, 1)
                        ' For "I/O Config.", sfilcer is "I" and Substring(1) is "/O Config.",
                        ' giving "I/o config.". A one-character text makes Substring(1) return a
                        ' zero-length string, not an error, so only the enclosing check is needed.
                        frase_tradotta = sfilcer.ToUpper & frase_tradotta.Substring(1).ToLower

                End Select

            End If

            ' Returned from inside the Try, so execution reaches the code after End Try only when
            ' an exception was caught.
            Return frase_tradotta

        Catch ex As Exception
            ' The exception is not rethrown. The empty string returned after it is the only sign
            ' of failure, and it looks the same as a phrase missing from both tables.
            log.Ex("Traduci", ex)
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Shows a phrase by its identifier. The text is translated with AS_IT_IS, and the caption
    ''' defaults to the application name. No placeholders are filled here, so a phrase containing
    ''' {0} would appear with literal braces. Such phrases need the string overload, with the text
    ''' formatted by the caller.
    ''' </summary>
    Public Function MostraMessageBox(ByVal codice_frase As FRASI, ByVal button As MessageBoxButtons, ByVal icon As MessageBoxIcon) As System.Windows.Forms.DialogResult
        ' Traduci and the string overload catch their own exceptions and return "" or Cancel, so
        ' this handler is reached only if something outside those two calls throws.
        Try

            Dim testo As String = ""

            ' If the phrase has no text in either table, testo is empty, and the box still appears
            ' with only the caption and buttons.
            testo = Traduci(codice_frase, OPZIONI_TRADUCI_FRASE.AS_IT_IS)

            ' testo is a String, so this call resolves to the overload below and passes no
            ' caption. That overload then fills the caption with NOME_APPLICAZIONE in
            ' lingua_impostata.
            Return MostraMessageBox(testo, button, icon)

        Catch ex As Exception
            ' Logged under the same name as the string overload, so log entries from the two
            ' overloads share one name.
            log.Ex("MostraMessageBox", ex)
        End Try

        ' Returned only when translating or showing failed. A caller cannot tell this from the
        ' user pressing Cancel.
        Return Windows.Forms.DialogResult.Cancel
    End Function

    ''' <summary>
    ''' Shows the text exactly as given, without translating it. An empty sCaption, which is also
    ''' the default, is replaced by NOME_APPLICAZIONE in the current language. MessageBox.Show is
    ''' modal, so this call blocks until the user closes the box. A failure is logged and reported
    ''' as Cancel.
    ''' </summary>
    Public Function MostraMessageBox(ByVal testo_gia_tradotto As String, ByVal button As MessageBoxButtons, ByVal icon As MessageBoxIcon, Optional ByVal sCaption As String = "") As System.Windows.Forms.DialogResult
        Try

            ' Copied unchanged. No formatting or trimming happens here, so any placeholders must
            ' already be filled by the caller.
            Dim testo As String = testo_gia_tradotto

            ' sCaption is ByVal, so replacing it here leaves the caller's variable untouched. The
            ' lookup runs on every call, so the caption follows lingua_impostata at the moment the
            ' box is shown.
            If IsEmpty(sCaption) Then
                sCaption = Traduci(FRASI.NOME_APPLICAZIONE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            End If

            ' This MessageBox.Show overload takes no owner window. The button the user presses
            ' comes back as the DialogResult.
            Return MessageBox.Show(testo, sCaption, button, icon)

        Catch ex As Exception
            log.Ex("MostraMessageBox", ex)
        End Try

        Return Windows.Forms.DialogResult.Cancel
    End Function

    ''' <summary>
    ''' OK button with the Exclamation icon. The text is shown as passed, not translated.
    ''' </summary>
    Public Function MostraMessageBox_Warning(ByVal testo As String, Optional ByVal caption As String = "") As System.Windows.Forms.DialogResult
        ' caption is passed through unchanged, so the default "" reaches the base overload and is
        ' replaced there by the application name. The result is OK unless showing the box failed,
        ' in which case it is Cancel.
        Return MostraMessageBox(testo, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, caption)
    End Function

    ''' <summary>
    ''' OK button with the Error icon. The text is shown as passed, not translated.
    ''' </summary>
    Public Function MostraMessageBox_Error(ByVal testo As String, Optional ByVal caption As String = "") As System.Windows.Forms.DialogResult
        ' Same route as the warning wrapper with only the icon changed. OK comes from the user,
        ' and Cancel only from a failure.
        Return MostraMessageBox(testo, MessageBoxButtons.OK, MessageBoxIcon.Error, caption)
    End Function

    ''' <summary>
    ''' OK confirms. Cancel comes both from the user and from a failure to show the box.
    ''' </summary>
    Public Function MostraMessageBox_Question_OkCancel(ByVal testo As String, Optional ByVal caption As String = "") As System.Windows.Forms.DialogResult
        ' A caller that goes on only when the result is OK also stops when the box could not be
        ' shown, because that failure arrives as Cancel.
        Return MostraMessageBox(testo, MessageBoxButtons.OKCancel, MessageBoxIcon.Question, caption)
    End Function

    ''' <summary>
    ''' Returns Yes or No from the user, but Cancel when the box could not be shown. Comparing the
    ''' result only against No therefore treats a failure like Yes. Comparing it only against Yes
    ''' treats a failure like No.
    ''' </summary>
    Public Function MostraMessageBox_Question_YesNo(ByVal testo As String, Optional ByVal caption As String = "") As System.Windows.Forms.DialogResult
        ' With YesNo buttons the user can produce only Yes or No, so Cancel here always comes from
        ' the failure path.
        Return MostraMessageBox(testo, MessageBoxButtons.YesNo, MessageBoxIcon.Question, caption)
    End Function

    ''' <summary>
    ''' OK and Cancel buttons with the Exclamation icon. Cancel is also the result when the box
    ''' could not be shown.
    ''' </summary>
    Public Function MostraMessageBox_Warning_OkCancel(ByVal testo As String, Optional ByVal caption As String = "") As System.Windows.Forms.DialogResult
        ' Differs from MostraMessageBox_Question_OkCancel only in the icon, so callers can test
        ' the result in the same way.
        Return MostraMessageBox(testo, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, caption)
    End Function

    ''' <summary>
    ''' OK button with the Information icon. The text is shown as passed, not translated.
    ''' </summary>
    Public Function MostraMessageBox_Info(ByVal testo As String, Optional ByVal caption As String = "") As System.Windows.Forms.DialogResult
        ' The caller supplies finished text. For a phrase with placeholders, that means Traduci
        ' followed by String.Format before this call.
        Return MostraMessageBox(testo, MessageBoxButtons.OK, MessageBoxIcon.Information, caption)
    End Function

End Module
