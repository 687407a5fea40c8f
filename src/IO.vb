Imports System.Security.Cryptography
Imports System.IO

Public Class Licenza
    ''' <summary>
    ''' Created once in the constructor. Its Key and IV depend only on the key string, so two
    ''' instances made with the same string can decrypt each other's data.
    ''' </summary>
    Private TripleDes As System.Security.Cryptography.TripleDESCryptoServiceProvider
    Public Property MAC As String
    Public Property Abilita As Boolean
    Public Property DataInizio As String
    Public Property DataFine As String
    Public Property UltimoAgg As String

    Public Property FileName As String

    ''' <summary>
    ''' Writes a new, not yet enabled record for this machine, valid for one year from today.
    ''' FileName must be set first. The record is semicolon-separated (MAC, flag 0 or 1, start, end,
    ''' last update, with dates as yyyyMMdd), then encrypted and stored as Base64 text.
    ''' </summary>
    Public Sub Genera()
        MAC = MacQuestaMacchina()
        Abilita = False
        DataInizio = Date.Today.ToString("yyyyMMdd")
        DataFine = Date.Today.AddYears(1).ToString("yyyyMMdd")
        UltimoAgg = Date.Today.ToString("yyyyMMdd")
        Dim stringa As String = MAC & ";0;" & DataInizio & ";" & DataFine & ";" & UltimoAgg
        File.WriteAllText(FileName, EncryptData(stringa))
    End Sub

    ''' <summary>
    ''' Rewrites the record as enabled from d1 to d2 and keeps the current MAC. The last-update date
    ''' is set to d1, not to today.
    ''' </summary>
    Public Sub Abilitazione(ByVal d1 As Date, ByVal d2 As Date)
        Abilita = True
        DataInizio = d1.ToString("yyyyMMdd")
        DataFine = d2.ToString("yyyyMMdd")
        UltimoAgg = d1.ToString("yyyyMMdd")
        Dim stringa As String = MAC & ";1;" & DataInizio & ";" & DataFine & ";" & UltimoAgg
        File.WriteAllText(FileName, EncryptData(stringa))
    End Sub

    Public Sub Leggi()
        Dim stringa As String = File.ReadAllText(FileName)
        stringa = DecryptData(stringa)
        ' Expects the five fields written by Genera, Abilitazione or Update. Fewer fields throw on
        ' indexing, and a wrong key or altered file has usually already thrown in DecryptData.
        Dim arrStringa() As String = stringa.Split(";")
        Me.MAC = arrStringa(0)
        ' The flag text 0 or 1 becomes False or True through VB's string-to-Boolean conversion.
        Me.Abilita = arrStringa(1)
        Me.DataInizio = arrStringa(2)
        Me.DataFine = arrStringa(3)
        Me.UltimoAgg = arrStringa(4)
    End Sub

    ''' <summary>
    ''' Stamps today as the last update and saves. The flag is written as 1 whatever Abilita holds.
    ''' </summary>
    Public Sub Update()
        UltimoAgg = Date.Today.ToString("yyyyMMdd")
        Dim Stringa As String = MAC & ";1;" & DataInizio & ";" & DataFine & ";" & UltimoAgg
        File.WriteAllText(FileName, EncryptData(Stringa))
    End Sub

    ''' <summary>
    ''' Returns True or throws, with the checks in this order: MAC, then flag, then period. The
    ''' dates compare as yyyyMMdd strings, and because they are fixed-width with the year first,
    ''' text order matches date order.
    ''' </summary>
    Public Function Controlla() As Boolean
        If MAC <> MacQuestaMacchina() Then Throw New Exception("MAC diverso")
        If Abilita = False Then Throw New Exception("Non abilitata")
        Dim DataOggi As String = Date.Today.ToString("yyyyMMdd")
        If DataOggi < DataInizio Or DataOggi > DataFine Then Throw New Exception("Periodo non valido")
        Return True
    End Function

    ''' <summary>
    ''' The first interface with an address, else interface 0 (under Mono interface 0 is the
    ''' loopback, which has none).
    ''' </summary>
    Private Shared Function MacQuestaMacchina() As String
        Dim schede = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
        ' If there are no interfaces at all, the fallback index throws. The address comes back as
        ' hex digits with no separators.
        Return If(schede.FirstOrDefault(Function(n) n.GetPhysicalAddress.ToString <> ""), schede(0)).GetPhysicalAddress.ToString
    End Function

    ''' <summary>
    ''' Does the same period check as Controlla, but also throws when today is earlier than the
    ''' stored last-update date. A clock set back before the last Update is therefore rejected.
    ''' </summary>
    Public Sub ControllaData()
        Dim DataOggi As String = Date.Today.ToString("yyyyMMdd")
        If DataOggi < DataInizio Or DataOggi > DataFine Then Throw New Exception("Periodo non valido")
        If DataOggi < UltimoAgg Then Throw New Exception("periodo antecedente all'ultimo")
    End Sub

    Public Sub New(ByVal key As String)
        '' Initialize the crypto provider.
        TripleDes = New TripleDESCryptoServiceProvider
        ' TripleDES defaults to a 192-bit key, so 24 bytes are needed and the 20-byte SHA-1 digest
        ' gets 4 zero bytes appended.
        TripleDes.Key = TruncateHash(key, TripleDes.KeySize \ 8)
        ' The 64-bit block size gives an 8-byte IV cut from a hash that ignores key, so every
        ' instance shares it.
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
    End Sub

    Private Function TruncateHash(
    ByVal key As String,
    ByVal length As Integer) As Byte()
        ' Hashes the UTF-16 bytes of key and resizes the 20-byte digest to length. ReDim Preserve
        ' drops the bytes past length or appends zeros, so length 8 keeps the first 8 bytes and
        ' length 24 adds 4 zeros.
        Dim sha1 As New SHA1CryptoServiceProvider

        '' Hash the key. 
        Dim keyBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(key)
        Dim hash() As Byte = sha1.ComputeHash(keyBytes)

        '' Truncate or pad the hash.
        ReDim Preserve hash(length - 1)
        '' Return the result.
        Return hash
    End Function
    'Encrypt some text and return it as a Base64 string.
    Public Function EncryptData(ByVal plaintext As String) As String
        ' The text is encoded as UTF-16, and DecryptData decodes it with the same encoding, so the
        ' round trip returns the exact string.
        Dim plaintextBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(plaintext)
        '    Create the stream.
        Dim ms As New System.IO.MemoryStream
        Dim encStream As New CryptoStream(ms, TripleDes.CreateEncryptor(), CryptoStreamMode.Write)
        encStream.Write(plaintextBytes, 0, plaintextBytes.Length)
        ' FlushFinalBlock pads and writes the last block. Without it, ms would miss the final
        ' block and the result could not be decrypted.
        encStream.FlushFinalBlock()
        Return Convert.ToBase64String(ms.ToArray)
    End Function

    Public Function DecryptData(ByVal encryptedtext As String) As String
        '' Convert the ciphertext string into a byte array.
        Dim encryptedBytes() As Byte = Convert.FromBase64String(encryptedtext)
        '' Create the stream.

        Dim ms As New System.IO.MemoryStream
        ' Mirrors EncryptData: the ciphertext is written through the decryptor, and the plaintext
        ' bytes land in ms.
        Dim decStream As New CryptoStream(ms,
        TripleDes.CreateDecryptor(),
        CryptoStreamMode.Write)
        '' Write the decrypted data ciphertext to ms.
        decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
        ' Removes the padding. A wrong key or altered data usually makes this throw a
        ' CryptographicException, while bad Base64 has already thrown a FormatException.
        decStream.FlushFinalBlock()
        '' Return the decrypted data as a string.
        Return System.Text.Encoding.Unicode.GetString(ms.ToArray)
    End Function

End Class


''' <summary>
''' Decrypts the sorter firmware (.u20, Base64 text) with the same algorithm as Licenza.
''' </summary>
Public Class Cripto
    Inherits Licenza

    ''' <summary>
    ''' The key string alone decides how the inherited EncryptData and DecryptData behave.
    ''' </summary>
    Public Sub New(ByVal key As String)
        MyBase.New(key)
    End Sub
End Class

''' <summary>
''' Holds a byte as a list of Booleans, most significant bit first.
''' </summary>
Public Class Mask
    Public Sub New()
        Bits = New List(Of Boolean)(8)
        For i As Integer = 0 To 7
            Bits.Add(False)
        Next
    End Sub

    Public Sub New(ByVal value As Byte)
        Bits = New List(Of Boolean)(8)
        ScriviByte(value)
    End Sub

    Public Property Bits As List(Of Boolean)

    ''' <summary>
    ''' Replaces the list with eight flags, bit 7 first. For example, &amp;HA0 gives True, False,
    ''' True and then five False.
    ''' </summary>
    Public Sub ScriviByte(ByVal value As Byte)
        Bits.Clear()
        Dim mask As Integer = &H80
        For i As Integer = 0 To 7
            Bits.Add((value And (mask >> i)) <> 0)
        Next
    End Sub

    Public Function LeggiByte() As Byte
        Dim value As Integer = 0
        Dim mask As Integer = &H80
        For i As Integer = 0 To Bits.Count - 1
            ' The bits are right-aligned. With eight flags, Bits(0) is &H80; with the three flags
            ' True, False, True, the shifts are 5 and 7, giving &H04 Or &H01 = 5.
            If Bits(i) Then value = value Or (mask >> (i + (8 - Bits.Count)))
        Next
        Return CByte(value)
    End Function
End Class
