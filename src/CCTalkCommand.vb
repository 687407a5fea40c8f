Option Explicit On

Module CcTalkCommand
    ''' <summary>
    ''' Must be set before any command here is used; every function calls through it.
    ''' </summary>
    Public Property CcTalk As CCTalk


    Public Function H253_AddressPoll() As List(Of Byte)
        'H - NAME
        'Reports back with the ACK if the addressed (v1) peripheral is present.

        Dim command As New CcTalkMessage(253)
        ' A single window is enough; Send hands back the raw poll bytes without checking them
        ' as a frame.
        command.Retry = 1
        Return CcTalk.Send(command)
    End Function


    Public Sub H001_ResetDevice(Optional wait As Integer = 500)
        'H - NAME
        'Resets the device on receipt of the command

        Dim cmd As New CcTalkMessage(1)
        ' A NACK or silence throws before the wait.
        CcTalk.RequestAck(cmd)
        ' Gives the device time to restart before the next command.
        Threading.Thread.Sleep(wait)
    End Sub


    Public Function FF03_CommitFlash() As Boolean
        'FF - Change subheader
        '03 - NAME
        'Commits the change of subheader. ACK treated as return value.

        Dim command As New CcTalkMessage(255, 3)
        ' With the default flags a NACK or silence throws, so this and the other ACK commands
        ' return True or throw.
        Return CcTalk.RequestAck(command)
    End Function


    Public Function FFD0D0_RequestDisplayInfo() As List(Of Byte)
        'FF  - Change subheader
        'D0D0 - NAME
        'Request information about the display device.
        'Return the language and display information.

        Dim command As New CcTalkMessage(255, 208, 208)
        ' Silence returns Nothing here instead of throwing.
        command.CheckResponse = True
        Return CcTalk.RequestData(command)
    End Function


    Public Function FFD001_ReadDisplayPhrase(languageIndex As Byte, textIndex As Byte) As List(Of Byte)
        'FF  - Change subheader
        'D001 - NAME
        'Begins a display phrase load for a caller specified language.
        '1st - Language index
        '2nd - Text phrase index

        Dim command As New CcTalkMessage(255, 208, 1)
        ' The data becomes 208, 1, language, phrase after the 255 header.
        command.Data.Add(languageIndex)
        command.Data.Add(textIndex)
        Return CcTalk.RequestData(command)
    End Function


    Public Function FFD002_SelectDisplaylanguage(languageIndex As Byte) As Boolean
        'FF   - Change subheader
        'D002 - NAME
        'Selects which language to make the default display language.
        '1st - Language index

        Dim command As New CcTalkMessage(255, 208, 2)
        command.Data.Add(languageIndex)
        Return CcTalk.RequestAck(command)
    End Function


    Public Function FFD003_WriteDisplayLanguage(languageIndex As Byte, textIndex As Byte, data As Byte()) As Boolean
        'FF - Change subheader
        'D003 - NAME
        'Populates the a language slot for a given image.
        '1st - Language index
        '2nd - Text phrase index
        '- Image data

        Dim command As New CcTalkMessage(255, 208, 3)
        command.Data.Add(languageIndex)
        command.Data.Add(textIndex)
        ' The data count, 4 plus the image length, must fit in the length byte, so the image
        ' may be at most 251 bytes.
        command.Data.AddRange(data)
        Return CcTalk.RequestAck(command)
    End Function


    Public Function FFD004_CommitDisplayLanguage(languageIndex As Byte) As Boolean
        'FF   - Change subheader
        'D004 - NAME
        'Commits the update and added  language to Flash as the specified language.
        '1st - Language index

        Dim command As New CcTalkMessage(255, 208, 4)
        command.Data.Add(languageIndex)
        Return CcTalk.RequestAck(command)
    End Function


    Public Function FFD0EF_EraseLanguages() As Boolean
        'FF   - Change subheader
        'D0EF - NAME
        'Erases all the languages up to the Last committed language.

        Dim command As New CcTalkMessage(255, 208, 239)
        Return CcTalk.RequestAck(command)
    End Function


    Public Function FFD0DE_TestDisplay(index As Integer, data() As Byte) As Boolean
        'FF       - Change subheader
        'D0DE     - NAME
        'Test the display media attached to the peripheral.
        '1st      - Index to start writing
        '2nd-End  - Image data.

        Dim command As New CcTalkMessage(255, 208, 222)
        ' CByte throws OverflowException for an index outside 0 to 255.
        command.Data.Add(CByte(index))
        command.Data.AddRange(data)
        Return CcTalk.RequestAck(command)
    End Function

End Module
