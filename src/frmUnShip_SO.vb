Public Class frmUnShip_SO
    Inherits System.Windows.Forms.Form
End Class
