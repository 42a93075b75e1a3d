Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  A strongly typed resource class for the images of the lab-control product group.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class LabControl

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("CYSADEX.Productgroup.LabControl.LabControl", GetType(LabControl).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property VFC() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("VFC", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Class
End Namespace
