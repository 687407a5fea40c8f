''' <summary>
''' Builds an editable model of the device display from a five-byte info header: phrase count per
''' language, current language index, software and firmware versions, and a mask of which languages
''' exist. Each loaded language reads its phrases from the device through the character map, and the
''' copy constructor gives an independent working copy to edit. AddLanguage and RemoveLanguage
''' change only the in-memory list. WriteLanguages and SelectLanguage push changes to the device,
''' and each opens the ccTalk link, resets the device, calls AbilitaComandiFabbrica and closes the
''' link.
''' </summary>
Public Class Display
    Private Const MAX_LANGUAGES As Integer = 4

    Public ReadOnly Property Device As Gettoniera
    Public ReadOnly Property Languages As List(Of DisplayLanguage)
    Public ReadOnly Property Length As Byte
    Public Property CurrentLanguage As DisplayLanguage
    Public Readonly Property SwVersion As Byte
    Public Readonly Property FwVersion As Byte
    Public Readonly Property DisplayMask As Byte
    Public Property CurrentIndex As Byte

    Sub New(device As Gettoniera, info As List(Of Byte))
        _Device = device

        ' The map must be filled before any language is read, because DisplayLanguage decodes
        ' phrases through docDisplayMap.
        SetMap()

        ' info needs at least five bytes; Length is the number of phrases in every language.
        _Length = info(0)
        CurrentIndex = info(1)
        _SwVersion = info(2)
        _FwVersion = info(3)
        _DisplayMask = info(4)

        _Languages = New List(Of DisplayLanguage)(5)

        ' Slots 0 to 4 are checked; slot 0 is always loaded and slot c only if mask bit c-1 is
        ' set, so mask &H05 loads languages 0, 1 and 3.
        For c = 0 To MAX_LANGUAGES
            If c = 0 Or ((c > 0) And ((DisplayMask And 1 << (c - 1)) > 0)) Then
                Me.Languages.Add(New DisplayLanguage(c, Me.Length))
            End If
        Next

        ' A stored index that matches no loaded language falls back to the first entry, which the
        ' device constructor always makes language 0.
        CurrentLanguage = Me.Languages.FirstOrDefault(Function(x) x.Index = CurrentIndex)
        If CurrentLanguage Is Nothing Then CurrentLanguage = Me.Languages.Item(0)
    End Sub

    ''' <summary>
    ''' Copies each language's texts so edits do not touch the source, and the current language.
    ''' </summary>
    Sub New(display As Display)
        _Device = display.Device
        _Length = display.Length
        CurrentIndex = display.CurrentIndex
        _SwVersion = display.SwVersion
        _FwVersion = display.FwVersion
        _DisplayMask = display.DisplayMask

        _Languages = New List(Of DisplayLanguage)(5)
        For c = 0 To display.Languages.Count - 1
            Me.Languages.Add(New DisplayLanguage(display.Languages(c)))
        Next

        CurrentLanguage = Me.Languages.FirstOrDefault(Function(x) x.Index = CurrentIndex)
        If CurrentLanguage Is Nothing Then CurrentLanguage = Me.Languages.Item(0)
    End Sub

    Public Sub AddLanguage()
        ' The new index is one past the last entry, not the first free slot: with 0, 1 and 3
        ' loaded it gets 4. Its texts are copied from the first entry.
        Dim lastIndex = Me.Languages.Last().Index + 1
        Dim d = New DisplayLanguage(lastIndex, Length, Languages(0))
        Languages.Add(d)

        CurrentLanguage = d
    End Sub

    Public Sub RemoveLanguage()
        Me.Languages.Remove(CurrentLanguage)
        ' Selection moves to whatever entry is now first in the list.
        CurrentLanguage = Me.Languages(0)
    End Sub

    Public Sub WriteLanguages()
        CcTalkCommand.CcTalk.Open(True, True)

        FFD0EF_EraseLanguages()

        ' Entry 0 is never written, and each language is written at its list position c rather
        ' than its Index, so languages 0, 1 and 3 go to slots 1 and 2.
        For c = 1 To Me.Languages.Count - 1
            Dim lang = Languages(c)
            For w = 0 To lang.Texts.Count - 1
                Dim buffer = GetBuffer(lang.Texts(w).Text)
                FFD003_WriteDisplayLanguage(c, w, buffer)
            Next
            FFD004_CommitDisplayLanguage(c)
        Next

        H001_ResetDevice(100)
        Me.Device.AbilitaComandiFabbrica()

        CcTalkCommand.CcTalk.Close()

    End Sub

    Public Sub SelectLanguage()
        CcTalkCommand.CcTalk.Open(True, True)

        FFD002_SelectDisplaylanguage(CurrentLanguage.Index)
        ' CurrentIndex is updated only after the select and flash commit return without an
        ' exception.
        FF03_CommitFlash()
        CurrentIndex = CurrentLanguage.Index

        H001_ResetDevice(100)
        Me.Device.AbilitaComandiFabbrica()

        CcTalkCommand.CcTalk.Close()

    End Sub
End Class
