Public Class frmUnBuildAssy
    Inherits System.Windows.Forms.Form
End Class
