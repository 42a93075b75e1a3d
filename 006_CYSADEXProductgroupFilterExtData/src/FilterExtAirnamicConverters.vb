' Two converters act on TFC filter items of a project, each limited to the market areas in
' Marketareas. FilterExtTFCAirnamicConverter visits the convertible items, asks NeedsToBeConverted
' about each one and lists the size changes it reports in an OK-only dialog, without changing the
' items. FilterExtTFCRemover tries to rebuild each TFC order code and its data from the stored
' XML, then saves the data and sets the new code. Items whose rebuild throws are collected, listed
' in a dialog and then deleted in a second visit over the same items.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports System.Xml.Linq

Partial Public Class FilterExtTFCAirnamicConverter
    Inherits AbstractProjectItemConverter

    Private Structure ConversionError
        Public id As Guid
        Public title As String
        Public originalOrdercode As String
        Public convertedOrdercode As String
    End Structure

    Public Property Title As String
    Public Property Message As String
    Public Property Action As String
    Public Property Marketareas As String()
    ''' <summary>
    ''' When False, the items are still visited and collected, but no dialog is shown.
    ''' </summary>
    Public Property ShowDialog As Boolean = True

    Public Overrides Sub ConvertProjectItems(projectItem As ProjectItem, convertibleItems As IDictionary(Of Guid, XDocument))
        ' A Nothing Marketareas means every market area is handled; otherwise only items whose
        ' MarketArea is listed are visited.
        If Marketareas Is Nothing OrElse Marketareas.Contains(projectItem.MarketArea) Then
            Dim souvenirBag = New List(Of String)
            ' VisitConvertibleProjectItems passes souvenirBag to CollectOrdercodes for each item,
            ' so the list fills up across the whole project item.
            VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf CollectOrdercodes, souvenirBag)
            If souvenirBag.Count > 0 AndAlso ShowDialog Then
                Dim dialog = New ProjectItemConverterDialog(Title, Message, souvenirBag, Action, ProjectItemConverterDialog.DialogType.OKOnly, Nothing)
                dialog.ShowDialog()
                dialog.Dispose()
            End If
        End If

    End Sub

    ''' <summary>
    ''' The three strings start empty and are handed to NeedsToBeConverted; a line such as "code:
    ''' 625x248x349 -&gt; 575x575x91 " is added only when it returns True.
    ''' </summary>
    Private Sub CollectOrdercodes(item As IItem, xmlDocument As XDocument, souvenirBag As List(Of String))
        Dim originalOrdercode As String = String.Empty
        Dim oldSize As String = String.Empty
        Dim newSize As String = String.Empty
        If NeedsToBeConverted(item, xmlDocument, originalOrdercode, oldSize, newSize) Then
            souvenirBag.Add($"{originalOrdercode}: {oldSize} -> {newSize} ")
        End If
    End Sub

    ''' <summary>
    ''' Maps an old dimension text to its new one. For example, "625x313x414" gives "575x575x91"
    ''' when the construction presents "ALU", and "575x575x78" otherwise. Any size not listed gives
    ''' an empty string.
    ''' </summary>
    Private Function ParseSize(orderCode As String, construction As IOrderCodeOption) As String
        Dim newDimension As String
        Select Case orderCode 'The orderCode contains the actual dimensions during the ParseOrdercodeSize function (before the new ordercode instance is created).
            Case "625x248x349", "625x313x414"
                If construction.CurrentPresentation = "ALU" Then
                    newDimension = "575x575x91"
                Else
                    newDimension = "575x575x78"
                End If
            Case "625x248x421", "625x313x486"
                newDimension = "575x575x150"
            Case Else
                newDimension = String.Empty
        End Select
        Return newDimension
    End Function

End Class

''' <summary>
''' Converts TFC order codes in place and deletes the items whose conversion fails, after showing
''' them to the user.
''' </summary>
Public Class FilterExtTFCRemover
    Inherits AbstractProjectItemConverter

    Private Structure ConversionError
        Public id As Guid
        Public title As String
        Public originalOrdercode As String
        Public convertedOrdercode As String
    End Structure

    Public Property Title As String
    Public Property Message As String
    Public Property Action As String
    Public Property Marketareas As String()
    Public Property ShowDialog As Boolean = True

    Public Overrides Sub ConvertProjectItems(projectItem As ProjectItem, convertibleItems As IDictionary(Of Guid, XDocument))
        ' This is the same market area rule as the other converter, written as an early return.
        If Marketareas IsNot Nothing AndAlso Not Marketareas.Contains(projectItem.MarketArea) Then Return
        Dim souvenirBag = New List(Of ConversionError)
        VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf ConvertProjectItem, souvenirBag)

        ' Only failed conversions reach the bag, so items that converted without error are neither
        ' reported nor removed.
        If souvenirBag.Count > 0 Then
            'Create Dialog
            Using dialog = New ProjectItemConverterDialog(Title, Message, souvenirBag.Select(Function(e) $"{e.title}: {e.originalOrdercode} -> {e.convertedOrdercode}"), Action, ProjectItemConverterDialog.DialogType.OKOnly, projectItem)
                'Show Dialog
                If ShowDialog Then dialog.ShowDialog()

                ' Deletion is a separate visit that runs after the dialog closes. It runs whether
                ' or not the dialog was shown.
                VisitConvertibleProjectItems(projectItem, convertibleItems, AddressOf RemoveProjectItem, souvenirBag.Select(Function(e) e.id))
            End Using
        End If
    End Sub

    Private Sub RemoveProjectItem(item As IItem, xmlDocument As XDocument, souvenirBag As IEnumerable(Of Guid))
        ' souvenirBag is a deferred Select over the error list, so each Contains call enumerates
        ' the failed ids again.
        If souvenirBag.Contains(item.Id) Then
            CType(item, AbstractItem).Delete()
        End If
    End Sub

    Private Sub ConvertProjectItem(item As IItem, xmlDocument As XDocument, souvenirBag As List(Of ConversionError))
        Dim productItem = CType(item, IProductItem)

        ' Items whose order code does not start with "TFC" are left untouched and never reported.
        If productItem.OrderCode.StartsWith("TFC") Then
            Dim convertedOrdercode As IOrderCode = Nothing
            Dim convertedData As TFCHEPAFilterData = Nothing

            Try
                'try to convert the ordercode and data object.
                convertedOrdercode = ConvertOrdercode(productItem.OrderCode)
                ' Any exception from this point on, including from UpdateData, skips the order
                ' code assignment below, so the item keeps its old code.
                convertedData = ConvertData(item, xmlDocument, convertedOrdercode)

                'update data in database
                ServiceLocator.Current.GetInstance(Of IProjectService).UpdateData(convertedData)

                'update the productItem ordercode
                productItem.OrderCode = convertedOrdercode.CurrentPresentation

            Catch ex As Exception
                'create conversion error if there is any problem and add to souvenirBag.
                Dim conversionError = New ConversionError With {.id = productItem.Id, .title = productItem.Title, .originalOrdercode = productItem.OrderCode, .convertedOrdercode = If(convertedOrdercode IsNot Nothing, convertedOrdercode.CurrentPresentation, String.Empty)}
                ' originalOrdercode holds the unchanged code, because the order code assignment is
                ' the last step of the Try.
                souvenirBag.Add(conversionError)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Starts from a fresh TFC order code and walks its valid parts and options in order, taking
    ''' tokens from the old code as it goes. For example, "TFC-AB-625x248" loses its first four
    ''' characters and splits into AB, 625 and 248, which are matched to options one after another.
    ''' </summary>
    Private Function ConvertOrdercode(ordercode As String) As IOrderCode
        'create new ordercode for the converted ordercode.

        Dim result As IOrderCode = OCService.GetInstance().GetOrdercode("TFC", True)

        'remove first 4 characters from orderCode
        Dim ocParts As Queue(Of String) = New Queue(Of String)(ordercode.Remove(0, 4).Split("/\-xX".ToArray))

        For Each part In result.GetParts()
            If {AccessState.Valid, AccessState.NewValid}.Contains(part.AccessState) Then 'is part valid
                For Each [option] In part.GetOptions()
                    If {AccessState.Valid, AccessState.NewValid}.Contains([option].AccessState) Then 'is option valid
                        Dim signatures = [option].GetSignatures(AccessStateSignature.Present)
                        ' Only option 01 of part 02 may need two tokens: if any present signature
                        ' contains "x", the next two tokens are joined again, as in "625x248".
                        Dim hasDimension As Boolean = If(part.Key = "02" AndAlso [option].Key = "01", signatures.Any(Function(s) s.State = AccessStateSignature.Present AndAlso s.Presentation.Contains("x")), False)
                        Dim newPresentation As String = If(hasDimension, $"{ocParts(0)}x{ocParts(1)}", ocParts.Peek())

                        ' Single throws when no signature, or more than one, matches; reading from
                        ' an empty queue also throws. The caller records either case as a
                        ' conversion error.
                        Dim signature = signatures.Single(Function(sig) sig.Presentation = newPresentation)

                        ' SetCurrent is called only when the matching signature differs from the
                        ' current one.
                        If [option].CurrentSignature.SignaturKey <> signature.SignaturKey Then
                            [option].SetCurrent(signature)
                        End If

                        'remove ordercode part from queue
                        ocParts.Dequeue()

                        'dequeue second part in rectangular tubes.
                        If hasDimension Then ocParts.Dequeue()
                    End If
                Next
            End If
        Next

        ' The rebuilt code must equal the input, ignoring case; otherwise the exception makes the
        ' item a conversion error.
        If String.Compare(result.CurrentPresentation, ordercode, StringComparison.InvariantCultureIgnoreCase) <> 0 Then
            Throw New InvalidOperationException()
        End If

        Return result
    End Function

    Private Function ConvertData(item As IItem, xmlDocument As XDocument, convertedOrdercode As IOrderCode) As TFCHEPAFilterData
        ' The Id is copied from the item so that UpdateData refers to the existing record.
        Dim result As TFCHEPAFilterData = New TFCHEPAFilterData(New OrderCodeWrapper(convertedOrdercode), convertedOrdercode.Serie) With {.Id = item.Id}
        result.Quantity = GetIntegerValue(xmlDocument, "Quantity")
        result.Price = Nothing 'force price to be recalculated
        ' The measured values are read from the item's XML and wrapped in MinMaxValue instances.
        result.AirVolumeflow = New MinMaxValue(GetDoubleValue(xmlDocument, "_airVolumeflow", "_Value"))
        result.DistanceA = New MinMaxValue(GetDoubleValue(xmlDocument, "_distanceA", "_Value"))
        result.DistanceB = New MinMaxValue(GetDoubleValue(xmlDocument, "_distanceB", "_Value"))
        result.DistanceH1 = New MinMaxValue(GetDoubleValue(xmlDocument, "_distanceH1", "_Value"))
        result.DistanceX = New MinMaxValue(GetDoubleValue(xmlDocument, "_distanceX", "_Value"))
        result.TemperatureDifferenceSupplyAir = New MinMaxValue(GetDoubleValue(xmlDocument, "_temperatureDifferenceSupplyAir", "_Value"))
        result.SingleRowArrangement = GetBooleanValue(xmlDocument, "_singleRowArrangement")
        result.NominalsizeVDW = GetStringValue(xmlDocument, "_nominalsizeVDW")
        result.NominalsizeFilterelement = GetStringValue(xmlDocument, "_nominalsizeFilterelement")
        result.Diameter = GetDoubleValue(xmlDocument, "_diameter")
        result.Caseheight = GetDoubleValue(xmlDocument, "_caseheight")
        result.Weight = GetDoubleValue(xmlDocument, "_weight")
        result.Vmin = GetDoubleValue(xmlDocument, "_vmin")
        result.Vmax = GetDoubleValue(xmlDocument, "_vmax")
        result.VolumeFlowTH1 = GetDoubleValue(xmlDocument, "_volumeFlowtH1")
        result.AirPressureDrop = GetDoubleValue(xmlDocument, "_airpressureDrop")
        result.LWA = GetDoubleValue(xmlDocument, "_LWA")
        ' The whole XML is also loaded as TFCHEPAFilterData to take FilterMedium from it. Its
        ' NominalsizeFilterelement replaces the value read by GetStringValue above.
        Dim newdata As TFCHEPAFilterData = ServiceLocator.Current.GetInstance(Of IProjectService).Load(Of TFCHEPAFilterData)(xmlDocument)
        result.FilterMedium = newdata.FilterMedium
        result.NominalsizeFilterelement = newdata.NominalsizeFilterelement
        Return result
    End Function

End Class
