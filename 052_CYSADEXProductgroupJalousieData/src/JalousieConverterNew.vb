' Converts stored louvre project items to current order codes. The helper registered in the
' constructor maps a source code to its original and target series. ConvertProjectItem updates the
' target order code, copies the item's XML data into the new JalousieData and saves it. When the
' code changed, it records a Modified or Removed event, and it returns the new presentation
' through the ByRef source code.
Imports CYSADEX.Core
Imports CYSADEX.Core.Converter.ProjectConverter
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Core.Services.UI
Imports CommonServiceLocator

Public Class JalousieConverterNew
    Inherits ConverterBase

    Public Marketareas As String

    ''' <summary>
    ''' Set by GetOrigSerie and GetTargetSerieId to the helper that matched; it keeps the earlier
    ''' helper when nothing matches.
    ''' </summary>
    Protected CurrentConverterHelper As IConverterHelper

    Sub New()
        ConverterHelpers.Add(New JalousieConverterHelperNew())
    End Sub

    Protected Overrides Sub ConvertProjectItem(ByVal item As CYSADEX.Core.IItem, ByRef sourceOrdercode As String, ByVal sourceXmlDocument As System.Xml.Linq.XDocument, ByVal target As CYSADEX.Core.Model.Positions.IProductData, ByVal souvenirBag As System.Collections.Generic.List(Of CYSADEX.Core.Services.AbstractProjectItemConverter.ConversionEvent))

        Dim translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim targetOrdercode As IOrderCode = target.Code.GetOriginalOrderCode(Of IOrderCode)
        Dim formatString As String = String.Empty
        ' The Boolean result of UpdateTargetOrdercode decides below whether a Modified or a
        ' Removed event is recorded.
        Dim withFormatString = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrdercode, formatString)
        Dim message As String = String.Empty

        target.CreateOrUpdateProductSubItems(item)

        ' DirectCast throws InvalidCastException here if the target is not a JalousieData, before
        ' RetrieveDataObject makes its own check.
        RetrieveDataObject(item, sourceXmlDocument, DirectCast(target, JalousieData))

        Dim evt As New ConversionEvent

        ' No event is recorded during a multiple-version conversion or when the new presentation
        ' equals OrigOrderCode. Otherwise a True flag records Modified with both codes and the
        ' still-empty message, and a False flag records Removed with a translated notice and the
        ' message "confirm".
        If withFormatString AndAlso Not MultipleVersionConversion AndAlso Not String.Equals(OrigOrderCode, targetOrdercode.CurrentPresentation) Then
            evt.eventType = ConversionEventType.Modified
            evt.id = item.Id
            evt.title = DirectCast(item, CYSADEX.Core.Model.Projects.ProductItem).Title
            evt.originalOrdercode = OrigOrderCode
            evt.convertedOrdercode = targetOrdercode.CurrentPresentation
            evt.message = message

            souvenirBag.Add(evt)
        ElseIf Not MultipleVersionConversion AndAlso Not String.Equals(OrigOrderCode, targetOrdercode.CurrentPresentation) Then
            evt.eventType = ConversionEventType.Removed
            evt.id = item.Id
            evt.title = DirectCast(item, CYSADEX.Core.Model.Projects.ProductItem).Title
            evt.originalOrdercode = OrigOrderCode
            evt.convertedOrdercode = translatingService.Translate("conversion not possible, position will be removed")
            evt.message = "confirm"
            souvenirBag.Add(evt)
        End If

        ' The caller receives the converted presentation through the ByRef parameter.
        sourceOrdercode = targetOrdercode.CurrentPresentation
    End Sub

    ''' <summary>
    ''' The first helper that matches gives the series and becomes current. If none matches and
    ''' CurrentSerie is empty, the base OrigSerie is used, and a result that is still empty raises
    ''' an exception.
    ''' </summary>
    Protected Overrides Function GetOrigSerie(ByVal sourceOrdercode As String) As String
        Dim foundSerie As String = String.Empty
        Dim origSeriePart As String = String.Empty
        For Each converterHelper In ConverterHelpers
            If converterHelper.TryGetOrigSerieBySerie(sourceOrdercode, origSeriePart) Then
                foundSerie = origSeriePart
                CurrentConverterHelper = converterHelper
                Exit For
            End If
        Next

        If foundSerie = String.Empty AndAlso String.IsNullOrEmpty(CurrentSerie) Then
            foundSerie = MyBase.OrigSerie
        End If

        If foundSerie = String.Empty Then
            Throw New Exception("get original serie failed")
        End If

        Return foundSerie
    End Function

    ''' <summary>
    ''' The first helper that matches supplies the series name. If none matches, targetSerie stays
    ''' empty and that empty name is what gets passed to GetSerieIdBySerie.
    ''' </summary>
    Protected Overrides Function GetTargetSerieId(ByVal sourceOrdercode As String) As Integer

        Dim targetSerie As String = String.Empty
        For Each converterHelper In ConverterHelpers
            If converterHelper.TryGetSerieNameBySerie(sourceOrdercode, targetSerie) Then
                ' The loop records the matching helper; the id is looked up from the series name it
                ' gives.
                Dim targetSerieId = GetSerieIdBySerie(targetSerie)
                CurrentConverterHelper = converterHelper
                Exit For
            End If
        Next

        Return GetSerieIdBySerie(targetSerie)

    End Function

    Protected Overrides Function GetOcVersion(ByVal sourceXmlDocument As System.Xml.Linq.XDocument) As String
        Dim ocVersion = MyBase.GetOcVersion(sourceXmlDocument)

        ' A missing or empty version in the source XML falls back to "1.0.0".
        If String.IsNullOrEmpty(ocVersion) Then
            ocVersion = "1.0.0"
        End If

        Return ocVersion
    End Function

    ''' <summary>
    ''' Loads the series by id, builds its default order code and the product data for its plug-in,
    ''' then copies the source item's Id so the new data carries the same Id as the item it
    ''' replaces.
    ''' </summary>
    Protected Overrides Function CreateProductData(ByVal sourceProductItem As CYSADEX.Core.IProductItem, ByVal targetSerieId As Integer) As CYSADEX.Core.Model.Positions.IProductData
        Dim dataService As CYSADEX.Core.Services.UI.IDataService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.UI.IDataService)()
        Dim serieRepo As CYSADEX.Data.DataAccess.Interfaces.ISerieRepository = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.ISerieRepository)
        Dim pluginSerie As CYSADEX.Data.Models.SerieLegacy = serieRepo.GetByKey(targetSerieId)
        Dim productCode As CYSADEX.Core.Model.Positions.ICode = dataService.GetDefaultOrderCodeBySerie(pluginSerie.SerieText, pluginSerie.PlugInName)
        Dim productData As CYSADEX.Core.Model.Positions.IProductData = dataService.GetDataBySerie(Of CYSADEX.Core.Model.Positions.IProductData)(productCode, pluginSerie.PlugInName)

        CType(productData, CYSADEX.Core.IIdentifiable).Id = CType(sourceProductItem, CYSADEX.Core.IIdentifiable).Id
        Return productData
    End Function

    ''' <summary>
    ''' Fills the instance that is passed in with AssignJalousieData and then saves it through the
    ''' project service. TypeOf is False for Nothing, so a Nothing argument also throws.
    ''' </summary>
    Private Sub RetrieveDataObject(ByVal item As CYSADEX.Core.IItem, ByVal xmlDocument As System.Xml.Linq.XDocument, ByRef data As JalousieData)
        Dim productData As JalousieData

        If TypeOf data Is JalousieData Then
            productData = data
            JalousieData.AssignJalousieData(item, xmlDocument, productData)
        Else
            Throw New Exception("Jalousie data retrieving failed")
        End If

        ServiceLocator.Current.GetInstance(Of IProjectService).UpdateData(productData)
    End Sub

    ''' <summary>
    ''' Takes the separator from option "01" of part "01". When the code starts with "JZ" plus that
    ''' separator, Replace removes every occurrence of it. With "-", for example, "JZ-S-600" becomes
    ''' "S-600".
    ''' </summary>
    Protected Overrides Function RemoveSerieNameFromOC(ByVal sourceOrdercode As String, origOC As IOrderCode) As String
        Dim serieSeparatorCode = origOC.GetPart("01").GetOption("01").PreCharacter

        If (sourceOrdercode.StartsWith("JZ" & serieSeparatorCode)) Then
            sourceOrdercode = sourceOrdercode.Replace("JZ" & serieSeparatorCode, "")
        End If

        Return sourceOrdercode
    End Function

End Class
