' Creates HEPA filter modules and the product data behind them from an order code.
' CreateProductData picks the data class by series and refreshes it through FilterRefresher. It
' then resets the arrangement, distances and supply-air temperature difference to their defaults
' and caps the air volume flow by the largest volume flow among the matching media rows.
' HEPAFilterProviderCache wraps GetDataBySerie with a cache keyed by series, and its ResetData
' removes that entry.
Imports System.Collections.Generic
Imports System.Linq
Imports CommonServiceLocator
Imports System.Windows.Forms
Imports CYSADEX.Core.Caching
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.Services
Imports CYSADEX.Productgroup.FilterExt.Data

''' <summary>
''' Provider for creating the module.
''' </summary>
Public Class HEPAFilterProvider
    Inherits AbstractModuleProvider

    Public Sub New()
        ' An empty name lets the first CreateProductData call set it to that order code's series.
        ' Later calls with a different series replace it.
        Me.PlugInName = ""
    End Sub

    Public Overrides Function GetModulByData(ByVal data As IProductData) As ICysadexModule
        Dim cysadexModule = New HEPAFilterModule()
        cysadexModule.Initialize(data)

        Return cysadexModule
    End Function

    Public Overrides Function GetModulByOrderCode(ByVal orderCode As ICode) As ICysadexModule
        Dim cysadexModule = New HEPAFilterModule()
        cysadexModule.Initialize(orderCode)

        Return cysadexModule
    End Function

    ''' <summary>
    ''' Creates the product data for the given ordercode.
    ''' </summary>
    ''' <param name="orderCode">The ordercode.</param>
    ''' <returns>The <see cref="IProductData" />.</returns>
    Protected Overrides Function CreateProductData(ByVal orderCode As ICode) As IProductData

        ' The condition holds whenever the name differs from the series, so after this step
        ' PlugInName always equals orderCode.Serie before it is passed to the data constructor.
        If String.IsNullOrEmpty(Me.PlugInName) OrElse Me.PlugInName <> orderCode.Serie Then
            Me.PlugInName = orderCode.Serie
        End If

        Dim data As HEPAFilterData

        Select Case orderCode.Serie
            Case "TFP"
                data = New TFPHEPAFilterData(orderCode, Me.PlugInName)

            Case "TFC"
                data = New TFCHEPAFilterData(orderCode, Me.PlugInName)
                ' TFC data gets a lower flow limit of 60, which the later clamp enforces.
                data.AirVolumeflow.MinValue = 60
            Case Else
                data = New HEPAFilterData(orderCode, Me.PlugInName)
        End Select

        Dim userRefresh = New FilterRefresher()
        userRefresh.RefreshData(data)

        ' These values are set after the refresh, so the refresh cannot override them.
        data.SingleRowArrangement = False
        data.DistanceA.Value = data.DistanceA.DefaultValue
        data.DistanceX.Value = data.DistanceX.DefaultValue
        data.DistanceB.Value = data.DistanceB.DefaultValue
        data.DistanceH1.Value = data.DistanceH1.DefaultValue
        data.TemperatureDifferenceSupplyAir.Value = data.TemperatureDifferenceSupplyAir.DefaultValue

        Dim mediaByCasing = Me.GetMediaByCasing(data)

        Dim maxVolumenstrom = 0.0

        ' With no matching media rows, for example for any series other than TFC, the maximum
        ' stays 0.
        If mediaByCasing.Count > 0 Then
            maxVolumenstrom = mediaByCasing.Max(Function(m) m.Volumenstrom)
        End If

        data.AirVolumeflow.MaxValue = Convert.ToDouble(maxVolumenstrom)
        ' Clamps the default into the range from MinValue to MaxValue, with MinValue winning when
        ' the two cross. For TFC with a maximum of 0 the value becomes 60; with a maximum of 500,
        ' a default of 300 and a minimum of 60 it stays 300.
        data.AirVolumeflow.Value = Math.Max(Math.Min(data.AirVolumeflow.MaxValue, data.AirVolumeflow.DefaultValue), data.AirVolumeflow.MinValue)

        Return data
    End Function

    ''' <summary>
    ''' Only TFC looks up media rows. It matches the series, the size from option 01 of part 02 and
    ''' the construction from option 03 of part 02 by presentation text, then keeps rows with
    ''' ClassNumber 11 or above. Every other series gets an empty sequence.
    ''' </summary>
    Private Function GetMediaByCasing(ByVal productData As HEPAFilterData) As IEnumerable(Of Filter_MediaByCasingLegacy)
        Dim medias As IEnumerable(Of Filter_MediaByCasingLegacy) = Nothing
        Dim oc As IOrderCode = productData.OrderCode

        Select Case oc.Serie
            Case "TFC"
                Dim caseMedia As New AndCondition(
                    New EqualCondition(Filter_MediaByCasingLegacy.Column.FilterSerie, oc.Serie),
                    New EqualCondition(Filter_MediaByCasingLegacy.Column.FilterSize, oc.GetPart("02").GetOption("01").CurrentPresentation),
                    New EqualCondition(Filter_MediaByCasingLegacy.Column.Construction, oc.GetPart("02").GetOption("03").CurrentPresentation)
                   )
                medias = ServiceLocator.Current.GetInstance(Of IFilter_MediaByCasingRepository)().Where(caseMedia).Where(Function(i) i.ClassNumber >= 11)
            Case Else
                medias = Enumerable.Empty(Of Filter_MediaByCasingLegacy)()
        End Select

        Return medias
    End Function

End Class

Public Class HEPAFilterProviderCache
    Inherits HEPAFilterProvider

    ''' <summary>
    ''' Gets the data for the given ordercode.
    ''' </summary>
    ''' <param name="orderCode">The ordercode.</param>
    ''' <returns>The <see cref="IProductData" />.</returns>
    Public Overrides Function GetDataBySerie(ByVal orderCode As ICode) As IProductData
        ' Without a cache manager named "cacheManager", both methods fall back to plain base
        ' behaviour.
        Dim cm As ICysadexCacheManager = CYSADEX.Core.Caching.CacheFactory.GetCacheManager("cacheManager")

        If cm Is Nothing Then
            Return MyBase.GetDataBySerie(orderCode)
        End If

        ' The key is the series alone, so all order codes of one series read the same cache entry
        ' until ResetData removes it.
        Dim key As String = orderCode.Serie

        Dim productData As IProductData = TryCast(cm.GetData(key), IProductData)

        If productData IsNot Nothing Then
            Return productData
        End If

        ' Only a cache miss reaches the base lookup, and its result is then stored under the
        ' series key for later calls.
        productData = MyBase.GetDataBySerie(orderCode)
        cm.Add(key, productData)

        Return productData
    End Function

    Public Overrides Sub ResetData(ByVal orderCode As ICode)
        Dim cm As ICysadexCacheManager = CYSADEX.Core.Caching.CacheFactory.GetCacheManager("cacheManager")

        If cm Is Nothing Then
            Return
        End If

        Dim key As String = orderCode.Serie

        cm.Remove(key)
    End Sub

End Class
