Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions

''' <summary>
''' The firmware upgrade and the sorter firmware upgrade against the stand-in, and the
''' rules they rest on: the monitor's reply codes and retries, the Intel HEX records sent through
''' the tunnel. The licence check stays in force: no licence file exists, the button's action is
''' refused once, and the firmware upgrade is tried from behind the check, from its upgrade call.
''' </summary>
Public Class UpgradeTests

    ' A small .u19 as UserControlUpgradeFw sends it: two letters, then hex bytes (S-records).
    Private Shared ReadOnly FirmwareU19 As String() = {"S0090000414C3636464770", "S1131000000102030405060708090A0B0C0D0E0F64",
                                                       "S1071010DEADBEEFA0", "S9031000EC"}
    ' A small Intel HEX image for the sorter.
    Private Shared ReadOnly SorterHex As String() = {":020000040000FA", ":10000000000102030405060708090A0B0C0D0E0F78",
                                                     ":04002000AA550102DA", ":00000001FF"}

    ''' <summary>
    ''' The .u19 the upgrade call reads (info_procedura.fileNameU19, as Scegli_File leaves it).
    ''' </summary>
    Private Shared Sub ImpostaFileU19(ByVal p As Programma, ByVal righe As String())
        Dim nome = Path.Combine(p.Cartella, "AL66FG_2.0.4.u19")
        File.WriteAllLines(nome, righe)
        Dim campo = Programma.Privato(p.Form, "info_procedura")
        Dim info As ValueType = campo.GetValue(p.Form)
        info.GetType.GetField("fileNameU19").SetValue(info, nome)
        campo.SetValue(p.Form, info)
    End Sub

    ''' <summary>
    ''' The CRC the stand-in reports for the application ("app-valid True crc") or the sorter.
    ''' </summary>
    Private Shared Function Crc(ByVal p As Programma, ByVal prima As String) As String
        Dim trovato = Regex.Match(p.StatoDispositivo(), prima & " crc ([0-9A-F]{4})")
        Assert.True(trovato.Success)
        Return trovato.Groups(1).Value
    End Function

    Private Shared Function Sorter(ByVal p As Programma, ByVal u20 As String) As String
        p.Premi(p.Form.ButtonCercaGetto)
        Programma.RispondiFile(u20)
        p.Form.btn_upgradeSorter.PerformClick()
        Return p.Attendi()
    End Function

    <Fact>
    Public Sub AggiornaFw_SenzaLicenza_BottoneNascostoEAzioneRifiutata()
        Using p As New Programma("arm")
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            Assert.False(p.Form.ButtonAggiornaFw.Visible)
            Dim esito = p.Premi(p.Form.ButtonAggiornaFw)
            Assert.Contains("(" & CInt(CODICI_RESULT_COLLAUDO.ERR_OPERAZIONE_NON_VALIDA) & ")", esito)
        End Using
    End Sub

    <Fact>
    Public Sub AggiornaFw_DallaChiamata_RigheAlMonitorEGettonieraRitrovata()
        Using p As New Programma("arm")
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonCercaGetto))
            ImpostaFileU19(p, FirmwareU19)
            Dim crcPrima = Crc(p, "monitor False app-valid True")
            Dim contatori As New List(Of String)
            Using t As New Timer With {.Interval = 20}
                AddHandler t.Tick, Sub() contatori.AddRange(p.Form.Controls.OfType(Of UserControlUpgradeFw).Select(Function(u) u.LabelCounter.Text))
                t.Start()
                ' The automaton entered at its upgrade state, behind the licence check. The licence
                ' update after the upgrade then fails (no licence) and the device is found again.
                Programma.Privato(p.Form, "azione_richiesta").SetValue(p.Form, [Enum].Parse(Programma.Privato(p.Form, "azione_richiesta").FieldType, "UPGRADE_FW"))
                Programma.Privato(p.Form, "stato_automa").SetValue(p.Form, [Enum].Parse(Programma.Privato(p.Form, "stato_automa").FieldType, "UPGRADE_FW"))
                Assert.EndsWith(": OK", p.Attendi())
            End Using
            Assert.Contains("4/4", contatori)
            Assert.NotEqual(crcPrima, Crc(p, "monitor False app-valid True"))
            Assert.Equal("AL66FG", p.Form.txtProduct.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Monitor replies: '3' (checksum) is retried up to 5 times, '1' (record of another device)
    ''' ends the transfer at once; both end as a communication error.
    ''' </summary>
    <Theory>
    <InlineData("S1131000000102030405060708090A0B0C0D0E0F00", "S1", 6)>
    <InlineData("S0070000414C353501", "S0", 1)>
    Public Sub Monitor_RispostaDiErrore_RitentataOFinita(ByVal riga As String, ByVal tipo As String, ByVal invii As Integer)
        Using p As New Programma("arm", "-v")
            p.Premi(p.Form.ButtonCercaGetto)
            ImpostaFileU19(p, {riga, "S9031000EC"})
            Dim argomenti As Object() = {CODICI_RESULT_COLLAUDO.ERRORE}
            Assert.False(GetType(FormGettoMod).GetMethod("Aggiornamento_Fw", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p.Form, argomenti))
            Assert.Equal(Get_Codice_Da_Err_Upgrade(UserControlUpgradeFw.RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE), argomenti(0))
            Dim registro = File.ReadAllText(Path.Combine(p.Cartella, "COM3.log"))
            Assert.Equal(invii, Regex.Matches(registro, "monitor line " & tipo & " ").Count)
        End Using
    End Sub

    <Fact>
    Public Sub AggiornaSorter_U20DecifratoERecordNelTunnel_HexRimosso()
        Using p As New Programma("arm")
            Dim u20 = Path.Combine(p.Cartella, "SEP1.05.u20")
            File.WriteAllText(u20, New Cripto("<DECRYPT_KEY_1>").EncryptData(String.Join(vbCrLf, SorterHex) & vbCrLf))
            Dim crcPrima = Crc(p, "sorter present monitor False")
            Assert.EndsWith(": OK", Sorter(p, u20))
            Assert.NotEqual(crcPrima, Crc(p, "sorter present monitor False"))
            Assert.False(File.Exists(Path.Combine(Application.UserAppDataPath, "SEP1.05.hex")))
        End Using
    End Sub

    <Fact>
    Public Sub AggiornaSorter_FileCheNessunaChiaveDecifra_Errore()
        Using p As New Programma("arm")
            Dim u20 = Path.Combine(p.Cartella, "SEP1.05.u20")
            File.WriteAllText(u20, New Cripto("another key").EncryptData(String.Join(vbCrLf, SorterHex) & vbCrLf))
            Dim crcPrima = Crc(p, "sorter present monitor False")
            Assert.Contains("(" & CInt(CODICI_RESULT_COLLAUDO.ERRORE) & ")", Sorter(p, u20))
            Assert.Equal(crcPrima, Crc(p, "sorter present monitor False"))
            Assert.False(File.Exists(Path.Combine(Application.UserAppDataPath, "SEP1.05.hex")))
        End Using
    End Sub

    ''' <summary>
    ''' Intel HEX records go through the tunnel without their ':' and after a length byte (count
    ''' + 5); a record the sorter refuses (0F) is resent up to 5 times, then the upgrade ends in
    ''' error and the hex file is removed all the same.
    ''' </summary>
    <Fact>
    Public Sub IntelHex_RecordConLunghezza_RifiutatoRitentatoPoiErrore()
        Using p As New Programma("arm", "-v")
            Dim u20 = Path.Combine(p.Cartella, "SEP1.06.u20")
            Dim righe = {SorterHex(0), SorterHex(1), ":04002000AA550102DB", SorterHex(3)}
            File.WriteAllText(u20, New Cripto("<DECRYPT_KEY_1>").EncryptData(String.Join(vbCrLf, righe) & vbCrLf))
            Assert.DoesNotContain(": OK", Sorter(p, u20))
            Dim registro = File.ReadAllText(Path.Combine(p.Cartella, "COM3.log"))
            Assert.Contains("FF 0A E1 15 10 00 00 00 00 01 02 03 04 05 06 07 08 09 0A 0B 0C 0D 0E 0F 78 ", registro)
            Assert.Equal(6, Regex.Matches(registro, "FF 0A E1 09 04 00 20 00 AA 55 01 02 DB ").Count)
            Assert.DoesNotContain("E1 05 00 00 00 01 FF", registro)
            Assert.False(File.Exists(Path.Combine(Application.UserAppDataPath, "SEP1.06.hex")))
        End Using
    End Sub
End Class
