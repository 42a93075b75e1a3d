' Converts stored smoke-extraction damper project items to current EK-EU product data. Series
' lookup and event recording follow the same pattern as FireDampersConverterNew. Product data,
' however, is always created from the EK-EU default order code, whatever serie id was found.
' RetrieveDataObject copies each value by name from the source XML into an EkEuData object and
' then hands it to the project service.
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
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataAccess.Interfaces

Public Class SmokeExtrDampersConverter
    Inherits ConverterBase

    Public Marketareas As String
    Private CurrentConverterHelper As IConverterHelper

    Public Sub New()
        MyBase.New
        ' Only this single helper is registered, so the series lookups depend entirely on it.
        ConverterHelpers.Add(New SmokeExtrDampersConverterHelper())

    End Sub

    Protected Overrides Sub ConvertProjectItem(item As Core.IItem, ByRef sourceOrdercode As String, sourceXmlDocument As XDocument, target As IProductData, souvenirBag As List(Of Core.Services.AbstractProjectItemConverter.ConversionEvent))
        Dim translator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim targetOrderCode As Core.Model.OC.OrderCode = DirectCast(target.Code.GetOriginalOrderCode(Of IOrderCode)(), Core.Model.OC.OrderCode)
        Dim targetVersion As String = String.Empty
        ' The update flag and the final presentation decide between the OrderCodeChanged and
        ' ConversionNotPossible events below.
        Dim ocUpdated As Boolean = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrderCode, targetVersion)
        Dim positionInfoMessage As String = String.Empty
        target.CreateOrUpdateProductSubItems(item)

        RetrieveDataObject(item, sourceXmlDocument, DirectCast(target, ProductData.ProductData))

        Dim convEvent As New ConversionEvent

        ' An event is recorded only when the order code changed outside a multi-version run. An
        ' updated code gives OrderCodeChanged. A code that was not updated but still differs gives
        ' ConversionNotPossible, which asks for confirmation.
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

        ' Returned through ByRef so the caller continues with the converted code.
        sourceOrdercode = targetOrderCode.CurrentPresentation
    End Sub

    Protected Overrides Function GetOrigSerie(sourceOrdercode As String) As String
        Dim foundSerie As String = String.Empty
        Dim converterHelperOrigSerie As String = String.Empty
        For Each helper In ConverterHelpers
            If helper.TryGetOrigSerieBySerie(sourceOrdercode, converterHelperOrigSerie) Then
                foundSerie = converterHelperOrigSerie
                CurrentConverterHelper = helper
                Exit For
            End If
        Next

        ' OrigSerie is the fallback only when no helper matched and CurrentSerie is empty.
        If foundSerie = String.Empty AndAlso String.IsNullOrEmpty(CurrentSerie) Then
            foundSerie = OrigSerie
        End If

        If foundSerie = String.Empty Then
            ' Unlike the fire-damper converter, this throws without a message.
            Throw New NotSupportedException()
        Else
            Return foundSerie
        End If
    End Function

    ''' <summary>
    ''' If no helper matches, serieId keeps its default value, so 0 is returned.
    ''' </summary>
    Protected Overrides Function GetTargetSerieId(sourceOrdercode As String) As Integer
        Dim targetSerieName As String = String.Empty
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

        ' A missing version falls back to 1.0.0.
        If String.IsNullOrEmpty(ocVersion) Then
            ocVersion = "1.0.0"
        End If

        Return ocVersion
    End Function

    Protected Overrides Function CreateProductData(sourceProductItem As Core.IProductItem, targetSerieId As Integer) As Positions.IProductData
        Dim ds = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.Services.UI.IDataService)()
        ' The serie is fixed to "EK-EU" here, so targetSerieId does not affect which default order
        ' code is used.
        Dim defaultOrderCode = ds.GetDefaultOrderCodeBySerie("EK-EU", "FireDampersEU")
        Dim result = ds.GetDataBySerie(Of IProductData)(defaultOrderCode, "FireDampersEU")
        ' The source item's id is copied so the converted position replaces the same item.
        result.Id = sourceProductItem.Id
        Return result

    End Function

    Private Sub RetrieveDataObject(item As Core.IItem, xmlDocument As XDocument, ByRef data As ProductData.ProductData)

        ' DirectCast throws InvalidCastException if CreateProductData produced any type other than
        ' EkEuData.
        Dim dataHelper As EkEuData = DirectCast(data, EkEuData)

        With dataHelper
            ' CInt rounds a Double to the nearest integer, sending halves to the even neighbour.
            ' So 2.5 becomes 2 and 3.5 becomes 4.
            .Quantity = CInt(Me.GetDoubleValue(xmlDocument, "_Quantity"))
            .SpezialModificationFlag = CInt(Me.GetDoubleValue(xmlDocument, "_SpezialModificationFlag"))
            .SpezialOrderCode = Me.GetStringValue(xmlDocument, "_SpezialOrderCode")
            .SpezialPriceGroup = Me.GetStringValue(xmlDocument, "_SpezialPriceGroup")
            .SpezialPriceValue = Me.GetDoubleValue(xmlDocument, "_SpezialPriceValue")

            ' The volume flow, its minimum and its maximum are all read under "_Volumeflow", each
            ' with its own second key.
            .VolumeflowEU = Me.GetDoubleValue(xmlDocument, "_Volumeflow", "_Value")
            .VolumeflowMin = Me.GetDoubleValue(xmlDocument, "_Volumeflow", "_MinValue")
            .VolumeflowMax = Me.GetDoubleValue(xmlDocument, "_Volumeflow", "_MaxValue")
            .Title = Me.GetStringValue(xmlDocument, "_title")
            ' Enum.Parse is case-sensitive here. It throws if the stored text is empty or names no
            ' EFireDamperCalculationMode member, which aborts the conversion of this item.
            .CalculationMode = CType(System.Enum.Parse(GetType(EFireDamperCalculationMode), Me.GetStringValue(xmlDocument, "_CalculationMode")), EFireDamperCalculationMode)
            .PressureDropResult = Me.GetDoubleValue(xmlDocument, "_pressureDropResult")
            .PressureDropMin = Me.GetDoubleValue(xmlDocument, "_pressureDropMin")
            .PressureDropMax = Me.GetDoubleValue(xmlDocument, "_pressureDropMax")
            .SoundPowerLevelResult = Me.GetDoubleValue(xmlDocument, "_soundPowerLevelResult")
            .SoundPowerMin = Me.GetDoubleValue(xmlDocument, "_soundPowerMin")
            .SoundPowerMax = Me.GetDoubleValue(xmlDocument, "_soundPowerMax")
            .UpstreamVelocity = Me.GetDoubleValue(xmlDocument, "_upstreamVelocity")
            .UpstreamVelocityMin = Me.GetDoubleValue(xmlDocument, "_upstreamVelocityMin")
            .UpstreamVelocityMax = Me.GetDoubleValue(xmlDocument, "_upstreamVelocityMax")
            .WeightResult = Me.GetDoubleValue(xmlDocument, "_weightResult")
            .GeneratedNoise = Me.GetDoubleValue(xmlDocument, "_genNoise")
            .GeneratedOctave = Me.GetDoubleArray(xmlDocument, "_genOctave")
            ' The source item's id is set last, so the saved record matches the position being
            ' converted.
            .Id = item.Id

        End With

        ' The record is saved only after every field has been read. A parse or cast failure above
        ' therefore leaves nothing half-written through this call.
        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService).UpdateData(dataHelper)

    End Sub

End Class
