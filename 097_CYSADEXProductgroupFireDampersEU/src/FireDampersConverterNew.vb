' Converts stored fire-damper project items of the FK-EU family into current product data. The
' base class drives the conversion. The overrides here pick the original and target series through
' the registered helpers in list order, create default product data for the target serie, and copy
' the old item's values into it. ConvertProjectItem then records an order-code-changed or
' conversion-not-possible event and writes the resulting order code back through its ByRef
' argument.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Projects
Imports System.Xml.Linq
Imports System.Collections.Generic
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Converter.ProjectConverter
Imports CYSADEX.Core.Services
Imports CYSADEX.Data.DataAccess.Interfaces

Public Class FireDampersConverterNew
    Inherits ConverterBase

    Public Marketareas As String
    ''' <summary>
    ''' This is set to whichever helper matched in the latest GetOrigSerie or GetTargetSerieId call.
    ''' If no helper matches, it keeps its previous value.
    ''' </summary>
    Protected CurrentConverterHelper As IConverterHelper

    Public Sub New()
        MyBase.New
            ' Subclasses may clear this list and register their own helper, as the air-transfer
            ' converter does.
            ConverterHelpers.Add(New FireDampersConverterHelperNew())
    End Sub

    Protected Overrides Sub ConvertProjectItem(item As Core.IItem, ByRef sourceOrdercode As String, sourceXmlDocument As XDocument, target As IProductData, souvenirBag As List(Of Core.Services.AbstractProjectItemConverter.ConversionEvent))
        Dim translator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim targetOrderCode As OrderCode = DirectCast(target.Code.GetOriginalOrderCode(Of IOrderCode)(), OrderCode)
        Dim targetVersion As String = String.Empty

        ' The flag reports whether the base class updated the target order code. It decides which
        ' kind of conversion event is recorded further down.
        Dim ocUpdated As Boolean = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrderCode, targetVersion)

        Dim positionInfoMessage As String = String.Empty
        ' Sub-items are created and the old values copied in before the event is built, so the
        ' final order code reflects the converted data.
        target.CreateOrUpdateProductSubItems(item)

        RetrieveDataObject(item, sourceXmlDocument, DirectCast(target, ProductData.ProductData))

        Dim convEvent As New ConversionEvent

        ' An event is recorded only when the order code actually changed and the conversion is not
        ' a multi-version run. If the code was updated, the event is OrderCodeChanged. If it was
        ' not updated but still differs, the event is ConversionNotPossible and is marked for
        ' confirmation. If the codes are equal, no event is recorded.
        If ocUpdated AndAlso Not MultipleVersionConversion AndAlso Not String.Equals(OrigOrderCode, targetOrderCode.CurrentPresentation) Then

            convEvent.eventType = ConversionEventType.OrderCodeChanged
            convEvent.id = item.Id
            convEvent.title = DirectCast(item, ProductItem).Title
            convEvent.originalOrdercode = OrigOrderCode
            convEvent.convertedOrdercode = targetOrderCode.CurrentPresentation
            convEvent.message = positionInfoMessage
            souvenirBag.Add(convEvent)

        ElseIf Not MultipleVersionConversion AndAlso Not String.Equals(OrigOrderCode, targetOrderCode.CurrentPresentation) Then

            convEvent.eventType = ConversionEventType.ConversionNotPossible
            convEvent.id = item.Id
            convEvent.title = DirectCast(item, ProductItem).Title
            convEvent.originalOrdercode = OrigOrderCode
            convEvent.convertedOrdercode = translator.Translate("conversion not possible, position will be removed")
            convEvent.message = "confirm"
            souvenirBag.Add(convEvent)

        End If

        ' This is written back through ByRef so the caller continues with the converted code.
        sourceOrdercode = targetOrderCode.CurrentPresentation
    End Sub

    ''' <summary>
    ''' Helpers are asked in list order and the first match wins. OrigSerie is used as a fallback
    ''' only when no helper matched and CurrentSerie is empty. Otherwise an empty result throws.
    ''' </summary>
    Protected Overrides Function GetOrigSerie(sourceOrdercode As String) As String
        Dim foundSerie = String.Empty
        Dim converterHelperOrigSerie As String = String.Empty
        For Each helper In ConverterHelpers
            If helper.TryGetOrigSerieBySerie(sourceOrdercode, converterHelperOrigSerie) Then
                foundSerie = converterHelperOrigSerie
                CurrentConverterHelper = helper
                Exit For
            End If
        Next

        If foundSerie = String.Empty AndAlso String.IsNullOrEmpty(CurrentSerie) Then
            foundSerie = OrigSerie
        End If

        If foundSerie = String.Empty Then
            Throw New Exception("get original serie failed")
        Else
            Return foundSerie
        End If
    End Function

    ''' <summary>
    ''' If no helper recognises the code, serieId is never assigned and 0 is returned.
    ''' </summary>
    Protected Overrides Function GetTargetSerieId(sourceOrdercode As String) As Integer
        Dim targetSerieName = String.Empty
        Dim serieId As Integer
        For Each helper In ConverterHelpers
            If helper.TryGetSerieNameBySerie(sourceOrdercode, targetSerieName) Then
                serieId = GetSerieIdBySerie(targetSerieName)
                CurrentConverterHelper = helper
                Exit For
            End If
        Next

        Return serieId
    End Function

    Protected Overrides Function GetOcVersion(sourceXmlDocument As XDocument) As String
        Dim ocVersion = MyBase.GetOcVersion(sourceXmlDocument)

        ' Documents without a version are treated as version 1.0.0.
        If String.IsNullOrEmpty(ocVersion) Then
            ocVersion = "1.0.0"
        End If

        Return ocVersion
    End Function

    ''' <summary>
    ''' The target serie id is resolved to its serie text, then to that serie's default order code.
    ''' The new product data is built from that default code and given the source item's id, so the
    ''' converted position keeps its identity.
    ''' </summary>
    Protected Overrides Function CreateProductData(sourceProductItem As Core.IProductItem, targetSerieId As Integer) As Positions.IProductData
        Dim ds = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.Services.UI.IDataService)()
        Dim defaultSerieOc = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISerieRepository)().GetByKey(targetSerieId)
        Dim defaultOrderCode = ds.GetDefaultOrderCodeBySerie(defaultSerieOc.SerieText, "FireDampersEU")
        Dim result = ds.GetDataBySerie(Of IProductData)(defaultOrderCode, "FireDampersEU")
        result.Id = sourceProductItem.Id
        Return result
    End Function

    ''' <summary>
    ''' Dispatches on the four FK-EU data types, all of which share AssignDamperData through
    ''' DampersEUData. Any other type throws before anything is saved. The filled object is then
    ''' handed to the project service for storing.
    ''' </summary>
    Private Sub RetrieveDataObject(item As Core.IItem, xmlDocument As XDocument, ByRef data As ProductData.ProductData)

        Dim dataHelper As DampersEUData

        If TypeOf data Is FkrsEuData Then

            dataHelper = DirectCast(data, FkrsEuData)
            DampersEUData.AssignDamperData(item, xmlDocument, dataHelper)

        ElseIf TypeOf data Is FkEuData Then

            dataHelper = DirectCast(data, FkEuData)
            DampersEUData.AssignDamperData(item, xmlDocument, dataHelper)

        ElseIf TypeOf data Is FkrEuData Then

            dataHelper = DirectCast(data, FkrEuData)
            DampersEUData.AssignDamperData(item, xmlDocument, dataHelper)

        ElseIf TypeOf data Is FksEuData Then

            dataHelper = DirectCast(data, FksEuData)
            DampersEUData.AssignDamperData(item, xmlDocument, dataHelper)

        Else
            Throw New Exception("Fire damper data retrieving failed")
        End If

        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService).UpdateData(dataHelper)

    End Sub

End Class
