Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("CYSADEX.Productgroup.AirDiffuserExt.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ADExt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ADExt", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ausblasstellung_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ausblasstellung_1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ausblasstellung_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ausblasstellung_2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ausblasstellung_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ausblasstellung_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ausblasstellung_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ausblasstellung_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ausblasstellung_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ausblasstellung_5", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ausblasstellung_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ausblasstellung_6", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ausblasstellung_7a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ausblasstellung_7a", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ausblasstellung_7b() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ausblasstellung_7b", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ausblasstellung_8a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ausblasstellung_8a", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ausblasstellung_8b() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ausblasstellung_8b", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot;?&gt;
        '''&lt;Items&gt;
        '''  &lt;Item id=&quot;0&quot;&gt;
        '''    &lt;Name&gt;Berechnung&lt;/Name&gt;
        '''    &lt;Items&gt;
        '''      &lt;Item id=&quot;1&quot;&gt;
        '''        &lt;Name&gt;Berechnung&lt;/Name&gt;
        '''        &lt;FormName&gt;ModulesRootView&lt;/FormName&gt;
        '''        &lt;Image&gt;Icons.Function_group_16x16.png&lt;/Image&gt;
        '''      &lt;/Item&gt;
        '''      &lt;Item id=&quot;1&quot;&gt;
        '''        &lt;Name&gt;Protokoll&lt;/Name&gt;
        '''        &lt;FormName&gt;ProtocolView&lt;/FormName&gt;
        '''        
        '''      &lt;/Item&gt;
        '''    &lt;/Items&gt;
        '''  &lt;/Item&gt;
        '''&lt;/Items&gt;.
        '''</summary>
        Friend ReadOnly Property SubTreeAirDiffuserExt() As String
            Get
                Return ResourceManager.GetString("SubTreeAirDiffuserExt", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
