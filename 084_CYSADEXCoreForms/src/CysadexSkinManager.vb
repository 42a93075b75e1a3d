' Holds a shared DevExpress skin and reads four named colors from its color table. CurrentSkin
' must be assigned before any function is called, or the lookup fails on Nothing.
Imports DevExpress.LookAndFeel
Imports DevExpress.Skins
Imports DevExpress.UserSkins
Imports System.Drawing

Public Module CysadexSkinManager
    Public CurrentSkin As Skin

    Function ControlColor() As Color
        Return CurrentSkin.Colors.Item("Control")
    End Function

    Function ControlTextColor() As Color
        Return CurrentSkin.Colors.Item("ControlText")
    End Function

    Function WindowColor() As Color
        Return CurrentSkin.Colors.Item("Window")
    End Function

    Function WindowTextColor() As Color
        Return CurrentSkin.Colors.Item("WindowText")
    End Function
End Module
