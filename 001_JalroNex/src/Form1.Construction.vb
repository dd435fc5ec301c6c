' Builds the form by running designer setup and then InitializeSetUp, frees designer components on
' disposal, and holds string and array fields shared across the partial class.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
        InitializeSetUp()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are disposed only when disposing is true; the base Dispose runs in every
        ' case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    REM *** GLOBAL VARS ***

    Friend sDlg1 As String = ""
    Friend sD1 As String = ""
    Dim sD2 As String = ""

    ''' <summary>
    ''' These start as empty arrays, not Nothing, so Length is zero until code fills them.
    ''' </summary>
    Friend ch() As ColumnHeader = {}
    Dim ch2() As Single = {}
    Dim mas() As String = {}

End Class
