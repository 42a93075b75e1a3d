' Converts X-Cube project items into XCube product data, adding XCubeConverterHelper to the base
' converter's helper list to map order-code prefixes to series. ConvertProjectItem rebuilds the
' target order code from the original one and creates sub-items. It fills and stores the XCube
' data from the source XML, logs a Converted or NotConverted event, and writes the new code back
' through sourceOrdercode. GetOrigSerie and GetTargetSerieId also set CurrentConverterHelper.
' UpdateTargetOrdercode takes the option-by-option path only when _origOrderCode is set and
' otherwise defers to the base class.
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Services
Imports System.Xml.Linq
Imports CYSADEX.Core.Settings
Imports CYSADEX.Data
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.Enumerations
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Model.OC
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.DataAccess.Interfaces

Public Class XCubeConverter
    Inherits ProjectConverter.ConverterBase

    Public Marketareas As String
    ''' <summary>
    ''' Holds the helper that matched in the most recent GetOrigSerie or GetTargetSerieId call.
    ''' </summary>
    Protected CurrentConverterHelper As IConverterHelper
    Private _origData As XCubeData
    Private _origOrderCode As IOrderCode

    Public Sub New()
        ConverterHelpers.Add(New XCubeConverterHelper)
    End Sub

    Protected Overrides Sub ConvertProjectItem(item As CYSADEX.Core.IItem, ByRef sourceOrdercode As String, sourceXmlDocument As XDocument, target As CYSADEX.Core.Model.Positions.IProductData, souvenirBag As List(Of CYSADEX.Core.Services.AbstractProjectItemConverter.ConversionEvent))
        '1. for the provided orderCode we have to get a "TargetOrderCode"
        Dim translator = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)
        ' This order code object is changed in place by UpdateTargetOrdercode, and its
        ' CurrentPresentation afterwards is the converted code.
        Dim targetOrdercode As CYSADEX.Core.Model.OC.OrderCode = target.Code.GetOriginalOrderCode(Of IOrderCode)
        Dim infoText As String = String.Empty
        ' When _origOrderCode is Nothing the base update runs, but this call still returns False,
        ' so an event for a changed code is NotConverted.
        Dim TargetOrderCodeAvailable = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrdercode, infoText)
        Dim package As String = String.Empty
        target.CreateOrUpdateProductSubItems(item)
        ' CType throws InvalidCastException if the target is not XCubeData; a Nothing target
        ' instead reaches the exception in RetrieveDataObject.
        RetrieveDataObject(item, sourceXmlDocument, data:=CType(target, XCubeData))
        '2. We have to generate an progress entry to write it to a log
        Dim conversionEvent As CYSADEX.Core.Services.AbstractProjectItemConverter.ConversionEvent
        ' Events are logged only outside multiple-version conversion and only when the code
        ' changed; if OrigOrderCode already equals the new presentation, no event is added.
        If TargetOrderCodeAvailable AndAlso Not MultipleVersionConversion AndAlso Not String.Equals(OrigOrderCode, targetOrdercode.CurrentPresentation) Then
            'Converted
            conversionEvent.eventType = AbstractProjectItemConverter.ConversionEventType.Converted
            conversionEvent.id = item.Id
            conversionEvent.title = CType(item, ProductItem).Title
            conversionEvent.originalOrdercode = OrigOrderCode
            conversionEvent.convertedOrdercode = targetOrdercode.CurrentPresentation
            conversionEvent.message = infoText
            souvenirBag.Add(conversionEvent)
        ElseIf Not MultipleVersionConversion AndAlso Not String.Equals(OrigOrderCode, targetOrdercode.CurrentPresentation) Then
            'NotConverted
            conversionEvent.eventType = AbstractProjectItemConverter.ConversionEventType.NotConverted
            conversionEvent.id = item.Id
            conversionEvent.title = CType(item, ProductItem).Title
            conversionEvent.originalOrdercode = OrigOrderCode
            ' The translated notice takes the place of the converted code, and "confirm" is the
            ' message.
            conversionEvent.convertedOrdercode = translator.Translate("conversion not possible, position will be removed")
            conversionEvent.message = "confirm"
            souvenirBag.Add(conversionEvent)
        End If
        ' This ByRef write-back happens whether or not an event was logged.
        sourceOrdercode = targetOrdercode.CurrentPresentation
    End Sub
    ''' <summary>
    ''' The first helper whose TryGetOrigSerieBySerie succeeds wins; for "X-CUBE-C10"
    ''' XCubeConverterHelper yields "&lt;2.4.0XCube".
    ''' </summary>
    Protected Overrides Function GetOrigSerie(sourceOrdercode As String) As String
        Dim tempOrigSerie As String = String.Empty
        Dim origSerie As String = String.Empty
        For Each converterHelper In ConverterHelpers
            If converterHelper.TryGetOrigSerieBySerie(sourceOrdercode, tempOrigSerie) Then
                origSerie = tempOrigSerie
                CurrentConverterHelper = converterHelper
                Exit For
            End If
        Next
        ' The base OrigSerie is a fallback only when no helper matched and CurrentSerie is empty;
        ' if that is also empty, the method throws.
        If origSerie = String.Empty AndAlso String.IsNullOrEmpty(MyBase.CurrentSerie) Then
            origSerie = MyBase.OrigSerie
        End If
        If origSerie = String.Empty Then
            Throw New Exception("get original serie failed")
        End If
        Return origSerie
    End Function
    ''' <summary>
    ''' Records the first matching helper as CurrentConverterHelper and returns the id of the
    ''' series it names, 0 when no helper knows the source order code.
    ''' </summary>
    Protected Overrides Function GetTargetSerieId(sourceOrdercode As String) As Integer
        Dim tempTargetSerie As String = String.Empty
        For Each converterHelper In ConverterHelpers
            If converterHelper.TryGetSerieNameBySerie(sourceOrdercode, tempTargetSerie) Then
                CurrentConverterHelper = converterHelper
                Return MyBase.GetSerieIdBySerie(tempTargetSerie)
            End If
        Next
        Return 0

    End Function
    Protected Overrides Function GetOcVersion(sourceXmlDocument As XDocument) As String
        Dim version As String = MyBase.GetOcVersion(sourceXmlDocument)
        ' A missing or empty version from the source document is treated as "1.0.0".
        If String.IsNullOrEmpty(version) Then
            version = "1.0.0"
        End If
        Return version
    End Function

    Protected Overrides Function GetSubElementByName(element As XElement, elmtName As String) As XElement
        ' Matches on the local name only, so namespaces are ignored; returns Nothing when no child
        ' has that name.
        Return element.Elements.Where(Function(el) el.Name.LocalName = elmtName).Select(Function(el) el).FirstOrDefault
    End Function

    ''' <summary>
    ''' Builds new product data from the default order code of the target series and gives it the
    ''' source item's Id.
    ''' </summary>
    Protected Overrides Function CreateProductData(sourceProductItem As CYSADEX.Core.IProductItem, targetSerieId As Integer) As IProductData
        Dim projService = ServiceLocator.Current.GetInstance(Of IDataService)
        Dim serie = ServiceLocator.Current.GetInstance(Of ISerieRepository).GetByKey(targetSerieId)
        Dim code = projService.GetDefaultOrderCodeBySerie(serie.SerieText, serie.PlugInName)
        Dim data = projService.GetDataBySerie(Of IProductData)(code, serie.PlugInName)
        data.Id = sourceProductItem.Id
        Return data
    End Function

    Protected Overrides Function GetCompleteSourceOrderCode(sourceProductItemOrderCode As String, sourceXmlDocument As XDocument) As String
        ' No complete source order code is built for XCube; the result is always empty.
        Return String.Empty
    End Function
    Protected Overrides Function UpdateTargetOrdercode(sourceOrdercode As String, sourceXmlDocument As XDocument, targetOrdercode As CYSADEX.Core.Model.OC.OrderCode, ByRef infoText As String) As Boolean
        Dim converted As Boolean = False
        Dim NewSignature As String = String.Empty
        If Not _origOrderCode Is Nothing Then
            Dim parser As New CYSADEX.Core.SyntaxParser
            Dim currPart As String = String.Empty
            Dim currOption As String = String.Empty
            Try
                ' Visits each GenConvRelevant option inside each GenConvRelevant part of the
                ' original order code, in their listed order.
                For Each part As String In _origOrderCode.GetParts.Where(Function(x) x.GenConvRelevant).Select(Function(x) x.Key)
                    For Each option1 As String In _origOrderCode.GetPart(part).GetOptions.Where(Function(x) x.GenConvRelevant).Select(Function(x) x.Key)
                        currPart = part
                        currOption = option1
                        ' The option's GenConvPresentation is evaluated against the target code to
                        ' give the signature to apply.
                        NewSignature = parser.EvaluatePresentation(_origOrderCode.GetPart(part).GetOption(option1).CurrentSignature.GenConvPresentation, targetOrdercode)
                        Dim GenConvTargetReference = _origOrderCode.GetPart(part).GetOption(option1).CurrentSignature.GenConvTargetReference
                        If Not String.IsNullOrWhiteSpace(GenConvTargetReference) Then
                            ' currPart and currOption start as the source part and option; when a
                            ' target reference exists, they are handed to the parser with it
                            ' before they are used to address the target.
                            parser.ParseTargetPartAndOption(GenConvTargetReference, targetOrdercode, currPart, currOption)
                        End If
                        ' A "DYNAMIC" prefix marks a free value: "DYNAMIC450" becomes "450" and is
                        ' set without an allowed-state check. Any other signature is applied only
                        ' if the target option allows it and is otherwise skipped.
                        If NewSignature.StartsWith("DYNAMIC") Then
                            NewSignature = NewSignature.Replace("DYNAMIC", "")
                            targetOrdercode.GetPart(currPart).GetOption(currOption).SetCurrentSignatureValue(NewSignature, True)
                        ElseIf targetOrdercode.GetPart(currPart).GetOption(currOption).GetSignature(NewSignature).State = AccessStateSignature.Allowed Then
                            targetOrdercode.GetPart(currPart).GetOption(currOption).SetCurrent(NewSignature)
                        End If
                    Next
                Next
                converted = True
            Catch ex As Exception
                converted = False
            End Try
        Else
            MyBase.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrdercode, infoText)
        End If


        Return converted
    End Function
    ''' <summary>
    ''' Fills the target data in place from the item, the XML and _origData, then saves it through
    ''' IProjectService.UpdateData.
    ''' </summary>
    Private Sub RetrieveDataObject(item As CYSADEX.Core.IItem, xmlDocument As XDocument, ByRef data As XCubeData)
        Dim retrievedData As XCubeData
        If TypeOf data Is XCubeData Then
            retrievedData = data
            retrievedData.AssignXCubeData(item, xmlDocument, retrievedData, _origData)
        Else
            Throw New Exception("XCube data retrieving failed")
        End If
        ServiceLocator.Current.GetInstance(Of IProjectService).UpdateData(retrievedData)
    End Sub

    Protected Overrides Function RemoveSerieNameFromOC(sourceOrdercode As String, origOC As IOrderCode) As String
        ' Uses the pre-character of part "01", option "01". Nothing is removed when the
        ' option has no pre-character.
        Dim pc As String = origOC.GetPart("01").GetOption("01").PreCharacter
        If Not String.IsNullOrEmpty(pc) AndAlso sourceOrdercode.StartsWith(pc) Then
            ' Only the first "C" + pre-character is removed: with pre-character "K", "K12CK34"
            ' becomes "K1234".
            Dim idx As Integer = sourceOrdercode.IndexOf("C" & pc, StringComparison.Ordinal)
            If idx >= 0 Then
                sourceOrdercode = sourceOrdercode.Remove(idx, ("C" & pc).Length)
            End If
        End If

        Return sourceOrdercode
    End Function

End Class
''' <summary>
''' Identifies XCube series from order-code prefixes for the converter.
''' </summary>
Public Class XCubeConverterHelper
    Implements IConverterHelper

    Public Sub New()

    End Sub
    Public Function TryGetOrigSerieBySerie(sourceOrdercode As String, ByRef origSerie As String) As Boolean Implements IConverterHelper.TryGetOrigSerieBySerie
        Dim result As Boolean = True
        Dim found As Boolean = True
        ' result is True, so this is a plain prefix test: codes starting with "X-CUBE" map to the
        ' original series "<2.4.0XCube".
        If result = sourceOrdercode.StartsWith("X-CUBE") Then
            origSerie = "<2.4.0XCube"
        Else
            found = False
            origSerie = String.Empty
        End If
        Return found
    End Function

    Public Function TryGetSerieNameBySerie(orderCode As String, ByRef targetSerie As String) As Boolean Implements IConverterHelper.TryGetSerieNameBySerie
        Dim result As Boolean = True
        Dim found As Boolean = True
        ' The target test uses "XCube" without a hyphen, so a code such as "X-CUBE-C10" is not
        ' matched here.
        If result = orderCode.StartsWith("XCube") Then
            targetSerie = "XCube"
        Else
            found = False
            targetSerie = String.Empty
        End If
        Return found
    End Function

    Public Function GetSerieName(sourceOrdercode As IOrderCode) As String Implements IConverterHelper.GetSerieName
        Return sourceOrdercode.SerieAlias
    End Function
    Function GetSerieDueToMarketArea(origSerie As String) As String Implements IConverterHelper.GetSerieDueToMarketArea
        Throw New NotImplementedException()
    End Function
End Class
