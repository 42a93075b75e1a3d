' Converts one stored fire damper item to the new data model. The item's order code string is
' parsed into OrdercodeInfos and rebuilt through the base CreateOrdercode. It is then turned into
' DampersEUData using the settings for its series. The data is filled with the values saved in the
' item's XML and sent to the project service, and the item finally receives the new code's
' presentation string.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Settings

Public Class FireDampersEUConverter_211_To_213
    Inherits AbstractFireDampersEUConverter
    '## FireDampersEU

    Protected Overrides Sub ConvertProjectItem(item As IItem, xmlDocument As Xml.Linq.XDocument, souvenirBag As List(Of ConversionEvent))
        ' CreateOrdercode runs while pitem.OrderCode still holds the old string, which the
        ' ConversionEvent records as original. An exception there leaves the item unchanged.
        Dim pitem As IProductItem = CType(item, IProductItem)

        Dim oldOC As OrdercodeInfos = ParseOrdercode(pitem.OrderCode)
        Dim ordercode As Model.IOC.IOrderCode = CreateOrdercode(pitem, oldOC, souvenirBag)

        Dim sset As SettingsDataSet = GetSettingsSet(ordercode.Serie)

        Dim data As DampersEUData = Nothing

        data = FireDampersDataFactory.CreateDataByOrdercode(ordercode, sset)

        With data
            ' These XML values are read as doubles and converted with CInt, which rounds half to
            ' even.
            .Quantity = CInt(GetDoubleValue(xmlDocument, "_Quantity"))
            .SpezialModificationFlag = CInt(GetDoubleValue(xmlDocument, "_SpezialModificationFlag"))
            .SpezialOrderCode = GetStringValue(xmlDocument, "_SpezialOrderCode")
            .SpezialPriceGroup = GetStringValue(xmlDocument, "_SpezialPriceGroup")
            .SpezialPriceValue = GetDoubleValue(xmlDocument, "_SpezialPriceValue")
            ' Value, minimum and maximum are child nodes of _Volumeflow.
            .VolumeflowEU = GetDoubleValue(xmlDocument, "_Volumeflow", "_Value")
            .VolumeflowMin = GetDoubleValue(xmlDocument, "_Volumeflow", "_MinValue")
            .VolumeflowMax = GetDoubleValue(xmlDocument, "_Volumeflow", "_MaxValue")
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
            .WeightResult = GetDoubleValue(xmlDocument, "_weightResult")

            .Id = CType(item, IIdentifiable).Id
        End With

        ServiceLocator.Current.GetInstance(Of IProjectService)().UpdateData(data)

        pitem.OrderCode = ordercode.CurrentPresentation
    End Sub

    ''' <summary>
    ''' Example: "FK-EU-1-7-W/A/200x600x375/VP/S0/ZA03" gives series FK-EU, casing 1, blade 7, link
    ''' W, size {200,600,375}, accessory1 VP, accessory2 S0 and attachment ZA03, with part "A"
    ''' skipped.
    ''' </summary>
    Protected Overrides Function ParseOrdercode(ordercode As String) As OrdercodeInfos
        Dim infos As New OrdercodeInfos
        Dim idx As Integer = 0
        Dim parts() As String = ordercode.Split("/"c)
        Dim w() As String = parts(idx).Split("-"c)

        infos.series = String.Format("{0}-{1}", w(0), w(1))
        ' Exact token match on the dash-separated words; casing prefers "1" over "2", blade "6"
        ' over "7".
        infos.casing = If(w.Contains("1"), "1", If(w.Contains("2"), "2", Nothing))
        infos.blade = If(w.Contains("6"), "6", If(w.Contains("7"), "7", Nothing))
        infos.link = If(w.Contains("W"), "W", Nothing)
        infos.flange = If(w.Contains("FL"), "FL", Nothing)

        ' Known series skip one slash part before the size; any other series reads the size from
        ' parts(1) and leaves the later fields Nothing.
        If {"FK-EU", "FKS-EU", "FKRS-EU", "FKR-EU"}.Contains(infos.series) Then
            idx += 1
        End If

        idx += 1
        infos.size = parts(idx).Split("x"c)

        If {"FK-EU", "FKS-EU", "FKRS-EU"}.Contains(infos.series) Then
            idx += 1
            infos.accessory1 = parts(idx)
            idx += 1
            infos.accessory2 = parts(idx)
        ElseIf {"FKR-EU"}.Contains(infos.series) Then
            idx += 1
            infos.accessory1 = parts(idx)
        End If

        If {"FK-EU", "FKS-EU", "FKR-EU", "FKRS-EU"}.Contains(infos.series) Then
            idx += 1
            infos.attachment = parts(idx)
        End If

        Return infos
    End Function

#Region "Helpers"

    ''' <summary>
    ''' Enum.Parse throws on a stored name that is not a member of EFireDamperCalculationMode.
    ''' </summary>
    Protected Shadows Function GetEFireDamperCalculationModeValue(doc As Xml.Linq.XDocument, ParamArray nodeNames() As String) As EFireDamperCalculationMode
        Return CType([Enum].Parse(GetType(EFireDamperCalculationMode), MyBase.GetStringValue(doc, nodeNames)), EFireDamperCalculationMode)
    End Function
#End Region

End Class
