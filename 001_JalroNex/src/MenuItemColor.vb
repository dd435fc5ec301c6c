''' <summary>
''' A cell of TBB24's colour drop-down. Form1 measures and draws it and reads its Color.
''' </summary>
Public Class MenuItemColor
    Inherits MenuItem

    Public Property Color As Color
End Class
