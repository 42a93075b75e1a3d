Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.Services
Imports CYSADEX.Productgroup.FilterExt.Data

''' <summary>
''' Jede Anlage braucht ein IPlugIn und ein IPlugInProvider Modul
''' </summary>
Public Class DuctInstallationProvider : Inherits AbstractModuleProvider

    ''' <summary>
    ''' PlugInName starts empty so the first CreateProductData call fills it from that order
    ''' code's series.
    ''' </summary>
    Public Sub New()
        PlugInName = ""
    End Sub

    Public Overrides Function GetModulByData(data As IProductData) As ICysadexModule
        Dim resultModul As New DuctInstallationModule()
        resultModul.Initialize(DirectCast(data, IProductData))
        Return resultModul

    End Function

    Public Overrides Function GetModulByOrderCode(orderCode As ICode) As ICysadexModule
        Dim resultModul As New DuctInstallationModule()
        resultModul.Initialize(DirectCast(orderCode, ICode))
        Return resultModul
    End Function

    Protected Overrides Function CreateProductData(orderCode As ICode) As IProductData
        ' The name follows the series of each order code, so data for another series gets its
        ' own series' name.
        If String.IsNullOrEmpty(PlugInName) OrElse PlugInName <> orderCode.Serie Then
            PlugInName = orderCode.Serie
        End If

        Dim ductInstallationData As DuctInstallationData

        Select Case orderCode.Serie
            Case "SIF"
                ductInstallationData = New SIFDuctInstallationData(orderCode, PlugInName)
            ' KSF, KSFS and KSFSSP share the KSF data class. UCA, DCA and unknown series
            ' fall back to the base DuctInstallationData.
            Case "KSF", "KSFS", "KSFSSP"
                ductInstallationData = New KSFDuctInstallationData(orderCode, PlugInName)
            Case Else
                ductInstallationData = New DuctInstallationData(orderCode, PlugInName)
        End Select

        'Refresh nötig, da filterAllowed() in filterParameter.aspx (businessdll) über this-reference nur FilterExtData auswertet...
        Dim filterRefresher = New FilterRefresher()
        filterRefresher.RefreshData(ductInstallationData)

        Return DirectCast(ductInstallationData, IProductData)

    End Function

End Class
