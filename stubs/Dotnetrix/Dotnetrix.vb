' Stand-in for the Dotnetrix controls library, which cannot be had here: the tab control and tab
' page the main window builds, over Windows Forms' own TabControl and TabPage.
Namespace Dotnetrix.Controls

    Public Class TabControlEX
        Inherits System.Windows.Forms.TabControl
    End Class

    Public Class TabPageEX
        Inherits System.Windows.Forms.TabPage
    End Class

End Namespace
