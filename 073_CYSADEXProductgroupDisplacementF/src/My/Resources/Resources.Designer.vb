Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The project's resources: the product group's thumbnail.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("CYSADEX.Productgroup.DisplacementFlowDiffuser.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property QLD16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("QLD16"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
