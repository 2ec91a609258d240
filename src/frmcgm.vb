' A placeholder: the plainest Form, the type of Form1.showform, which nothing opens.
Public Class frmcgm
    Inherits System.Windows.Forms.Form

End Class
