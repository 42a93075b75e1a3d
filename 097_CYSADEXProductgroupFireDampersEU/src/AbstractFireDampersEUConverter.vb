' Converts stored fire damper project items to new order codes and lets the user delete the
' converted ones. ConvertProjectItems visits every convertible item with the subclass's
' ConvertProjectItem and collects ConversionEvent records in a shared list. Subclasses parse a
' code string into OrdercodeInfos and pass it to CreateOrdercode. CreateOrdercode rewrites some
' field combinations, has TryCreateOrdercode set each part/option on a fresh code from the OC
' service, and verifies the result with CheckOrdercode. TrySetOption and CheckOption decide how a
' field string maps to a signature. If any events were recorded, a dialog lists old and new codes,
' and answering No deletes exactly the recorded items.
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services

Public MustInherit Class AbstractFireDampersEUConverter
    Inherits AbstractProjectItemConverter

    ''' <summary>
    ''' Title, Message and Action are handed unchanged to the ProjectItemConverterDialog in
    ''' ConvertProjectItems; nothing in this class assigns them.
    ''' </summary>
    Public Property Title As String
    Public Property Message As String
    Public Property Action As String

    ''' <summary>
    ''' Visitor callback run once per convertible item; it gets the shared event list so that
    ''' CreateOrdercode can append a ConversionEvent when a code changed.
    ''' </summary>
    Protected MustOverride Sub ConvertProjectItem(item As IItem, xmlDocument As Xml.Linq.XDocument, souvenirBag As List(Of ConversionEvent))

    ''' <summary>
    ''' Fields the series does not use must stay Nothing, because TrySetOption skips a Nothing field
    ''' and CheckOption accepts it.
    ''' </summary>
    Protected MustOverride Function ParseOrdercode(ordercode As String) As OrdercodeInfos

#Region "OrdercodeConversion"

    ''' <summary>
    ''' A value type, so CreateOrdercode's field rewrites change only its own copy; size is an
    ''' array, though, so a size(2) rewrite is also seen by the caller's copy.
    ''' </summary>
    Protected Structure OrdercodeInfos
        Public series As String
        Public casing As String
        Public blade As String
        Public link As String
        Public flange As String
        ''' <summary>
        ''' Dimension parts split on "x"; indices 0 to 2 are used for FK-EU and FKS-EU, only index 0
        ''' for FKRS-EU and FKR-EU.
        ''' </summary>
        Public size() As String
        Public accessory1 As String
        Public accessory2 As String
        Public attachment As String
    End Structure

#End Region

#Region "Dictionary fk -> eu"

    ''' <summary>
    ''' Built on first access through a Static local and then reused by later reads on the same
    ''' instance; maps string keys to pairs of signature strings.
    ''' </summary>
    Protected ReadOnly Property MappingDictionaryFK_EU As Dictionary(Of String, Tuple(Of String, String))
        Get
            Static dic As Dictionary(Of String, Tuple(Of String, String)) = CreateMappingDictionaryFK_EU()
            Return dic
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Two passes over the same items: the first converts and collects events, the second runs only
    ''' if the user answers No and deletes the items whose ids were recorded. Items converted
    ''' without any message add no event, so they are neither listed nor deleted.
    ''' </summary>
    Public Overrides Sub ConvertProjectItems(projectItem As ProjectItem, convertibleItems As IDictionary(Of Guid, Xml.Linq.XDocument))
        Dim conversionEvents As New List(Of ConversionEvent)

        Me.VisitConvertibleProjectItems(Of List(Of ConversionEvent))(projectItem, convertibleItems, AddressOf ConvertProjectItem, conversionEvents)

        If conversionEvents.Count > 0 Then
            ' Each dialog line reads "title: oldCode -> newCode".
            Dim events = From e In conversionEvents
                         Select String.Format("{0}: {1} -> {2}", e.title, e.originalOrdercode, e.convertedOrdercode)
            Dim converterDialog As New UI.ProjectItemConverterDialog(Title, Message, events, Action, UI.ProjectItemConverterDialog.DialogType.DeleteCancel, projectItem)
            ' No is the delete answer of this DeleteCancel dialog; any other result keeps all
            ' converted items.
            If converterDialog.ShowDialog() = DialogResult.No Then
                ' The query is deferred, so RemoveProjectItem's Contains enumerates the event list
                ' again for each visited item.
                Dim ids = (From e As ConversionEvent In conversionEvents Select e.id)
                Me.VisitConvertibleProjectItems(Of IEnumerable(Of Guid))(projectItem, convertibleItems, AddressOf Me.RemoveProjectItem, ids)
            End If
            ' A form shown with ShowDialog is not disposed on close, hence the explicit Dispose.
            converterDialog.Dispose()
        End If
    End Sub

#Region "Removal"
    ''' <summary>
    ''' Second-pass visitor; ignores the XML and deletes only items whose Id is in the bag. Every
    ''' visited item must implement IIdentifiable and derive from AbstractItem, or the casts throw.
    ''' </summary>
    Protected Sub RemoveProjectItem(ByVal item As IItem, ByVal xmlDocument As Xml.Linq.XDocument, souvenirBag As IEnumerable(Of Guid))
        If souvenirBag.Contains(CType(item, IIdentifiable).Id) Then
            CType(item, Model.Projects.AbstractItem).Delete()
        End If
    End Sub
#End Region

#Region "Ordercode Helper methods"

    ''' <summary>
    ''' When several rules fire, message keeps only the last one, apart from the size note the VP
    ''' rule appends. Example: FK-EU with blade "6" and accessory1 "VP" ends with message "VP -&gt;
    ''' WA", because the "6 -&gt; 7" text is overwritten.
    ''' </summary>
    Protected Function CreateOrdercode(product As IProductItem,
                                       oldOrdercode As OrdercodeInfos,
                                       souvenirBag As List(Of ConversionEvent)) As Model.IOC.IOrderCode

        ' An empty message later means no ConversionEvent, unless the size check in
        ' CreateOrdercodeExtracted adds text.
        Dim message As String = String.Empty

        'Ausnahmen/Änderungen der Bestellnummer
        If oldOrdercode.series = "FK-EU" Then
            ' Example: accessory2 "S0" with attachment "ZEX1" gives attachment "Z00".
            If {"S0", "0S", "SS"}.Contains(oldOrdercode.accessory2) AndAlso {"Z00EX", "Z01EX", "Z02EX", "Z03EX", "ZEX1", "ZEX2"}.Contains(oldOrdercode.attachment) Then
                oldOrdercode.attachment = "Z00"
                message = "S & Ex -> Z00"
            End If

            ' Order matters: the W & AA rule below also sets Z00, and its message replaces this
            ' one.
            If (Not String.IsNullOrWhiteSpace(oldOrdercode.link) AndAlso oldOrdercode.link = "W" AndAlso {"ZEX1", "ZEX2", "Z43RM", "Z45RM"}.Contains(oldOrdercode.attachment)) Then
                oldOrdercode.attachment = "Z00"
                message = "W & ZEX|Z4xRM  -> Z00"
            End If

            If (Not String.IsNullOrWhiteSpace(oldOrdercode.link) AndAlso oldOrdercode.link = "W" AndAlso oldOrdercode.accessory2 = "AA") Then
                oldOrdercode.accessory2 = "00"
                oldOrdercode.attachment = "Z00"
                message = "W & AA -> W, 00, Z00"
            End If

            If (Not String.IsNullOrWhiteSpace(oldOrdercode.blade) AndAlso oldOrdercode.blade = "6") Then
                oldOrdercode.blade = "7"
                message = "6 -> 7"
            End If

            ' Requires size to hold at least three entries, since size(2) is read whenever
            ' accessory1 is VP.
            If (Not String.IsNullOrWhiteSpace(oldOrdercode.accessory1) AndAlso oldOrdercode.accessory1 = "VP") Then
                oldOrdercode.accessory1 = "WA"
                message = "VP -> WA"

                If (oldOrdercode.size(2) = "375") Then
                    oldOrdercode.size(2) = "500"
                    message += ", 375 -> 500"
                End If
            End If
        ElseIf (oldOrdercode.series = "FKRS-EU") Then
            ' For FKRS-EU only accessory1 WV is rewritten to WA.
            If (oldOrdercode.accessory1 = "WV") Then
                oldOrdercode.accessory1 = "WA"
                message = "WV -> WA"
            End If
        End If

        'ATDs/Zubehöre
        If {"ZA03"}.Contains(oldOrdercode.attachment) Then
            oldOrdercode.attachment = "ZA07"
            message = "ZA03 -> ZA07"
        End If

        Return CreateOrdercodeExtracted(product, oldOrdercode, souvenirBag, message)

    End Function

    ''' <summary>
    ''' Throws InvalidOperationException when the code cannot be built or verified; the exception
    ''' propagates out of ConvertProjectItem.
    ''' </summary>
    Private Function CreateOrdercodeExtracted(product As IProductItem, oldOrdercode As OrdercodeInfos, souvenirBag As List(Of ConversionEvent), message As String) As Model.IOC.IOrderCode
        Dim newOrdercode As Model.IOC.IOrderCode = Nothing

        If TryCreateOrdercode(oldOrdercode, newOrdercode) Then
            ' Flags FK-EU products whose old code does not contain AIRTRANSFER in any letter case,
            ' with size(0) 200-250 and size(1) 550-800, which is the range CheckOption accepts
            ' without a matching signature. Example: "" becomes "Invalid size/", and Trim leaves
            ' "Invalid size"; "6 -> 7" becomes "Invalid size/6 -> 7".
            If product.OrderCode.StartsWith("FK-EU") AndAlso
                Not product.OrderCode.ToUpperInvariant.Contains("AIRTRANSFER") AndAlso
               (200 <= CInt(oldOrdercode.size(0))) AndAlso (CInt(oldOrdercode.size(0)) <= 250) AndAlso
               (550 <= CInt(oldOrdercode.size(1))) AndAlso (CInt(oldOrdercode.size(1)) <= 800) Then
                message = ("Invalid size/" & message).Trim("/"c)
            End If
            If Not String.IsNullOrWhiteSpace(message) Then
                ' Records the product's old OrderCode string, which is not changed here, next to
                ' the new code's presentation.
                souvenirBag.Add(New ConversionEvent() With {.eventType = ConversionEventType.Information, .id = CType(product, IIdentifiable).Id, .title = product.Title, .originalOrdercode = product.OrderCode, .convertedOrdercode = newOrdercode.CurrentPresentation, .message = message})
            End If
        Else
            Throw New InvalidOperationException
        End If

        Return newOrdercode
    End Function

    ''' <summary>
    ''' Sets the fields in order and stops at the first failing option, because AndAlso
    ''' short-circuits. Any exception is swallowed, and a series not listed leaves success False.
    ''' </summary>
    Private Function TryCreateOrdercode(infos As OrdercodeInfos, ByRef newOrdercode As Model.IOC.IOrderCode) As Boolean
        Dim success As Boolean = False

        Try
            'VK
            newOrdercode = OCService.GetInstance().GetOrdercode(infos.series, True, True, False)

            Select Case infos.series
                Case "FK-EU"
                    success = TrySetOption(newOrdercode, "01", "01", infos.casing) AndAlso
                                TrySetOption(newOrdercode, "01", "02", infos.blade) AndAlso
                                TrySetOption(newOrdercode, "01", "03", infos.link) AndAlso
                                TrySetOption(newOrdercode, "03", "01", infos.size(0)) AndAlso
                                TrySetOption(newOrdercode, "03", "02", infos.size(1)) AndAlso
                                TrySetOption(newOrdercode, "03", "03", infos.size(2)) AndAlso
                                TrySetOption(newOrdercode, "04", "01", infos.accessory1) AndAlso
                                TrySetOption(newOrdercode, "05", "01", infos.accessory2) AndAlso
                                TrySetOption(newOrdercode, "06", "01", infos.attachment)
                Case "FKS-EU"
                    success = TrySetOption(newOrdercode, "01", "01", infos.casing) AndAlso
                                TrySetOption(newOrdercode, "01", "02", infos.blade) AndAlso
                                TrySetOption(newOrdercode, "01", "03", infos.link) AndAlso
                                TrySetOption(newOrdercode, "03", "01", infos.size(0)) AndAlso
                                TrySetOption(newOrdercode, "03", "02", infos.size(1)) AndAlso
                                TrySetOption(newOrdercode, "03", "03", infos.size(2)) AndAlso
                                TrySetOption(newOrdercode, "04", "01", infos.accessory1) AndAlso
                                TrySetOption(newOrdercode, "05", "01", infos.accessory2) AndAlso
                                TrySetOption(newOrdercode, "06", "01", infos.attachment)
                Case "FKRS-EU"
                    success = TrySetOption(newOrdercode, "01", "01", infos.casing) AndAlso
                                TrySetOption(newOrdercode, "01", "02", infos.blade) AndAlso
                                TrySetOption(newOrdercode, "01", "03", infos.link) AndAlso
                                TrySetOption(newOrdercode, "03", "01", infos.size(0)) AndAlso
                                TrySetOption(newOrdercode, "04", "01", infos.accessory1) AndAlso
                                TrySetOption(newOrdercode, "05", "01", infos.accessory2) AndAlso
                                TrySetOption(newOrdercode, "06", "01", infos.attachment)
                ' FKR-EU shifts the layout: flange takes 01/01, the other 01 options move up by
                ' one, and attachment sits in part 05 rather than 06.
                Case "FKR-EU"
                    success = TrySetOption(newOrdercode, "01", "01", infos.flange) AndAlso
                              TrySetOption(newOrdercode, "01", "02", infos.casing) AndAlso
                              TrySetOption(newOrdercode, "01", "03", infos.blade) AndAlso
                              TrySetOption(newOrdercode, "01", "04", infos.link) AndAlso
                              TrySetOption(newOrdercode, "03", "01", infos.size(0)) AndAlso
                              TrySetOption(newOrdercode, "04", "01", infos.accessory1) AndAlso
                              TrySetOption(newOrdercode, "05", "01", infos.attachment)
            End Select

        Catch ex As Exception

        End Try

        If success Then
            ' The read-back happens only after all options are set, so a value that changed after
            ' its own TrySetOption fails here.
            success = CheckOrdercode(infos, newOrdercode)
        End If

        Return success
    End Function

    ''' <summary>
    ''' Uses the same per-series part/option layout as TryCreateOrdercode. It returns False for a
    ''' series not listed or on any exception.
    ''' </summary>
    Protected Function CheckOrdercode(infos As OrdercodeInfos, newOrdercode As Model.IOC.IOrderCode) As Boolean
        Dim success As Boolean = False

        Try

            Select Case infos.series
                Case "FK-EU"
                    success = CheckOption(newOrdercode, "01", "01", infos.casing) AndAlso
                                CheckOption(newOrdercode, "01", "02", infos.blade) AndAlso
                                CheckOption(newOrdercode, "01", "03", infos.link) AndAlso
                                CheckOption(newOrdercode, "03", "01", infos.size(0)) AndAlso
                                CheckOption(newOrdercode, "03", "02", infos.size(1)) AndAlso
                                CheckOption(newOrdercode, "03", "03", infos.size(2)) AndAlso
                                CheckOption(newOrdercode, "04", "01", infos.accessory1) AndAlso
                                CheckOption(newOrdercode, "05", "01", infos.accessory2) AndAlso
                                CheckOption(newOrdercode, "06", "01", infos.attachment)
                Case "FKS-EU"
                    success = CheckOption(newOrdercode, "01", "01", infos.casing) AndAlso
                                CheckOption(newOrdercode, "01", "02", infos.blade) AndAlso
                                CheckOption(newOrdercode, "01", "03", infos.link) AndAlso
                                CheckOption(newOrdercode, "03", "01", infos.size(0)) AndAlso
                                CheckOption(newOrdercode, "03", "02", infos.size(1)) AndAlso
                                CheckOption(newOrdercode, "03", "03", infos.size(2)) AndAlso
                                CheckOption(newOrdercode, "04", "01", infos.accessory1) AndAlso
                                CheckOption(newOrdercode, "05", "01", infos.accessory2) AndAlso
                                CheckOption(newOrdercode, "06", "01", infos.attachment)
                Case "FKRS-EU"
                    success = CheckOption(newOrdercode, "01", "01", infos.casing) AndAlso
                                CheckOption(newOrdercode, "01", "02", infos.blade) AndAlso
                                CheckOption(newOrdercode, "01", "03", infos.link) AndAlso
                                CheckOption(newOrdercode, "03", "01", infos.size(0)) AndAlso
                                CheckOption(newOrdercode, "04", "01", infos.accessory1) AndAlso
                                CheckOption(newOrdercode, "05", "01", infos.accessory2) AndAlso
                                CheckOption(newOrdercode, "06", "01", infos.attachment)
                Case "FKR-EU"
                    success = CheckOption(newOrdercode, "01", "01", infos.flange) AndAlso
                              CheckOption(newOrdercode, "01", "02", infos.casing) AndAlso
                              CheckOption(newOrdercode, "01", "03", infos.blade) AndAlso
                              CheckOption(newOrdercode, "01", "04", infos.link) AndAlso
                              CheckOption(newOrdercode, "03", "01", infos.size(0)) AndAlso
                              CheckOption(newOrdercode, "04", "01", infos.accessory1) AndAlso
                              CheckOption(newOrdercode, "05", "01", infos.attachment)
            End Select

        Catch ex As Exception

        End Try

        If success = False Then
            newOrdercode = Nothing
        End If

        Return success
    End Function
#End Region

    ''' <summary>
    ''' Several keys share the same pair, and "-" fills either slot of a pair.
    ''' </summary>
    Private Function CreateMappingDictionaryFK_EU() As Dictionary(Of String, Tuple(Of String, String))
        Return New Dictionary(Of String, Tuple(Of String, String)) From {
            {"0", New Tuple(Of String, String)("-", "-")},
            {"11", New Tuple(Of String, String)("-", "R0")},
            {"61", New Tuple(Of String, String)("-", "R0")},
            {"12", New Tuple(Of String, String)("-", "RR")},
            {"62", New Tuple(Of String, String)("-", "RR")},
            {"17", New Tuple(Of String, String)("-", "A0")},
            {"67", New Tuple(Of String, String)("-", "A0")},
            {"43", New Tuple(Of String, String)("-", "0A")},
            {"93", New Tuple(Of String, String)("-", "0A")},
            {"18", New Tuple(Of String, String)("-", "AA")},
            {"68", New Tuple(Of String, String)("-", "AA")},
            {"19", New Tuple(Of String, String)("-", "S0")},
            {"69", New Tuple(Of String, String)("-", "S0")},
            {"20", New Tuple(Of String, String)("-", "SS")},
            {"70", New Tuple(Of String, String)("-", "SS")},
            {"22", New Tuple(Of String, String)("VP", "-")},
            {"72", New Tuple(Of String, String)("VP", "-")},
            {"23", New Tuple(Of String, String)("VP", "S0")},
            {"73", New Tuple(Of String, String)("VP", "S0")},
            {"41", New Tuple(Of String, String)("VP", "-")},
            {"91", New Tuple(Of String, String)("VP", "-")},
            {"42", New Tuple(Of String, String)("VP", "S0")},
            {"92", New Tuple(Of String, String)("VP", "S0")},
            {"24", New Tuple(Of String, String)("ES", "-")},
            {"58", New Tuple(Of String, String)("ES", "SS")},
            {"A8", New Tuple(Of String, String)("ES", "SS")},
            {"44", New Tuple(Of String, String)("E1", "-")},
            {"45", New Tuple(Of String, String)("E2", "-")},
            {"B1", New Tuple(Of String, String)("GL100", "-")},
            {"B2", New Tuple(Of String, String)("GL100", "-")},
            {"B3", New Tuple(Of String, String)("GL100", "SS")},
            {"B4", New Tuple(Of String, String)("GL100", "SS")}
        }
    End Function

#Region "Ordercode aktualisierung"

    ''' <summary>
    ''' Nothing counts as success and leaves the option untouched. Otherwise the key is tried with
    ''' suffix _BF, then _BLF (each only if it exists and is Enabled), then plain, and finally as a
    ''' dynamic signature holding the raw text. Success is judged by reading CurrentSignature back.
    ''' Example: with "Z00_BF" disabled and no "Z00_BLF", an existing "Z00" is chosen.
    ''' </summary>
    Protected Overloads Overrides Function TrySetOption(ordercode As Model.IOC.IOrderCode, partKey As String, optKey As String, signature As String) As Boolean
        Dim retVal As Boolean = False
        If signature IsNot Nothing Then
            With ordercode.GetPart(partKey).GetOption(optKey)
                Dim sigSet = .GetSignatures()
                Dim s As Model.IOC.ISignature = Nothing
                If (sigSet.Exists(signature & "_BF") = True AndAlso .GetSignature(signature & "_BF").State = Model.Enumeration.AccessStateSignature.Enabled) Then
                    'backfire
                    .SetCurrent(signature & "_BF")
                    retVal = (.CurrentSignature.SignaturKey = signature & "_BF")
                ElseIf (sigSet.Exists(signature & "_BLF") = True AndAlso .GetSignature(signature & "_BLF").State = Model.Enumeration.AccessStateSignature.Enabled) Then
                    'balanced-leakage-fire
                    .SetCurrent(signature & "_BLF")
                    retVal = (.CurrentSignature.SignaturKey = signature & "_BLF")
                ElseIf (sigSet.Exists(signature) = True) Then
                    'normal
                    .SetCurrent(signature)
                    retVal = (.CurrentSignature.SignaturKey = signature)
                Else
                    'Dynamisch
                    s = .CreateDynamicSignature()
                    s.SetValue(Of String)(signature)
                    CType(s, Model.OC.Signature).SetPresentation(signature)
                    .SetCurrent(s)
                    retVal = (.CurrentSignature.SignaturKey = "DYNAMIC" AndAlso .CurrentSignature.Presentation = signature)
                End If
            End With
        Else
            retVal = True
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Accepts the plain key or its _BF or _BLF variants, or, for a dynamic signature, a matching
    ''' presentation; Nothing is always accepted.
    ''' </summary>
    Protected Overloads Overrides Function CheckOption(ordercode As Model.IOC.IOrderCode, partKey As String, optKey As String, signature As String) As Boolean
        Dim retVal As Boolean = False
        Dim curSignature As Model.IOC.ISignature = ordercode.GetPart(partKey).GetOption(optKey).CurrentSignature
        If signature Is Nothing Then
            retVal = True
        Else
            If (curSignature.SignaturKey = "DYNAMIC") Then
                retVal = (curSignature.Presentation = signature)
            Else
                retVal = {signature, signature & "_BF", signature & "_BLF"}.Contains(curSignature.SignaturKey)
            End If
        End If

        ' A size mismatch in part 03 is still accepted inside fixed ranges: option 01 at 200-250
        ' and option 02 at 550-800; option 03 has no fallback. Example: an unmatched size(1) of
        ' "600" passes. The signature must be numeric here for CInt.
        If Not retVal AndAlso partKey = "03" Then
            'Die Pürüfung auf gültigen Wert erfolgt in den Einzelteilen auf dem 1. Wert, auf den 2. und 3., wenn diese bekannt sind
            Dim val As Integer = CInt(signature)
            Select Case optKey
                Case "01"
                    retVal = ((200 <= val) AndAlso (val <= 250))
                Case "02"
                    retVal = ((550 <= val) AndAlso (val <= 800))
            End Select
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Gets the series' settings set from the settings service, with SettingsDataHelper turning the
    ''' series string into the set's enum key.
    ''' </summary>
    Protected Function GetSettingsSet(series As String) As SettingsDataSet
        Return ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)().GetSettings(Of SettingsData)(Nothing).SettingsSets(SettingsDataHelper.GetEnumBySeries(series))
    End Function

#End Region

End Class
