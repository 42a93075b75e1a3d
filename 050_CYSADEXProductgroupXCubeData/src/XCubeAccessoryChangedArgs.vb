Imports CYSADEX.Core.UI

''' <summary>
''' Names the accessory group whose selection changed on an X-CUBE unit.
''' </summary>
Public Class XCubeAccessoryChangedArgs
    Inherits EventArgs

    Public Sub New(accessory As AccessoryGroupBase)
        Me.Accessory = accessory
    End Sub

    Public ReadOnly Property Accessory As AccessoryGroupBase
End Class
