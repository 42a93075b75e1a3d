' Converts stored fire damper items along the same path as FireDampersConverter: parse the saved
' order code, build a new one, fill a factory-created data object from the item's XML, push it to
' the project service, then overwrite the item's order code. It differs in reading flat XML node
' names such as "_pressureDropResult" instead of nested value, min and max nodes. It also reads
' the calculation mode by enum text, copies the weight result, and skips one segment after the
' series for all four EU series.
Imports System.Collections.Generic
Imports System.Xml.Linq
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Services

Public Class FireDampersEUConverter_210_To_211
    Inherits AbstractFireDampersEUConverter

    Protected Overrides Sub ConvertProjectItem(item As Core.IItem, xmlDocument As XDocument, souvenirBag As List(Of AbstractProjectItemConverter.ConversionEvent))
        Dim prodItem = DirectCast(item, Core.IProductItem)

        Dim infos = ParseOrdercode(prodItem.OrderCode)

        Dim oc = CreateOrdercode(prodItem, infos, souvenirBag)

        Dim settings = GetSettingsSet(oc.Serie)
        Dim data = FireDampersDataFactory.CreateDataByOrdercode(oc, settings)

        With data
            .Quantity = CInt(GetDoubleValue(xmlDocument, "_Quantity"))
            .SpezialModificationFlag = CInt(GetDoubleValue(xmlDocument, "_SpezialModificationFlag"))
            .SpezialOrderCode = GetStringValue(xmlDocument, "_SpezialOrderCode")
            .SpezialPriceGroup = GetStringValue(xmlDocument, "_SpezialPriceGroup")
            .SpezialPriceValue = GetDoubleValue(xmlDocument, "_SpezialPriceValue")
            .VolumeflowEU = GetDoubleValue(xmlDocument, "_Volumeflow", "_Value")
            .VolumeflowMin = GetDoubleValue(xmlDocument, "_Volumeflow", "_MinValue")
            .VolumeflowMax = GetDoubleValue(xmlDocument, "_Volumeflow", "_MaxValue")
            ' The calculation mode is stored as enum text and parsed by
            ' GetEFireDamperCalculationModeValue, not derived from a "true" flag.
            .CalculationMode = GetEFireDamperCalculationModeValue(xmlDocument, "_CalculationMode")
            .PressureDropResult = GetDoubleValue(xmlDocument, "_pressureDropResult")
            .PressureDropMin = GetDoubleValue(xmlDocument, "_pressureDropMin")
            .PressureDropMax = GetDoubleValue(xmlDocument, "_pressureDropMax")
            .SoundPowerLevelResult = GetDoubleValue(xmlDocument, "_soundPowerLevelResult")
            .SoundPowerMin = GetDoubleValue(xmlDocument, "_soundPowerMin")
            .SoundPowerMax = GetDoubleValue(xmlDocument, "_soundPowerMax")
            .UpstreamVelocity = GetDoubleValue(xmlDocument, "_upstreamVelocity")
            .UpstreamVelocityMin = GetDoubleValue(xmlDocument, "_upstreamVelocityMin")
            .UpstreamVelocityMax = GetDoubleValue(xmlDocument, "_upstreamVelocityMax")
            ' The weight result is copied too, which FireDampersConverter does not do.
            .WeightResult = GetDoubleValue(xmlDocument, "_weightResult")
            .Id = item.Id
        End With
        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.Services.IProjectService).UpdateData(data)
        prodItem.OrderCode = oc.CurrentPresentation

    End Sub

    Protected Overrides Function ParseOrdercode(ordercode As String) As OrdercodeInfos
        Dim foo = New OrdercodeInfos

        Dim orderCodeParts As String() = ordercode.Split("/"c)
        Dim orderCodeIdx As Integer = 0
        Dim splittedSeries = orderCodeParts(orderCodeIdx).Split("-"c)
        foo.series = $"{splittedSeries(0)}-{splittedSeries(1)}"

        foo.casing = If(splittedSeries.Contains("1"), "1", If(splittedSeries.Contains("2"), "2", Nothing))
        foo.blade = If(splittedSeries.Contains("6"), "6", If(splittedSeries.Contains("7"), "7", Nothing))
        foo.link = If(splittedSeries.Contains("W"), "W", Nothing)
        foo.flange = If(splittedSeries.Contains("FL"), "FL", Nothing)

        ' All four listed series have an extra segment after the series that is skipped without
        ' being read; for any other series the size comes straight from the second segment.
        If {"FK-EU", "FKS-EU", "FKRS-EU", "FKR-EU"}.Contains(foo.series) Then
            orderCodeIdx += 1
        End If

        orderCodeIdx += 1
        ' For example, "FK-EU/xx/400x300/k/Z45" skips "xx", gives size 400 and 300, looks up "k"
        ' for the accessories and takes "Z45" as the attachment.
        foo.size = orderCodeParts(orderCodeIdx).Split("x"c)

        If {"FK-EU"}.Contains(foo.series) Then
            orderCodeIdx += 1
            Dim key = orderCodeParts(orderCodeIdx)
            Dim accessories = MappingDictionaryFK_EU(key)
            foo.accessory1 = accessories.Item1
            foo.accessory2 = accessories.Item2
        ElseIf {"FKS-EU", "FKRS-EU"}.Contains(foo.series) Then
            orderCodeIdx += 1
            ' "0" and "00" become "0" for the first accessory and "00" for the second.
            foo.accessory1 = If(orderCodeParts(orderCodeIdx) = "0" OrElse orderCodeParts(orderCodeIdx) = "00", "0", orderCodeParts(orderCodeIdx))
            orderCodeIdx += 1
            foo.accessory2 = If(orderCodeParts(orderCodeIdx) = "0" OrElse orderCodeParts(orderCodeIdx) = "00", "00", orderCodeParts(orderCodeIdx))
        ElseIf {"FKR-EU"}.Contains(foo.series) Then
            orderCodeIdx += 1
            foo.accessory1 = If(orderCodeParts(orderCodeIdx) = "0" OrElse orderCodeParts(orderCodeIdx) = "00", "00", orderCodeParts(orderCodeIdx))
        End If

        ' For series outside these four the attachment is left unset, so such codes need only a
        ' series segment and a size segment.
        If {"FK-EU", "FKS-EU", "FKR-EU", "FKRS-EU"}.Contains(foo.series) Then
            orderCodeIdx += 1
            foo.attachment = orderCodeParts(orderCodeIdx)
        End If
        Return foo
    End Function

    Protected Function GetEFireDamperCalculationModeValue(doc As XDocument, ParamArray nodeNames() As String) As EFireDamperCalculationMode
        Dim tmpStr As String = GetStringValue(doc, nodeNames)

        ' Enum.Parse accepts a member name or a numeric string and throws ArgumentException for
        ' anything else; the result passes through CInt and is converted back to the enum type on
        ' return.
        Return CInt(System.[Enum].Parse(GetType(EFireDamperCalculationMode), tmpStr))
    End Function
End Class
