' Declares the FormProgram form class, with no members defined in this file.
Imports System.Windows.Forms

Public Class FormProgram

End Class
