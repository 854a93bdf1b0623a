''' <summary>
''' Declares the frmStatus form with no code of its own.
''' </summary>
Public Class frmStatus

End Class
