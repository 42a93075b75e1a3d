Namespace My.Resources

    '''<summary>
    '''  The project's resources: the zoom button's image (a blank placeholder).
    '''</summary>
    Friend Class Resources

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("CYSADEX.Productgroup.AirDiffuser.Wizards.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property ZoomHS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ZoomHS"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
