Public Class frmcgm
    Inherits System.Windows.Forms.Form

End Class
