Imports SkiaSharp

''' <summary>
''' Defaults of the price settings: prices off, no myFENTARIO login and no price lists yet.
''' </summary>
Public Class SettingsPricesValues

    Public Shared ReadOnly Property DefaultShowPrices As Boolean = False
    Public Shared ReadOnly Property DefaultApplySurcharge As Boolean = False
    Public Shared ReadOnly Property DefaultApplyRebate As Boolean = False
    Public Shared ReadOnly Property DefaultFentarioNetUser As Byte() = Nothing
    Public Shared ReadOnly Property DefaultFentarioNetPassword As Byte() = Nothing
    Public Shared ReadOnly Property DefaultRecentPriceListId As Guid = Guid.Empty

    ''' <summary>
    ''' A new list on each call, so that settings objects never share one.
    ''' </summary>
    Public Shared ReadOnly Property DefaultPriceLists As List(Of IPriceList)
        Get
            Return New List(Of IPriceList)
        End Get
    End Property

End Class

''' <summary>
''' Defaults of the colours that mark new and saved ERP records.
''' </summary>
Public Class SettingsERPValues

    Public Shared ReadOnly Property DefaultNewColor As SKColor = SKColors.LightYellow
    Public Shared ReadOnly Property DefaultSavedColor As SKColor = SKColors.LightGreen

End Class

''' <summary>
''' Defaults of the shortcut hints: all hidden, as the shortcut settings controller sets them.
''' </summary>
Public Class SettingsShortCutsValues

    Public Shared ReadOnly Property DefaultDiplayAccessoryButtonShortcuts As Boolean = False
    Public Shared ReadOnly Property DefaultDiplayOCShortcuts As Boolean = False
    Public Shared ReadOnly Property DefaultDisplayPlanCalShortcuts As Boolean = False
    Public Shared ReadOnly Property DefaultDisplayPositionShortcuts As Boolean = False
    Public Shared ReadOnly Property DefaultDisplayUndoRedoShortcuts As Boolean = False

End Class
