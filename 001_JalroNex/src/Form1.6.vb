Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports JalroNex.Form1
Imports System.Text.Encoding
Imports System.Text.RegularExpressions.Regex
Imports System.Security.Cryptography
Imports RTBExVB

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

End Class
