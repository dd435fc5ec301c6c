#Region "Imports"
Imports System.IO.IsolatedStorage
Imports System.IO.Path
Imports System.Media
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.ComponentModel
Imports LVEd1
Imports LVEd3
Imports System.Runtime.InteropServices.Marshal
Imports RTBExVB
Imports JalroNex.Form1
Imports System.Text.Encoding
Imports System.Text.RegularExpressions.Regex

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

#End Region

End Class
