Option Explicit On

Public Class CcTalkException : Inherits Exception
    ''' <summary>Retrieves the exception error code.</summary>
    ''' <returns>Returns the decimal value of the current error code.</returns>
    Public Property Code As CcTalkError

    ''' <summary>
    ''' The message stays the default one, so only Code identifies the failure.
    ''' </summary>
    Public Sub New(code As CcTalkError)
        Me.Code = code
    End Sub


    Public Sub New(code As CcTalkError, ex As Exception)
        ' ex must not be Nothing, since its Message is read.
        MyBase.New(ex.Message, ex)
        Me.Code = code
    End Sub
End Class
