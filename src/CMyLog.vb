' Appends timestamped text lines to a log file in a folder beside the executable and, when a text
' box object is attached, mirrors them on screen. Every public message method funnels into Write,
' which filters by the enable flags and the debug level, formats the line, then opens or creates
' the file for that one line and closes it again. Creating a new file first prunes old Log files.
' The on-screen copy keeps a ring of the last 50 lines so the box can be rebuilt when it grows too
' long, and pausing stops both the box updates and the ring.
Imports System.IO

Public Class CMyLog
    Dim filenameconpath As String
    Public flag_metti_dataora As Boolean
    Public EnableLog As Boolean
    Public EnableDebugLevelMsg As Boolean
    ''' <summary>
    ''' Age limit in days for Delete_Old_Files; a negative value turns pruning off, and zero removes
    ''' every matching file created before now.
    ''' </summary>
    Public NumGiorniDaTenere As Integer

    Const NUM_GIORNI_DA_TENERE_DEFAULT As Integer = 90

    ''' <summary>
    ''' Late-bound, so any control exposing Text, TextLength, Select and ScrollToCaret can be
    ''' attached; Nothing turns the on-screen copy off.
    ''' </summary>
    Public TextBoxLog As Object
    Public PathDir As String
    Public LastLogErrMsg As String

    Const NUMERO_DI_RIGHE_IN_CACHE As Integer = 50
    ''' <summary>
    ''' Ring of the last lines shown on screen; index_buffer_push is the next slot to overwrite and,
    ''' once the ring is full, also the slot of the oldest line.
    ''' </summary>
    Private buffer_last_rows(NUMERO_DI_RIGHE_IN_CACHE - 1) As String
    Private index_buffer_push As Integer

    Public flag_pausa As Boolean

    Public Sub New(Optional ByVal boolEnableLog As Boolean = True, Optional ByVal MaxNumGiorniLog As Integer = NUM_GIORNI_DA_TENERE_DEFAULT, Optional ByVal NomeCartella As String = "LOG", Optional ByVal fname As String = "")
        EnableLog = boolEnableLog
        EnableDebugLevelMsg = False
        NumGiorniDaTenere = MaxNumGiorniLog
        flag_metti_dataora = True
        flag_pausa = False

        PathDir = My.Application.Info.DirectoryPath & "\" & NomeCartella

        If IsEmpty(fname) Then
            ' The date is fixed when the object is built, so one instance keeps writing to the
            ' file of its creation day.
            filenameconpath = PathDir & "\Log_" & String.Format("{0:yyyyMMdd}", DateTime.Now) & ".txt"
        Else
            filenameconpath = PathDir & "\" & fname
            If IsEmpty(Path.GetExtension(filenameconpath)) Then filenameconpath &= ".txt"
        End If

        Directory.CreateDirectory(PathDir)
    End Sub

    Public Function GetFileName() As String
        Return filenameconpath
    End Function


    Public Sub Msg(ByVal sLable As String, ByVal sMsg As String)
        Write(sLable, sMsg, enumLogLevel.STANDARD)
    End Sub

    Public Sub Msg(ByVal sMsg As String, Optional ByVal flag_metti_data_e_ora As Boolean = True)
        ' Overrides the timestamp setting for this one line and restores it afterwards.
        Dim bak As Boolean = flag_metti_dataora
        flag_metti_dataora = flag_metti_data_e_ora
        Write("", sMsg, enumLogLevel.STANDARD)
        flag_metti_dataora = bak
    End Sub


    Public Sub Err(ByVal sMsg As String)
        ' Set before the enable checks in Write, so the last error text is kept even while logging
        ' is off.
        LastLogErrMsg = "ERROR: " & sMsg
        Write("ERROR", sMsg, enumLogLevel.STANDARD)
    End Sub

    Public Sub Ex(ByVal sLable As String, ByVal ex As System.Exception)
        Err(sLable & ": " & ex.ToString)
    End Sub

    Public Sub Dbg(ByVal sLable As String, ByVal sMsg As String)
        Write(sLable, sMsg, enumLogLevel.DEBUG)
    End Sub

    Public Sub Dbg(ByVal sMsg As String)
        Write("", sMsg, enumLogLevel.DEBUG)
    End Sub

    Private Sub Write(ByVal sLable As String, ByVal sMsg As String, Optional ByVal LogLevel As enumLogLevel = enumLogLevel.STANDARD)
        Dim t As DateTime = DateTime.Now
        Dim fname As String = ""
        Dim wstr As String = ""
        Try
            ' Leaving here also skips the on-screen copy, so disabled or filtered messages never
            ' reach the text box.
            If Not EnableLog Then Exit Sub
            If LogLevel = enumLogLevel.DEBUG And Not EnableDebugLevelMsg Then Exit Sub

            fname = filenameconpath

            If flag_metti_dataora Then wstr = t.ToString("dd/MM/yyyy HH:mm:ss.fff") & "  "
            If LogLevel = enumLogLevel.DEBUG Then wstr &= "# "
            If sLable.Length > 0 Then wstr = wstr & sLable & ":  "
            wstr = wstr & sMsg

            Dim objFileStream As FileStream
            ' Old files are pruned only when the target file does not exist yet.
            If Not File.Exists(fname) Then
                Delete_Old_Files()
                'Create the file
                objFileStream = File.Create(fname)
            Else
                'Open File for write
                objFileStream = File.Open(fname, FileMode.Append, FileAccess.Write, FileShare.ReadWrite)
            End If

            If File.Exists(fname) Then
                filenameconpath = fname

                Dim sw As New StreamWriter(objFileStream)
                sw.AutoFlush = True
                sw.WriteLine(wstr)
                sw.Close()
            End If
        Catch ex As Exception
            'Nessun azione, non blocco tutto se non posso scrivere su LOG
        End Try

        ' While paused, lines are neither shown nor pushed into the ring, so a rebuild after
        ' resuming lacks them.
        If TextBoxLog Is Nothing Or flag_pausa Then Exit Sub
        Try

            buffer_last_rows(index_buffer_push) = wstr
            index_buffer_push = (index_buffer_push + 1) Mod NUMERO_DI_RIGHE_IN_CACHE
            If TextBoxLog.TextLength > 15000 Then
                TextBoxLog.Text = ""
                Dim stol As String = ""
                For i As Integer = 0 To NUMERO_DI_RIGHE_IN_CACHE - 1
                    Dim index As Integer = (index_buffer_push + i) Mod NUMERO_DI_RIGHE_IN_CACHE
                    If Not IsEmpty(buffer_last_rows(index)) Then
                        If i > 0 Then stol = stol & vbCrLf
                        stol = stol & buffer_last_rows(index)
                    End If
                Next
                TextBoxLog.Text = stol
            Else
                TextBoxLog.Text = TextBoxLog.Text & vbCrLf & wstr
            End If
            ' Moves the caret to the end and scrolls there so the newest line stays visible.
            TextBoxLog.Select(TextBoxLog.Text.Length, TextBoxLog.Text.Length)
            TextBoxLog.ScrollToCaret()

        Catch ex As Exception
            ' Any failure on the box falls back to showing only the current line.
            TextBoxLog.Text = wstr
        End Try

    End Sub

    Private Enum enumLogLevel
        STANDARD = 0
        DEBUG = 1
    End Enum

    Private Sub Delete_Old_Files()
        Try

            If NumGiorniDaTenere < 0 Then Exit Sub
            ' Cutoff instant: with 90 days, files created more than 90 days before now are
            ' deleted.
            Dim dtaldilà As Date = DateTime.Now.AddDays(-NumGiorniDaTenere)
            Dim file_log As String
            Dim d As DateTime
            Dim num_del As Integer = 0
            ' The pattern matches the "Log_" files whether or not the file system ignores case.
            ' Age is judged by creation time.
            For Each file_log In System.IO.Directory.GetFiles(PathDir, "Log*txt")
                d = File.GetCreationTime(file_log)
                If d < dtaldilà Then
                    File.Delete(file_log)
                    num_del += 1
                End If
            Next

            ' Reported at debug level, so the count shows only when EnableDebugLevelMsg is set.
            If num_del > 0 Then Dbg("Delete_Old_Files", num_del.ToString)

        Catch ex As Exception
            ' Pruning failures are kept in LastLogErrMsg and never stop the write that triggered
            ' them.
            LastLogErrMsg = "ERROR: Delete_Old_Files: " & ex.ToString
        End Try
    End Sub


    Public Sub StartLogVideo()
        flag_pausa = False
    End Sub

    Public Sub PausaLogVideo()
        flag_pausa = True
    End Sub
End Class
