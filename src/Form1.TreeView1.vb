' Declares the form's TreeView field; WithEvents lets methods bind its events through Handles
' clauses.
Option Strict Off
Option Explicit On 
Imports System.Windows.Forms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    Public WithEvents TreeView1 As System.Windows.Forms.TreeView

#End Region
End Class
