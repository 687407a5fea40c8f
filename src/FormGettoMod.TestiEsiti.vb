' Maps two enumerations, user actions and test result codes, to display text for the form. Each
' function is a Select Case that sends every listed member to Traduci with a fixed FRASI phrase
' and the AS_IT_IS option. Any unlisted value falls back to its own enum text. Both functions
' start from an empty result under On Error Resume Next, so a failing lookup gives an empty string
' instead of raising an exception. The two functions share no state, and their calls can come in
' any order.
Partial Public Class FormGettoMod
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns the label text for an action, taken from the same FRASI entries that name the
    ''' matching buttons. A new AZIONI member with no Case here is shown by its enum name rather
    ''' than a phrase.
    ''' </summary>
    Private Function TraduciAzione(azione As AZIONI) As String
        ' If Traduci raises an error, Resume Next skips that Case's assignment and control reaches
        ' End Select, so the caller gets the empty string set just below instead of an exception.
        On Error Resume Next
        TraduciAzione = ""
        Select Case azione
            Case AZIONI.CANCELLA
                TraduciAzione = Traduci(FRASI.BUTTON_CANCELLAZIONE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case AZIONI.CERCA_GETTONIERA
                TraduciAzione = Traduci(FRASI.BUTTON_FIND_GETTO, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case AZIONI.LEGGI_DA_DISPOSITIVO
                TraduciAzione = Traduci(FRASI.BUTTON_LEGGI_DA_GETTO, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case AZIONI.LEGGI_FILE
                TraduciAzione = Traduci(FRASI.BUTTON_OPEN_FILE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case AZIONI.PROGRAMMAZIONE_MONETE
                TraduciAzione = Traduci(FRASI.BUTTON_PROGRAMMAZIONE_MONETE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case AZIONI.SALVA_FILE
                TraduciAzione = Traduci(FRASI.BUTTON_SAVE_FILE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case AZIONI.SCRIVI_SU_DISPOSITIVO
                TraduciAzione = Traduci(FRASI.BUTTON_SCRIVI_SU_GETTO, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case AZIONI.TEST_HARDWARE
                TraduciAzione = Traduci(FRASI.BUTTON_TEST_HW, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case AZIONI.TEST_MONETE
                TraduciAzione = Traduci(FRASI.BUTTON_TEST_MONETE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case AZIONI.UPGRADE_FW
                TraduciAzione = Traduci(FRASI.BUTTON_UPGRADE_FW, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            ' Enum ToString gives the member name with its casing unchanged, or the digits for a
            ' value with no defined member. For example, an undefined value of 99 gives "99".
            Case Else
                TraduciAzione = azione.ToString
        End Select
    End Function

    ''' <summary>
    ''' Returns the message for a test result code, using FRASI entries whose names mostly mirror
    ''' the code names with a DESC_ prefix. ERR_DISPOSITIVO_NON_TROVATO instead uses
    ''' GETTONIERA_NON_TROVATA. Codes with no Case, which include any success code, are not looked
    ''' up.
    ''' </summary>
    Private Function TraduciCodiciRisultato(codice As CODICI_RESULT_COLLAUDO) As String
        ' The error handling matches TraduciAzione. A failed lookup leaves the empty string
        ' assigned on the next line, so callers should be ready for an empty message.
        On Error Resume Next
        TraduciCodiciRisultato = ""
        Select Case codice
            Case CODICI_RESULT_COLLAUDO.ERR_DISPOSITIVO_NON_TROVATO
                TraduciCodiciRisultato = Traduci(FRASI.GETTONIERA_NON_TROVATA, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_DISPOSITIVO_NON_CALIBRATO
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_DISPOSITIVO_NON_CALIBRATO, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.OPERAZIONE_ANNULLATA
                TraduciCodiciRisultato = Traduci(FRASI.DESC_OPERAZIONE_ANNULLATA, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_SERIALE
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_SERIALE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_COMUNICAZIONE
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_COMUNICAZIONE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_DISPOSITIVO_IN_MONITOR
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_DISPOSITIVO_IN_MONITOR, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_ADDRESS_POLL
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_ADDRESS_POLL, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_IMPOSTAZIONI
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_IMPOSTAZIONI, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_IDENTIFICAZIONE_DISPOSITIVO
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_IDENTIFICAZIONE_DISPOSITIVO, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_CRC
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_CRC, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_COMPATIBILITA_DISPOSITIVO
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_COMPATIBILITA_DISPOSITIVO, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_FILE
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_FILE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_COMUN_RISPOSTA_NON_VALIDA
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_COMUN_RISPOSTA_NON_VALIDA, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_COMUN_NACK
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_COMUN_NACK, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_SCRITTURA_FLASH
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_SCRITTURA_FLASH, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_GETTO_PROGRAMMAZIONE_PARAMETRI
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_GETTO_PROGRAMMAZIONE_PARAMETRI, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_GETTO_BUFFER_CREDIT
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_GETTO_BUFFER_CREDIT, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_OPERAZIONE_NON_VALIDA
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_OPERAZIONE_NON_VALIDA, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_FILE_NON_VALIDO
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_FILE_NON_VALIDO, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            Case CODICI_RESULT_COLLAUDO.ERR_GETTO_CONFIG_IO_NON_VALIDA
                TraduciCodiciRisultato = Traduci(FRASI.DESC_ERR_GETTO_CONFIG_IO_NON_VALIDA, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
            ' Unlike the fallback in TraduciAzione, this one lower-cases the enum text. A member
            ' named in capitals comes back entirely in lower case, and an undefined numeric value
            ' comes back as its digits.
            Case Else
                TraduciCodiciRisultato = codice.ToString.ToLower
        End Select
    End Function

End Class
