' Migrates stored fire damper items. The saved order code is parsed into OrdercodeInfos, a new
' order code is built from it, and a data object from FireDampersDataFactory is filled from the
' item's XML and handed to the project service. Only after that update is the item's order code
' replaced by the new presentation, so the old code is the source for the whole conversion.
Imports System.Collections.Generic
Imports System.Xml.Linq
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Model.IOC

Public Class FireDampersConverter
    Inherits AbstractFireDampersEUConverter

    Protected Overrides Sub ConvertProjectItem(item As Core.IItem, xmlDocument As XDocument, souvenirBag As List(Of AbstractProjectItemConverter.ConversionEvent))
        Dim prodItem = DirectCast(item, Core.IProductItem)

        ' Parsing must come before CreateOrdercode, because the new order code is built from these
        ' segments.
        Dim infos = ParseOrdercode(prodItem.OrderCode)

        Dim oc = CreateOrdercode(prodItem, infos, souvenirBag)
        Dim data = FireDampersDataFactory.CreateDataByOrdercode(oc, GetSettingsSet(oc.Serie))

        With data
            .Quantity = CInt(GetDoubleValue(xmlDocument, "_Quantity"))
            .SpezialModificationFlag = CInt(GetDoubleValue(xmlDocument, "_SpezialModificationFlag"))
            .SpezialOrderCode = GetStringValue(xmlDocument, "_SpezialOrderCode")
            .SpezialPriceGroup = GetStringValue(xmlDocument, "_SpezialPriceGroup")
            .SpezialPriceValue = GetDoubleValue(xmlDocument, "_SpezialPriceValue")
            .VolumeflowEU = GetDoubleValue(xmlDocument, "_Volumeflow", "_Value")
            .VolumeflowMin = GetDoubleValue(xmlDocument, "_Volumeflow", "_MinValue")
            .VolumeflowMax = GetDoubleValue(xmlDocument, "_Volumeflow", "_MaxValue")
            ' The string "true" maps to mode value 0 and any other value maps to 1; the comparison
            ' is case-sensitive.
            .CalculationMode = CType((If(GetStringValue(xmlDocument, "_IsVolumeFlowSelected") = "true", 0, 1)), EFireDamperCalculationMode)
            .PressureDropResult = GetDoubleValue(xmlDocument, "_airPressureDrop", "_Value")
            .PressureDropMin = GetDoubleValue(xmlDocument, "_airPressureDrop", "_MinValue")
            .PressureDropMax = GetDoubleValue(xmlDocument, "_airPressureDrop", "_MaxValue")
            .SoundPowerLevelResult = GetDoubleValue(xmlDocument, "_soundPowerLevel", "_Value")
            .SoundPowerMin = GetDoubleValue(xmlDocument, "_soundPowerLevel", "_MinValue")
            .SoundPowerMax = GetDoubleValue(xmlDocument, "_soundPowerLevel", "_MaxValue")
            .UpstreamVelocity = GetDoubleValue(xmlDocument, "_ductVelocity", "_Value")
            .UpstreamVelocityMin = GetDoubleValue(xmlDocument, "_ductVelocity", "_MinValue")
            .UpstreamVelocityMax = GetDoubleValue(xmlDocument, "_ductVelocity", "_MaxValue")
            .Id = item.Id
        End With

        ' The data is stored first; the item's order code is replaced only afterwards.
        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.Services.IProjectService).UpdateData(data)
        prodItem.OrderCode = oc.CurrentPresentation
    End Sub

    Protected Overrides Function ParseOrdercode(ordercode As String) As OrdercodeInfos
        Dim foo = New OrdercodeInfos

        ' Segments are separated by "/", and the first holds the series and its options joined by
        ' "-". For example, "FKS-EU-2-W/300x200/0/00/Z43" yields series "FKS-EU", casing "2", no
        ' blade, link "W", size 300 and 200, accessories "0" and "00", and attachment "Z43".
        Dim orderCodeParts As String() = ordercode.Split("/"c)
        Dim orderCodeIdx As Integer = 0
        Dim splittedSeries = orderCodeParts(orderCodeIdx).Split("-"c)
        foo.series = $"{splittedSeries(0)}-{splittedSeries(1)}"

        ' Contains compares whole tokens, so "1" or "FL" match only a token equal to them. When
        ' both "1" and "2" appear, "1" wins, and "6" takes priority over "7" in the same way.
        foo.casing = If(splittedSeries.Contains("1"), "1", If(splittedSeries.Contains("2"), "2", Nothing))
        foo.blade = If(splittedSeries.Contains("6"), "6", If(splittedSeries.Contains("7"), "7", Nothing))
        foo.link = If(splittedSeries.Contains("W"), "W", Nothing)
        foo.flange = If(splittedSeries.Contains("FL"), "FL", Nothing)

        ' FKR-EU and FKRS-EU codes carry one extra segment before the size, which is skipped
        ' without being read.
        If {"FKR-EU", "FKRS-EU"}.Contains(foo.series) Then
            orderCodeIdx += 1
        End If

        orderCodeIdx += 1
        foo.size = orderCodeParts(orderCodeIdx).Split("x"c)

        If {"FK-EU"}.Contains(foo.series) Then
            orderCodeIdx += 1
            Dim key = orderCodeParts(orderCodeIdx)
            ' For FK-EU a single segment supplies both accessories through MappingDictionaryFK_EU.
            Dim accessories = MappingDictionaryFK_EU(key)
            foo.accessory1 = accessories.Item1
            foo.accessory2 = accessories.Item2
        ElseIf {"FKS-EU", "FKRS-EU"}.Contains(foo.series) Then
            orderCodeIdx += 1
            ' "0" and "00" are normalised to "0" for the first accessory and to "00" for the
            ' second, so both spellings give the same result.
            foo.accessory1 = If(orderCodeParts(orderCodeIdx) = "0" OrElse orderCodeParts(orderCodeIdx) = "00", "0", orderCodeParts(orderCodeIdx))
            orderCodeIdx += 1
            foo.accessory2 = If(orderCodeParts(orderCodeIdx) = "0" OrElse orderCodeParts(orderCodeIdx) = "00", "00", orderCodeParts(orderCodeIdx))
        ElseIf {"FKR-EU"}.Contains(foo.series) Then
            orderCodeIdx += 1
            ' For FKR-EU the single accessory turns either spelling into "00".
            foo.accessory1 = If(orderCodeParts(orderCodeIdx) = "0" OrElse orderCodeParts(orderCodeIdx) = "00", "00", orderCodeParts(orderCodeIdx))
        End If

        orderCodeIdx += 1
        ' The segment after the last one consumed is the attachment; too few segments raise
        ' IndexOutOfRangeException here or earlier.
        foo.attachment = orderCodeParts(orderCodeIdx)

        Return foo
    End Function
End Class
