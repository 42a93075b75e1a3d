' Converts stored XAirControl wizard items. It deserializes the saved wizard data and re-links
' each zone's volume-flow controllers to generic product data from the project service. Each
' zone's supply and exhaust order code is then moved to the order code fetched by number 1157,
' with every option setting copied over. Zones are handled both at project level and inside each
' area, with the same steps for each side, and the result is stored back under the data's own Id.
' The series lookup asks ConverterHelpers in turn, while GetOrigSerie and CreateProductData return
' empty results.
Imports CYSADEX.Core
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Wizards.Data
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Core.Converter.ProjectConverter
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Model.Positions
Imports System.Xml.Linq
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC
Imports System.Runtime.Serialization
Imports CommonServiceLocator

Public Class XAirControlWizardConverter
    Inherits ConverterBase
    Public Marketareas As String
    
    Protected CurrentConverterHelper As IConverterHelper
    Dim _origData As XAirControlWizardData

    ''' <summary>
    ''' This overload only records the given target product data under the item's Id, adding it or
    ''' replacing an existing entry.
    ''' </summary>
    Protected Overrides Sub ConvertProjectItem(ByVal item As CYSADEX.Core.IItem, ByRef sourceOrdercode As String, ByVal sourceXmlDocument As System.Xml.Linq.XDocument, ByVal target As Model.Positions.IProductData, ByVal souvenirBag As List(Of AbstractProjectItemConverter.ConversionEvent))
        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)
        projectService.AddOrUpdateProductdata(item.Id, target)
    End Sub

    Protected Overrides Sub ConvertProjectItem(ByVal item As CYSADEX.Core.IItem, ByVal sourceXmlDocument As System.Xml.Linq.XDocument, ByVal souvenirBag As List(Of AbstractProjectItemConverter.ConversionEvent))
        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)
        Dim dataOrigin As XAirControlWizardData
        ' The binder resolves the CLR type names that NetDataContractSerializer writes into the
        ' XML through KnownTypesBinder during ReadObject.
        Dim dcSerializer = New System.Runtime.Serialization.NetDataContractSerializer With {.Binder = New CYSADEX.Core.Extensions.KnownTypesBinder()}
        ' CType throws InvalidCastException if the deserialized root is not XAirControlWizardData.
        dataOrigin = CType(dcSerializer.ReadObject(sourceXmlDocument.CreateReader()), XAirControlWizardData)
        For Each zone As Data.Zone In dataOrigin.ProjectData.Zones
            ' A zone with no controllers keeps its order code untouched. With several controllers,
            ' the replacement below runs once per controller.
            For Each itemController As KeyValuePair(Of Integer, ControlSelectionCriteriaBindingData.SelectedControllerData) In zone.MyDataBindingSupply.VolumeFlowControllersNew
                Dim myOC As Object
                ' The clone must be taken before CurrentOrderCode is replaced, because it is the
                ' only copy of the old option settings. On the second controller it clones the
                ' already converted code.
                myOC = zone.MyDataBindingSupply.CurrentOrderCode.Clone()
                ' A missing GenericProductData is looked up by the Id of the selected lab-control
                ' data. An existing one must be an EmptyProductData, and its Id is used to fetch
                ' the stored object that replaces it. Either cast throws if the object has another
                ' type.
                If itemController.Value.GenericProductData Is Nothing Then
                    itemController.Value.GenericProductData = projectService.GetDataById(Of GenericProductData)(CType(itemController.Value.SelectedLabControlData, Global.CYSADEX.Core.ProductData.ProductData).Id)
                Else
                    itemController.Value.GenericProductData =
                    projectService.GetDataById(Of GenericProductData)(CType(itemController.Value.GenericProductData, EmptyProductData).Id)
                End If
                zone.MyDataBindingSupply.CurrentOrderCode = OCService.GetInstance().GetOrdercode(1157)

                ' The assignment from Object converts at run time, so the clone must really be an
                ' OrderCode.
                Dim sou As OrderCode = myOC

                ' Each option of each part of the old code is applied by key to the new code, so
                ' the new code ends up with the same current signatures wherever keys match.
                For Each sourcePart As IOrderCodePart In sou.GetParts()
                    For Each sourceOption As IOrderCodeOption In sourcePart.GetOptions
                        zone.MyDataBindingSupply.CurrentOrderCode.GetPart(sourcePart.Key).GetOption(sourceOption.Key).SetCurrent(sourceOption.CurrentSignature)
                    Next
                Next
            Next
            ' The exhaust side repeats the supply steps on its own order code and controllers.
            For Each itemController As KeyValuePair(Of Integer, ControlSelectionCriteriaBindingData.SelectedControllerData) In zone.MyDataBindingExhaust.VolumeFlowControllersNew
                Dim myOC As Object
                myOC = zone.MyDataBindingExhaust.CurrentOrderCode.Clone()
                If itemController.Value.GenericProductData Is Nothing Then
                    itemController.Value.GenericProductData = projectService.GetDataById(Of GenericProductData)(CType(itemController.Value.SelectedLabControlData, Global.CYSADEX.Core.ProductData.ProductData).Id)
                Else
                    itemController.Value.GenericProductData =
                    projectService.GetDataById(Of GenericProductData)(CType(itemController.Value.GenericProductData, EmptyProductData).Id)
                End If
                zone.MyDataBindingExhaust.CurrentOrderCode = OCService.GetInstance().GetOrdercode(1157)

                Dim sou As OrderCode = myOC
                For Each sourcePart As IOrderCodePart In sou.GetParts()
                    For Each sourceOption As IOrderCodeOption In sourcePart.GetOptions
                        zone.MyDataBindingExhaust.CurrentOrderCode.GetPart(sourcePart.Key).GetOption(sourceOption.Key).SetCurrent(sourceOption.CurrentSignature)
                    Next
                Next
            Next
        Next
        ' Zones nested in areas get the same supply and exhaust treatment as the project-level
        ' zones above.
        For Each area As Data.Area In dataOrigin.ProjectData.Areas

            For Each zone As Data.Zone In area.Zones
                For Each itemController As KeyValuePair(Of Integer, ControlSelectionCriteriaBindingData.SelectedControllerData) In zone.MyDataBindingSupply.VolumeFlowControllersNew
                    Dim myOC As Object
                    myOC = zone.MyDataBindingSupply.CurrentOrderCode.Clone()
                    If itemController.Value.GenericProductData Is Nothing Then
                        itemController.Value.GenericProductData = projectService.GetDataById(Of GenericProductData)(CType(itemController.Value.SelectedLabControlData, Global.CYSADEX.Core.ProductData.ProductData).Id)
                    Else
                        itemController.Value.GenericProductData =
                        projectService.GetDataById(Of GenericProductData)(CType(itemController.Value.GenericProductData, EmptyProductData).Id)
                    End If
                    zone.MyDataBindingSupply.CurrentOrderCode = OCService.GetInstance().GetOrdercode(1157)

                    Dim sou As OrderCode = myOC

                    For Each sourcePart As IOrderCodePart In sou.GetParts()
                        For Each sourceOption As IOrderCodeOption In sourcePart.GetOptions
                            zone.MyDataBindingSupply.CurrentOrderCode.GetPart(sourcePart.Key).GetOption(sourceOption.Key).SetCurrent(sourceOption.CurrentSignature)
                        Next
                    Next
                Next
                For Each itemController As KeyValuePair(Of Integer, ControlSelectionCriteriaBindingData.SelectedControllerData) In zone.MyDataBindingExhaust.VolumeFlowControllersNew
                    Dim myOC As Object
                    myOC = zone.MyDataBindingExhaust.CurrentOrderCode.Clone()
                    If itemController.Value.GenericProductData Is Nothing Then
                        itemController.Value.GenericProductData = projectService.GetDataById(Of GenericProductData)(CType(itemController.Value.SelectedLabControlData, Global.CYSADEX.Core.ProductData.ProductData).Id)
                    Else
                        itemController.Value.GenericProductData =
                        projectService.GetDataById(Of GenericProductData)(CType(itemController.Value.GenericProductData, EmptyProductData).Id)
                    End If
                    zone.MyDataBindingExhaust.CurrentOrderCode = OCService.GetInstance().GetOrdercode(1157)

                    Dim sou As OrderCode = myOC
                    For Each sourcePart As IOrderCodePart In sou.GetParts()
                        For Each sourceOption As IOrderCodeOption In sourcePart.GetOptions
                            zone.MyDataBindingExhaust.CurrentOrderCode.GetPart(sourcePart.Key).GetOption(sourceOption.Key).SetCurrent(sourceOption.CurrentSignature)
                        Next
                    Next
                Next
            Next
        Next
        ' The whole converted object graph is saved once, after all zones are processed, under the
        ' Id it was deserialized with.
        projectService.AddOrUpdateProductdata(dataOrigin.Id, dataOrigin)
    End Sub

    ''' <summary>
    ''' The name is set only if it appears among the rule set names OCService reports for this order
    ''' code. If none match, the order code keeps its current rule set.
    ''' </summary>
    Private Sub SetRuleSet(ByVal data As GenericProductData, ByVal ruleSetName As String)

        For Each element In OCService.GetInstance().GetAllRuleSetNames(data.OrderCode)

            If element = ruleSetName Then

                data.OrderCode.SetRuleSetName(element)

            End If

        Next

    End Sub

    ''' <summary>
    ''' The first helper that recognises the order code decides the result. For example, if helper
    ''' one fails and helper two yields a series name, helpers three onward are not asked. If no
    ''' helper matches, the result is 0, the Integer default.
    ''' </summary>
    Protected Overrides Function GetTargetSerieId(ByVal sourceOrdercode As String) As Integer
        Dim val As String = String.Empty
        Dim serieId As Integer

        For Each helper In ConverterHelpers

            If helper.TryGetSerieNameBySerie(sourceOrdercode, val) Then

                serieId = GetSerieIdBySerie(val)

                Exit For

            End If

        Next


        Return serieId
    End Function

    ''' <summary>
    ''' Always returns an empty string, whatever order code is passed.
    ''' </summary>
    Protected Overrides Function GetOrigSerie(ByVal sourceOrdercode As String) As String
        Return String.Empty


    End Function

    ''' <summary>
    ''' Always returns Nothing, so callers of this hook get no product data object.
    ''' </summary>
    Protected Overrides Function CreateProductData(ByVal sourceProductItem As CYSADEX.Core.IProductItem, ByVal targetSerieId As Integer) As Model.Positions.IProductData
        Return Nothing
    End Function

End Class
