' A small stand-in for Xceed.Wpf.AvalonDock, written for this program; covers only what the program calls.
' The theme classes the program's converter hands to DockingManager.Theme.
Option Strict On

Namespace Xceed.Wpf.AvalonDock.Themes

    ''' <summary>Common base of the themes; a DockingManager only stores the theme it is given.</summary>
    Public MustInherit Class Theme
    End Class

    ''' <summary>The Aero theme.</summary>
    Public Class AeroTheme
        Inherits Theme
    End Class

    ''' <summary>The VS2010 theme.</summary>
    Public Class VS2010Theme
        Inherits Theme
    End Class

    ''' <summary>The Metro theme.</summary>
    Public Class MetroTheme
        Inherits Theme
    End Class

    ''' <summary>The generic theme.</summary>
    Public Class GenericTheme
        Inherits Theme
    End Class

End Namespace
