Public Class frmBuildAssy
    Inherits System.Windows.Forms.Form
End Class
