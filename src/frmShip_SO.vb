Public Class frmShip_SO
    Inherits System.Windows.Forms.Form
    Public soIDs As New List(Of String)
End Class
