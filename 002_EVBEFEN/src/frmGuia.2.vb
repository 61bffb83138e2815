Partial Public Class frmGuia
    Inherits System.Windows.Forms.Form

End Class
