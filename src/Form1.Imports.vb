Imports ICSharpCode.SharpZipLib.Zip
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports System.IO.File

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

End Class
