' Declares the form's shared state (a CGettoniera, a CMyCrono, the write mode and two bonus
' flags), builds the designer controls in the constructor and releases them in Dispose.
Option Strict On
Option Explicit On
Option Infer Off

Partial Public Class FormGettoMod
    Inherits System.Windows.Forms.Form

    Private objGetto As New CGettoniera(Nothing)
    Private objCronoRefresh As New CMyCrono
    Private modalitaScrittura As ModalitaScrittura = ModalitaScrittura.Annulla
    Private flagAbilitaValueChangedRigaBonus As Boolean = False
    Private flagBonusOk As Boolean = False

    ''' <summary>
    ''' Each of these three parallel arrays has upper bound 10, so it holds 11 slots, indices 0
    ''' through 10.
    ''' </summary>
    Private objBonusImporto(10) As NumericUpDown
    Private objBonusCrediti(10) As NumericUpDown
    Private objBonusEnable(10) As CheckBox

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If (disposing) Then
                ' Skips disposal when components was never created.
                If (Not (components) Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            ' Inside Finally, the base form is disposed even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
