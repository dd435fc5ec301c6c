Option Strict Off
Option Explicit On
Imports RTBExVB.RichTextBoxEx
Partial Public Class Form1
	Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
	

#End Region

End Class
