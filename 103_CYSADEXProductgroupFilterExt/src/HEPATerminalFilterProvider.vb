' Creates HEPA terminal filter modules and their default product data for the plug-in framework.
' Both GetModul methods build a new HEPATerminalFilterModule. One initializes it from existing
' data and the other from an order code.
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CYSADEX.Productgroup.Services

Public Class HEPATerminalFilterProvider
    Inherits AbstractModuleProvider

    Public Sub New()
        MyBase.New()
        ' Left empty here so that CreateProductData can take the name from the first order code it
        ' receives.
        Me.PlugInName = ""
    End Sub

    ''' <summary>
    ''' Creates a product module filled with the specified data
    ''' </summary>
    ''' <returns>The module</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetModulByData(data As CYSADEX.Core.Model.Positions.IProductData) As CYSADEX.Core.Services.UI.ICysadexModule

        Dim ductInstallationModule As New HEPATerminalFilterModule()
        ductInstallationModule.Initialize(data)
        Return ductInstallationModule
    End Function

    Public Overrides Function GetModulByOrderCode(orderCode As ICode) As ICysadexModule

        Dim hepaterminalFilterModule As New HEPATerminalFilterModule()
        hepaterminalFilterModule.Initialize(orderCode)
        Return hepaterminalFilterModule
    End Function

    Protected Overrides Function CreateProductData(ByVal orderCode As ICode) As CYSADEX.Core.Model.Positions.IProductData

        ' Only the first call fills PlugInName, because afterwards the field is no longer empty.
        ' Later order codes with a different Serie still get the stored name.
        If String.IsNullOrEmpty(PlugInName) Then _
            PlugInName = orderCode.Serie

        Dim ductInstallationData As CYSADEX.Productgroup.FilterExt.Data.HEPATerminalFilterData = New CYSADEX.Productgroup.FilterExt.Data.HEPATerminalFilterData(orderCode, PlugInName)

        ductInstallationData.AirVolumeflow = 550

        Return ductInstallationData

    End Function

    
End Class
