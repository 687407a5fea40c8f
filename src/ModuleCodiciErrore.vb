''' <summary>
''' Defines the result codes of test and upgrade operations and converts ccTalk communication
''' results, firmware-upgrade results and device fault bytes into them. Each converter maps known
''' inputs to a specific code and everything else to a generic one. The two fault-code converters
''' also log the fault byte, the extra byte and the chosen code when flag_en_log is set. An
''' exception inside any converter is logged and yields ERRORE.
''' </summary>
Module ModuleCodiciErrore

    ''' <summary>
    ''' Members without a value take the previous one plus 1: OK to ERR_SERIALE are 0 to 4, 5 is
    ''' ERR_OPEN_PORT, ERR_COMUNICAZIONE to ERR_FILE are 6 to 12. Inserting a member inside a run shifts
    ''' every later number in it.
    ''' </summary>
    Public Enum CODICI_RESULT_COLLAUDO
        OK
        IN_CORSO
        OPERAZIONE_ANNULLATA
        ERRORE
        ERR_SERIALE
        ERR_COMUNICAZIONE = 6
        ERR_DISPOSITIVO_IN_MONITOR
        ERR_ADDRESS_POLL
        ERR_IMPOSTAZIONI
        ERR_IDENTIFICAZIONE_DISPOSITIVO
        ERR_CRC
        ERR_COMPATIBILITA_DISPOSITIVO
        ERR_FILE
        ''' <summary>
        ''' Second name for 0, so testing against OK or COD_ERR_COLL_NO_ERROR is the same test.
        ''' </summary>
        COD_ERR_COLL_NO_ERROR = OK
        ERR_OPEN_PORT = 5
        ERR_DEVICE_NON_RISPONDE = 13
        ERR_GETTONIERA_NON_SERIALIZATA = 14
        ERR_NO_COMUNICAZIONE = 15
        ERR_COMANDO_FALLITO = 16
        GETTONIERA_NON_PROGRAMMATA = 17
        ERR_AZIONE_DA_DEFINIRE = 18
        ERR_COMUN_RISPOSTA_NON_VALIDA = 26
        ERR_COMUN_NACK = 27
        ERR_COMUNICAZIONE_SPI = 28
        ERR_SCRITTURA_FLASH = 29
        ERR_VERIFICA_ISTANZA_SINGOLA = 30
        ERR_OPERAZIONE_NON_VALIDA = 31
        ERR_MICRO_NON_SERIALIZZATO = 32
        ERR_DISPOSITIVO_NON_CALIBRATO = 33
        ERR_DISPOSITIVO_NON_TROVATO = 34
        ''' <summary>
        ''' Alias of 34; both names compare equal.
        ''' </summary>
        ERR_GETTONIERA_NON_TROVATA = ERR_DISPOSITIVO_NON_TROVATO
        ERR_FILE_NON_VALIDO = 35
        ERR_DIPSWITCH = 103
        ''' <summary>
        ''' 320 starts the self-diagnosis run, numbered by succession: CREDIT_SENSOR 321, DIAMETER
        ''' 322, REJECT 323, POWER_SUPPLY 324, TEMPERATURE 325, INDUCTIVE_SENSOR 326, then HIGH,
        ''' LOW_1 and LOW_2 at 327 to 329.
        ''' </summary>
        ERR_GETTO_AUTO_DIAGNOSI = 320
        ERR_GETTO_CREDIT_SENSOR
        ERR_GETTO_DIAMETER_SENSOR
        ERR_GETTO_REJECT_SENSOR    'new 2021/04/13
        ERR_GETTO_POWER_SUPPLY
        ERR_GETTO_TEMPERATURE     'new 2021/04/13
        ERR_GETTO_INDUCTIVE_SENSOR    'new 2021/04/13
        ERR_GETTO_INDUCTIVE_SENSOR_HIGH    'new 2021/04/14  Al momento non documentabile ma UTILI PER DISTINGUERE!!!
        ERR_GETTO_INDUCTIVE_SENSOR_LOW_1   'new 2021/04/14  Al momento non documentabile ma UTILI PER DISTINGUERE!!!
        ERR_GETTO_INDUCTIVE_SENSOR_LOW_2   'new 2021/04/14  Al momento non documentabile ma UTILI PER DISTINGUERE!!!
        ''' <summary>
        ''' 340 starts another run: OPTO_SENSOR_3 341, BUFFER_CREDIT 342, CONFIG_IO codes 343 to 345
        ''' and FINE 346.
        ''' </summary>
        ERR_GETTO_PROGRAMMAZIONE_PARAMETRI = 340
        ERR_GETTO_OPTO_SENSOR_3 'new 2021/04/23
        ERR_GETTO_BUFFER_CREDIT 'new 2021/04/27
        ERR_GETTO_CONFIG_IO_NON_VALIDA    'new 2021/05/12
        ERR_GETTO_CONFIG_IO_MUST_HAVE
        ERR_GETTO_CONFIG_IO_CONFLICT
        FINE
    End Enum

  ''' <summary>
  ''' ACK, tunnelled ACK and OK all count as success, and a NACK through the tunnel is reported as
  ''' an SPI communication error rather than as a plain NACK.
  ''' </summary>
  Public Function Get_Codice_Da_Err_Comunicazione(res As CMyCCTalk.RISULTATO_COMUNICAZIONE) As CODICI_RESULT_COLLAUDO
    Try
      Select Case res
        Case CMyCCTalk.RISULTATO_COMUNICAZIONE.ACK
          Return CODICI_RESULT_COLLAUDO.OK
        Case CMyCCTalk.RISULTATO_COMUNICAZIONE.ACK_TUNNEL
          Return CODICI_RESULT_COLLAUDO.OK

        Case CMyCCTalk.RISULTATO_COMUNICAZIONE.OK
          Return CODICI_RESULT_COLLAUDO.OK

        Case CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
          Return CODICI_RESULT_COLLAUDO.ERRORE
        Case CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_SERIALE
          Return CODICI_RESULT_COLLAUDO.ERR_SERIALE
        Case CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_NACK
          Return CODICI_RESULT_COLLAUDO.ERR_COMUN_NACK
        Case CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_NACK_TUNNEL
          Return CODICI_RESULT_COLLAUDO.ERR_COMUNICAZIONE_SPI
        Case CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
          Return CODICI_RESULT_COLLAUDO.ERR_COMUN_RISPOSTA_NON_VALIDA
        Case CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_IN_MONITOR
          Return CODICI_RESULT_COLLAUDO.ERR_DISPOSITIVO_IN_MONITOR
        ' Any other result becomes the generic ERR_COMUNICAZIONE (6), not ERRORE (3).
        Case Else
          Return CODICI_RESULT_COLLAUDO.ERR_COMUNICAZIONE
      End Select
    Catch ex As Exception
      log.Ex("Get_Codice_Da_Err_Comunicazione", ex)
    End Try
    ' Reached only when the Select throws, which keeps it apart from the ERR_COMUNICAZIONE default
    ' above.
    Return CODICI_RESULT_COLLAUDO.ERRORE
  End Function


  ''' <summary>
  ''' Each listed upgrade outcome has its own code; any unlisted outcome becomes ERRORE.
  ''' </summary>
  Public Function Get_Codice_Da_Err_Upgrade(esito_upgrade As UserControlUpgradeFw.RISULTATO_UPGRADE) As CODICI_RESULT_COLLAUDO
    Try
      Select Case esito_upgrade
        Case UserControlUpgradeFw.RISULTATO_UPGRADE.OPERAZIONE_ANNULLATA
          Return CODICI_RESULT_COLLAUDO.OPERAZIONE_ANNULLATA
        Case UserControlUpgradeFw.RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE
          Return CODICI_RESULT_COLLAUDO.ERR_COMUNICAZIONE
        Case UserControlUpgradeFw.RISULTATO_UPGRADE.ERRORE_IMPOSTAZIONI
          Return CODICI_RESULT_COLLAUDO.ERR_IMPOSTAZIONI
        Case UserControlUpgradeFw.RISULTATO_UPGRADE.ERRORE_SERIALE
          Return CODICI_RESULT_COLLAUDO.ERR_SERIALE
        Case UserControlUpgradeFw.RISULTATO_UPGRADE.ERRORE_CRC
          Return CODICI_RESULT_COLLAUDO.ERR_CRC
        Case UserControlUpgradeFw.RISULTATO_UPGRADE.ERRORE_IN_MONITOR
          Return CODICI_RESULT_COLLAUDO.ERR_DISPOSITIVO_IN_MONITOR
        Case Else
          Return CODICI_RESULT_COLLAUDO.ERRORE
      End Select
    Catch ex As Exception
      log.Ex("Get_Codice_Da_Err_Upgrade", ex)
    End Try
    Return CODICI_RESULT_COLLAUDO.ERRORE
  End Function

  ''' <summary>
  ''' Maps a ccTalk fault byte plus its extra byte to a self-diagnosis code. Example: fault 2 with
  ''' extra 2 gives ERR_GETTO_INDUCTIVE_SENSOR_LOW_1 (328) and logs "...:
  ''' 2;2;ERR_GETTO_INDUCTIVE_SENSOR_LOW_1".
  ''' </summary>
  Public Function Get_Codice_Da_CcTalk_Fault_Code_Table3(fault_code As Byte, Optional extra_info As Byte = 0, Optional flag_en_log As Boolean = True) As CODICI_RESULT_COLLAUDO
    Try
      Dim esito As CODICI_RESULT_COLLAUDO
      
      ' Fault 0 means no fault; because OK and COD_ERR_COLL_NO_ERROR both name 0, the logged
      ' esito.ToString may show either name.
      If fault_code = 0 Then
        esito = CODICI_RESULT_COLLAUDO.OK
      ElseIf fault_code = 2 Then
        'Test failure.
        If extra_info = 1 Then
          esito = CODICI_RESULT_COLLAUDO.ERR_GETTO_INDUCTIVE_SENSOR_HIGH
        ElseIf extra_info = 2 Then
          esito = CODICI_RESULT_COLLAUDO.ERR_GETTO_INDUCTIVE_SENSOR_LOW_1
        ElseIf extra_info = 3 Then
          esito = CODICI_RESULT_COLLAUDO.ERR_GETTO_INDUCTIVE_SENSOR_LOW_2
        Else
          ' Fault 2 with extra 0, the default, or any extra above 3 gives the general
          ' inductive-sensor code 326.
          esito = CODICI_RESULT_COLLAUDO.ERR_GETTO_INDUCTIVE_SENSOR
        End If
      ElseIf fault_code = 3 Then
        esito = CODICI_RESULT_COLLAUDO.ERR_GETTO_CREDIT_SENSOR
      ElseIf fault_code = 6 Then
        esito = CODICI_RESULT_COLLAUDO.ERR_GETTO_DIAMETER_SENSOR
      ElseIf fault_code = 18 Then
        esito = CODICI_RESULT_COLLAUDO.ERR_GETTO_REJECT_SENSOR
      ElseIf fault_code = 33 Then
        esito = CODICI_RESULT_COLLAUDO.ERR_GETTO_POWER_SUPPLY
      ElseIf fault_code = 34 Then
        esito = CODICI_RESULT_COLLAUDO.ERR_GETTO_TEMPERATURE
      ElseIf fault_code = 49 Then
        ' Fault 49 singles out only extra byte 3; any other extra falls back to the general
        ' self-diagnosis code.
        If extra_info = 3 Then
          esito = CODICI_RESULT_COLLAUDO.ERR_GETTO_OPTO_SENSOR_3
        Else
          esito = CODICI_RESULT_COLLAUDO.ERR_GETTO_AUTO_DIAGNOSI
        End If
      ElseIf fault_code = 255 Then
        esito = CODICI_RESULT_COLLAUDO.ERR_GETTO_AUTO_DIAGNOSI
      Else
        ' Fault 255 and every unlisted fault, for example 5, give ERR_GETTO_AUTO_DIAGNOSI (320).
        esito = CODICI_RESULT_COLLAUDO.ERR_GETTO_AUTO_DIAGNOSI
      End If

      Dim msg = fault_code & ";" & extra_info & ";" & esito.ToString
      msg = "Get_Codice_Da_CcTalk_Fault_Code_Table3: " & msg

      If flag_en_log Then
        log.Msg(msg, True)
      End If

      Return esito
    Catch ex As Exception
      log.Ex("Get_Codice_Da_CcTalk_Fault_Code_Table3", ex)
    End Try
    Return CODICI_RESULT_COLLAUDO.ERRORE
  End Function


  ''' <summary>
  ''' Treats every non-zero fault byte, 255 included, as ERR_GETTO_BUFFER_CREDIT (342), and only 0
  ''' as OK. Here extra_info changes only the log line, never the result.
  ''' </summary>
  Public Function Get_Codice_Da_CcTalk_Fault_Code_Table2(fault_code As Byte, Optional extra_info As Byte = 0, Optional flag_en_log As Boolean = True) As CODICI_RESULT_COLLAUDO
    Try
      Dim esito As CODICI_RESULT_COLLAUDO
      If fault_code = 0 Then
        esito = CODICI_RESULT_COLLAUDO.OK
      ElseIf fault_code = 255 Then
        'PROBLEMA NON GRAVE MA JAMPA DI 20 cents che è il problema delle dimensioni' 'jam del gettone con dimensione minore del vecchio bossolo'
        esito = CODICI_RESULT_COLLAUDO.ERR_GETTO_BUFFER_CREDIT
      Else
        esito = CODICI_RESULT_COLLAUDO.ERR_GETTO_BUFFER_CREDIT
      End If

      Dim msg = fault_code & ";" & extra_info & ";" & esito.ToString
      msg = "Get_Codice_Da_CcTalk_Fault_Code_Table2: " & msg
      If flag_en_log Then
        log.Msg(msg, True)
      End If

      Return esito
    Catch ex As Exception
      log.Ex("Get_Codice_Da_CcTalk_Fault_Code_Table2", ex)
    End Try
    Return CODICI_RESULT_COLLAUDO.ERRORE
  End Function

End Module
