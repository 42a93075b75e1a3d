' Creates filter media modules and their product data from order codes. CreateProductData picks
' the FilterMediaData subtype by series and names the data after that series. It then refreshes
' values that depend on referenced filters and sets the air volume flow to Vmax, so new data
' starts at the maximum flow.
Imports System
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Caching

Public Class FilterMediaProvider
    Inherits AbstractModuleProvider

    Sub New()
        ' The name starts empty so that the first CreateProductData call replaces it with a
        ' series.
        Me.PlugInName = ""
    End Sub

    ''' <inheritdoc />
    Public Overrides Function GetModulByData(data As IProductData) As ICysadexModule
        Dim [module] As New FilterMediaModule()
        ' One module is built per request, from existing data here and from an order code in the
        ' method below.
        [module].Initialize(data)
        Return [module]
    End Function

    ''' <inheritdoc />
    Public Overrides Function GetModulByOrderCode(orderCode As ICode) As ICysadexModule
        Dim [module] As New FilterMediaModule()
        [module].Initialize(orderCode)
        Return [module]
    End Function

    ''' <inheritdoc />
    Public Overrides Function GetDataByOrderCode(code As ICode) As IProductData
        Return CreateProductData(code)
    End Function

    ''' <inheritdoc />
    Protected Overrides Function CreateProductData(orderCode As ICode) As IProductData

        ' The name follows the series of each order code, so data for another series gets its
        ' own series' name.
        If String.IsNullOrEmpty(Me.PlugInName) OrElse Me.PlugInName <> orderCode.Serie Then
            Me.PlugInName = orderCode.Serie
        End If

        Dim fData As FilterMediaData
        ' ACFI, ACFC and ACF share one data type; any series not listed gets the base
        ' FilterMediaData.
        Select Case orderCode.Serie
            Case "ACFI", "ACFC", "ACF"
                fData = New ACFFilterMediaData(orderCode, Me.PlugInName)
            Case "PFC"
                fData = New PFCFilterMediaData(orderCode, Me.PlugInName)
            Case "MFPCR"
                fData = New MFPCRFilterMediaData(orderCode, Me.PlugInName)
            Case Else
                fData = New FilterMediaData(orderCode, Me.PlugInName)
        End Select

        'refresh 
        Dim refresherReferenceFilters As New FilterRefresher()
        refresherReferenceFilters.RefreshData(fData)

        ' This is set after the refresh, which supplies Vmax, so the starting flow uses the
        ' refreshed maximum.
        fData.AirVolumeflow = fData.Vmax
        Return fData
    End Function

End Class
