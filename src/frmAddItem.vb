Public Class frmAddItem
    Inherits System.Windows.Forms.Form
    Public add_Nsid, add_Name, add_Desc, add_Qty As String
End Class
