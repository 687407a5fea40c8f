''' <summary>
''' Parses INI-style text held in the project resources into arrays of coin acceptor I/O
''' configurations. CaricaListaVersioniConfigIoDaFileConfig builds named sets of eight tIOConfigData
''' records, while CaricaListaConfigurazioniSingoloIoDaFileConfig builds a list of single outputs
''' and inputs with option flags and per-language names. Both read sections and keys only through
''' FileConfig_GetListOfKey and FileConfig_GetString, which rescan the whole text on every call.
''' Both loaders use On Error Resume Next, so a failing statement is skipped rather than aborting
''' the load, and entries are added with ReDim Preserve only when they pass validation.
''' </summary>
Module ModuleGettoCfgIo
    Structure tFileGettoConfigVersioni
        Dim descrizione As String
        ''' <summary>
        ''' One record per I/O, indexed by the QUALI_IO_ value.
        ''' </summary>
        Dim dati_cfg_io() As CDbGettoniera.tIOConfigData
    End Structure
    Public elencoConfigVersioni() As tFileGettoConfigVersioni

    'struttura che mantiene un singolo input di configurazione/ouput di configurazione/azione
    Structure tFileGettoConfigSingoloIo
        Dim descrizione As String 'nome del gateway/input/output/azione da elencare
        Dim dati_cfg_io As CDbGettoniera.tIOConfigData
        ''' <summary>
        ''' The four flags come, in this order, from the characters that follow the 16 hex digits of
        ''' the key value.
        ''' </summary>
        Dim flag_en_timer_on As Boolean
        Dim flag_en_timer_off As Boolean
        Dim flag_en_bit_mask As Boolean
        Dim flag_en_activate_value As Boolean
        Dim descrizioni_lingua() As String 'nome del gateway/input/output/azioni da usare nelle finestre varie!
    End Structure
    Public elencoConfigSingoloIo() As tFileGettoConfigSingoloIo


    ''' <summary>
    ''' Each key of the Configurations section whose value is exactly "1" names a section holding
    ''' one hex string per I/O. A configuration is kept only if all its strings convert to 8 bytes.
    ''' The array is cleared first, so it stays Nothing when none qualify.
    ''' </summary>
    Public Sub CaricaListaVersioniConfigIoDaFileConfig(ByRef elencoGettoConfigVersioni() As ModuleGettoCfgIo.tFileGettoConfigVersioni)

        On Error Resume Next

        Dim sTesto As String = My.Resources.GettoIo_al66fg
        Dim iIndex As Integer = 0
        Dim sListaKey() As String = Nothing
        Dim numListKey As Integer = 0
        Dim iLista As Integer

        elencoGettoConfigVersioni = Nothing
        numListKey = FileConfig_GetListOfKey(sTesto, "Configurations", sListaKey)
        If numListKey > 0 Then
            For iLista = 0 To numListKey - 1
                Dim flag_ok As Boolean
                flag_ok = False


                Dim sKey As String
                Dim sDescr As String
                sDescr = ""

                sKey = FileConfig_GetString(sTesto, "Configurations", sListaKey(iLista))
                If sKey = "1" Then
                    flag_ok = True
                End If

                If flag_ok Then
                    ' Declared with bounds inside the loop, so a new eight-element array is
                    ' created for each configuration and is not shared with the next one.
                    Dim obj_a_disabilitare(7) As CDbGettoniera.tIOConfigData

                    ' Covers each QUALI_IO_ value from OUT1 to OUT7_IN2 and uses it directly as
                    ' the index into the 0 to 7 array.
                    For Quale_IO_ As CDbGettoniera.QUALI_IO_ = CDbGettoniera.QUALI_IO_.OUT1 To CDbGettoniera.QUALI_IO_.OUT7_IN2 Step 1

                        Dim sNomeKey As String

                        'nome key - inizio
                        sNomeKey = ""
                        ' IN1 reads key Input1, OUT7_IN2 reads In2Out7, any other value reads
                        ' Output plus its offset from OUT1 plus one, e.g. two steps after OUT1
                        ' gives Output3.
                        If Quale_IO_ = CDbGettoniera.QUALI_IO_.IN1 Then
                            sNomeKey = "Input1"
                        ElseIf Quale_IO_ = CDbGettoniera.QUALI_IO_.OUT7_IN2 Then
                            sNomeKey = "In2Out7"
                        Else
                            Dim num_out As Integer
                            num_out = Quale_IO_ - CDbGettoniera.QUALI_IO_.OUT1 + 1
                            sNomeKey = "Output" & num_out
                        End If
                        'nome key - fine

                        'lettura spec in ascii - inizio
                        sDescr = FileConfig_GetString(sTesto, sListaKey(iLista), sNomeKey)
                        'lettura spec in ascii - fine

                        'lettura spec - inizio
                        Dim buffer_cfg_io() As Byte = Nothing
                        ' The first string that fails conversion drops the whole configuration.
                        If RicostruisciArrayDaStringaHexSenzaSeparatori(sDescr, buffer_cfg_io, 8) Then
                            obj_a_disabilitare(Quale_IO_).applica_valori_da_buffer(buffer_cfg_io)
                        Else
                            flag_ok = False
                            log.Err("Valori non validi! sNomeKey=" & sNomeKey)
                            Exit For
                        End If
                        'lettura spec - fine

                    Next

                    If flag_ok Then
                        ' iIndex counts only accepted configurations, so the array has no gaps
                        ' when some are rejected.
                        ReDim Preserve elencoGettoConfigVersioni(iIndex)
                        With elencoGettoConfigVersioni(iIndex)
                            .descrizione = sListaKey(iLista).Trim
                            .dati_cfg_io = obj_a_disabilitare
                        End With
                        iIndex += 1
                    End If
                Else
                    log.Err("Non valido! sListaKey(iLista)=" & sListaKey(iLista))
                End If


            Next
        End If

    End Sub


    ''' <summary>
    ''' Reads OUTPUTS first, then INPUTS, into one array; iIndex is not reset between the two
    ''' passes, so inputs follow outputs.
    ''' </summary>
    Public Sub CaricaListaConfigurazioniSingoloIoDaFileConfig(ByRef elencoConfigSingoloIo() As ModuleGettoCfgIo.tFileGettoConfigSingoloIo)

        On Error Resume Next

        Dim sTesto As String = My.Resources.GettoIo
        Dim iIndex As Integer = 0
        Dim sListaKey() As String = Nothing
        Dim numListKey As Integer = 0
        Dim iLista As Integer

        For iInOut As Integer = 0 To 1

            Dim sInOut As String
            sInOut = IIf(iInOut = 0, "OUTPUTS", "INPUTS")

            numListKey = FileConfig_GetListOfKey(sTesto, sInOut, sListaKey)
            If numListKey > 0 Then
                For iLista = 0 To numListKey - 1
                    Dim flag_ok As Boolean
                    flag_ok = False


                    Dim sKey As String
                    Dim ByteDaInviare(7) As Byte
                    sKey = ""

                    sKey = FileConfig_GetString(sTesto, sInOut, sListaKey(iLista))
                    ' A value needs at least 19 characters: 16 hex digits for the 8 bytes, then
                    ' three flag characters, with an optional 20th. E.g. 16 hex digits followed by
                    ' YNY gives timer on, no timer off, bit mask, and activate value False.
                    If Not IsEmpty(sKey) Then
                        If sKey.Length >= 19 Then
                            If RicostruisciArrayDaStringaHexSenzaSeparatori(sKey.Substring(0, 16), ByteDaInviare, 8) Then
                                flag_ok = True
                            Else
                                flag_ok = False
                            End If
                        End If
                    End If

                    If flag_ok Then
                        ReDim Preserve elencoConfigSingoloIo(iIndex)
                        With elencoConfigSingoloIo(iIndex)
                            .descrizione = sListaKey(iLista).Trim
                            .dati_cfg_io.applica_valori_da_buffer(ByteDaInviare)
                            ' Only an upper-case Y sets a flag; any other character gives False.
                            .flag_en_timer_on = IIf(sKey.Substring(16, 1) = "Y", True, False)
                            .flag_en_timer_off = IIf(sKey.Substring(17, 1) = "Y", True, False)
                            .flag_en_bit_mask = IIf(sKey.Substring(18, 1) = "Y", True, False)
                            If sKey.Length >= 20 Then
                                .flag_en_activate_value = IIf(sKey.Substring(19, 1) = "Y", True, False)
                            Else
                                .flag_en_activate_value = False
                            End If
                        End With
                    End If

                    If flag_ok Then
                        With elencoConfigSingoloIo(iIndex)
                            ' Names come from key testo in a section named after the entry, split
                            ' on ; into one string per language; a missing key gives one empty
                            ' string.
                            sKey = FileConfig_GetString(sTesto, sListaKey(iLista), "testo")
                            .descrizioni_lingua = sKey.Split(";")
                        End With
                    End If

                    If flag_ok Then
                        iIndex += 1
                    Else
                        log.Err("Non valido! sListaKey(iLista)=" & sListaKey(iLista))
                    End If

                Next
            End If

        Next

    End Sub

    ''' <summary>
    ''' Returns the keys of the first section whose header contains Section, case-insensitively; the
    ''' name sits inside a Like pattern, so wildcard characters in it are not matched literally.
    ''' Lines are split on CR and trimmed, which also removes the LF of CRLF endings. Lines starting
    ''' with ; are skipped, and the list ends at the next header or the first blank line.
    ''' </summary>
    Private Function FileConfig_GetListOfKey(ByVal sTestoFile As String,
                                      ByVal Section As String,
                                      ByRef ListKey() As String) As Integer
        On Error Resume Next
        ListKey = Nothing

        Dim vet() As String = Nothing
        vet = sTestoFile.Split(Chr(13))

        Dim index_begin_section, i, numKey As Integer
        index_begin_section = -1
        numKey = 0
        For i = 0 To UBound(vet) Step 1
            vet(i) = vet(i).Trim
            If Not vet(i).StartsWith(";") Then
                If index_begin_section < 0 Then
                    If vet(i).ToLower.Trim Like "[[]*" & Section.ToLower & "*[]]" Then
                        index_begin_section = i
                    End If
                Else
                    If vet(i).ToLower.Trim Like "[[]*[]]" Then
                        Exit For
                    Else
                        If Not IsEmpty(vet(i)) Then
                            ReDim Preserve ListKey(numKey)
                            ' The key is the text before the first =; a line without = counts as a
                            ' key in full.
                            Dim vet2() As String = vet(i).Split("=")
                            ListKey(numKey) = vet2(0).Trim
                            numKey += 1
                        Else
                            Exit For
                        End If
                    End If
                End If
            Else
                'skippo le linee commentate
            End If
        Next

        ' 0, with ListKey Nothing, when the section is missing or has no keys.
        Return numKey
    End Function

    ''' <summary>
    ''' Same section rules as FileConfig_GetListOfKey, but lines are not trimmed before the comment
    ''' check. Key comparison is trimmed and case-insensitive and stops at the first match; Default
    ''' is returned when the section or key is missing or the key has no =.
    ''' </summary>
    Private Function FileConfig_GetString(ByVal sTestoFile As String,
                                  ByVal Section As String,
                                  ByVal Key As String,
                                  Optional ByVal [Default] As String = "") As String
        On Error Resume Next
        Dim esito As String
        esito = [Default]
        Dim vet() As String = Nothing
        vet = sTestoFile.Split(Chr(13))

        Dim index_begin_section, i As Integer
        index_begin_section = -1
        For i = 0 To UBound(vet) Step 1
            If Not vet(i).StartsWith(";") Then
                If index_begin_section < 0 Then
                    If vet(i).ToLower.Trim Like "[[]*" & Section.ToLower & "*[]]" Then
                        index_begin_section = i
                    End If
                Else
                    If vet(i).ToLower.Trim Like "[[]*[]]" Then
                        Exit For
                    Else
                        If Not IsEmpty(vet(i)) Then
                            Dim vet2() As String = vet(i).Split("=")
                            If Key.Trim.ToLower = vet2(0).Trim.ToLower Then
                                If UBound(vet2) >= 1 Then
                                    ' Only the text between the first and second = is returned,
                                    ' trimmed: a line k=a=b yields a.
                                    esito = vet2(1).Trim
                                Else
                                    'chiave senza valore
                                End If
                                Exit For
                            End If
                        Else
                            Exit For
                        End If
                    End If
                End If
            Else
                'skippo le linee commentate
            End If
        Next

        Return esito
    End Function
End Module
