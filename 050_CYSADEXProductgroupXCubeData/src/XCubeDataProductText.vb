' Builds a localized technical data sheet for a selected air-handling unit as one string, either
' as plain text or as HTML depending on a flag in the input. GetProductDataText checks its input,
' copies its parts into instance fields and then calls one private builder per section. Each
' builder reads those fields, fills a small DataTable with translated labels and unit-converted
' values, and renders it through AsTextTable. The supply and extract blocks reuse the same
' builders, and a supplyAir flag switches which flow, report data and result values they read. The
' builders depend on fields set at the start of GetProductDataText, the only public method, so an
' instance keeps the state of its last call.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Productgroup.XCube.Data.Calculator

''' <summary>
''' Apart from the two services resolved in the constructor, the fields below are per-call state.
''' Each successful call to GetProductDataText overwrites the input-derived fields before any
''' section is built.
''' </summary>
Public Class XCubeDataProductText

#Region "Fields"
    ''' <summary>
    ''' ConvertToUnit uses this service to turn stored SI values into the display unit system. It is
    ''' resolved once, in the constructor.
    ''' </summary>
    Private _ConversionService As CYSADEX.Core.ISystemOfUnitsConversionService
    ''' <summary>
    ''' The computed result for the chosen unit, and the source of report data, classes and seasonal
    ''' values. It is assigned only after the guards in GetProductDataText pass, so it is never
    ''' Nothing while a section builder runs from that method.
    ''' </summary>
    Private _CurrentResultSelection As XCubeResult
    ''' <summary>
    ''' Used by GetProductDataText and GetFooterFan. The other builders resolve their own
    ''' ITranslatingService from the locator on each call.
    ''' </summary>
    Private _TranslateService As CYSADEX.Core.ITranslatingService
    ''' <summary>
    ''' Unit options such as heat recovery type, filter class, operating side and device division.
    ''' These choose between alternative rows and texts.
    ''' </summary>
    Private _XCubeOptionsData As XCubeOptionsData
    ''' <summary>
    ''' Input volume flows and external pressures for both air sides. Almost every builder reads the
    ''' flow for the side it is rendering.
    ''' </summary>
    Private _XCubeInputData As XCubeInputData
    ''' <summary>
    ''' Winter and summer air states. They supply the inlet temperature and humidity rows of the WRG
    ''' table.
    ''' </summary>
    Private _XCubeAirData As XCubeAirData
    ''' <summary>
    ''' This field and _AcousticData are preformatted text blocks, inserted unchanged near the end
    ''' of the sheet. Neither is checked for Nothing, and String.Format writes a Nothing argument as
    ''' an empty string.
    ''' </summary>
    Private _NrvuText As String
    Private _AcousticData As String
    Private _XCubeType As String
    ''' <summary>
    ''' Passed to every AsTextTable call, so all sections of one sheet use the same output mode.
    ''' </summary>
    Private _Html As Boolean
#End Region


#Region "Constructor"
    ''' <summary>
    ''' Both services come from the global CommonServiceLocator, so ServiceLocator.Current must be
    ''' configured with them before an instance is created.
    ''' </summary>
    Public Sub New()
        _ConversionService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ISystemOfUnitsConversionService)
        _TranslateService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)
    End Sub
#End Region

    ''' <summary>
    ''' Returns String.Empty when the input, or any of its four required parts, is missing, and does
    ''' so before any field is assigned. Otherwise it joins the sections in a fixed order: technical
    ''' data, supply air block, extract air block, acoustic results, the NrvuText block, the energy
    ''' class line and a closing remark. Sections are separated mainly by Environment.NewLine, with
    ''' some explicit vbCrLf pairs.
    ''' </summary>
    Public Function GetProductDataText(xcubedataproducttextin As XCubeDataProductTextIn) As String
        If xcubedataproducttextin Is Nothing Then Return String.Empty
        If xcubedataproducttextin.ProjectResultSelection Is Nothing Then Return String.Empty
        If xcubedataproducttextin.XCubeAirData Is Nothing Then Return String.Empty
        If xcubedataproducttextin.XCubeInputData Is Nothing Then Return String.Empty
        If xcubedataproducttextin.XCubeOptionsData Is Nothing Then Return String.Empty

        ' The builders below take only side and header flags as parameters and read everything
        ' else from these fields. The fields must therefore be assigned before the first section
        ' is built.
        _CurrentResultSelection = xcubedataproducttextin.ProjectResultSelection
        _XCubeOptionsData = xcubedataproducttextin.XCubeOptionsData
        _XCubeInputData = xcubedataproducttextin.XCubeInputData
        _XCubeAirData = xcubedataproducttextin.XCubeAirData
        _NrvuText = xcubedataproducttextin.NrvuText
        _AcousticData = xcubedataproducttextin.AcousticData
        _Html = xcubedataproducttextin.Html

        'Heatrecovery
        Dim WrgType As String = String.Empty
        ' Any heat recovery type other than Rotor gets the counter flow plate text. The input's
        ' WrgType is appended after a space, and the same heading is used in both the supply and
        ' the extract block.
        If _XCubeOptionsData.HeatRecoveryType = HeatRecoveryType.Rotor Then
            WrgType = String.Format("{0} {1}", _TranslateService.Translate("Heat recovery – Heat wheel (rotary heat exchanger)"), xcubedataproducttextin.WrgType)
        Else
            WrgType = String.Format("{0} {1}", _TranslateService.Translate("Heat recovery – Counter flow plate heat exchanger"), xcubedataproducttextin.WrgType)
        End If

        Dim PDText As String
        'First Titel
        Dim parttext As String = _TranslateService.Translate("Technical data").ToUpper
        ' parttext.Count counts characters through LINQ, so the dash line is exactly as long as
        ' the translated title. For example, a 14-character title gets 14 dashes.
        Dim underline As String = New String("-", parttext.Count)

        PDText = parttext
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, underline)
        ' The technical data section is rendered without a header row. Every section call made by
        ' this method passes False for firstrowisheader.
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetProductDataTextForTechnicalData(False))

        'Blockhead:Suplpy air
        parttext = _TranslateService.Translate("Supply air")
        underline = New String("-", parttext.Count)
        ' Repeating {1} emits two line breaks, which leaves an empty line before each block title.
        PDText = String.Format("{0}{1}{1}{2}", PDText, Environment.NewLine, parttext)
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, underline)

        'First group: Intake chamber
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, _TranslateService.Translate("Intake chamber/discharge chamber"))
        ' In the supply block the fuller chamber table, with damper and material rows, comes first
        ' and the shorter AirChamber table follows after the motor. The extract block uses the two
        ' in reverse order.
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetProductDataTextForChamber(True, False))

        'First group: Filter
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, _TranslateService.Translate("Filters"))
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetProductDataTextForFilter(True, False))

        'First group: WRG
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, WrgType)
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetProductDataTextForWRG(False))

        'First group: Fan
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, _TranslateService.Translate("Fan") + "     *1) *2)")
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetProductDataTextForFan(True, False))
        ' A fixed underscore rule separates the fan values from their footnotes.
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, "____________________")
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetFooterFan(True, False, "*1)", "*2)"))

        'First group: Motor
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, _TranslateService.Translate("Motor"))
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetProductDataTextForMotor(True, False))

        'Second group: Intake chamber
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, _TranslateService.Translate("Intake chamber/discharge chamber"))
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetProductDataTextForAirChamber(True, False))

        'Second group: Damper
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, _TranslateService.Translate("XCubeDamper"))
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetProductDataTextForDamper(True, False))

        'Blockhead:Extract air
        parttext = _TranslateService.Translate("Extract air")
        underline = New String("-", parttext.Count)
        PDText = String.Format("{0}{1}{1}{2}", PDText, Environment.NewLine, parttext)
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, underline)

        'First group: Intake chamber
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, _TranslateService.Translate("Intake chamber/discharge chamber"))
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetProductDataTextForAirChamber(False, False))

        'First group: Filter
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, _TranslateService.Translate("Filters"))
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetProductDataTextForFilter(False, False))

        'First group: WRG
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, WrgType)
        ' The extract side adds only its own pressure-drop row here. The seasonal supply and
        ' extract figures appear once, in the supply block's WRG table.
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetProductDataTextForWRGExtract(False))

        'First group: Fan
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, _TranslateService.Translate("Fan") + "     *3) *4)")
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetProductDataTextForFan(False, False))
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, "____________________")
        ' The markers *3) and *4) replace the placeholders in the remark texts so they match the
        ' extract fan heading above.
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetFooterFan(True, False, "*3)", "*4)"))

        'First group: Motor
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, _TranslateService.Translate("Motor"))
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetProductDataTextForMotor(False, False))

        'Second group: Intake chamber
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, _TranslateService.Translate("Intake chamber/discharge chamber"))
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetProductDataTextForChamber(False, False))

        'Second group: Damper
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, _TranslateService.Translate("XCubeDamper"))
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, GetProductDataTextForDamper(False, False))

        'Acoustic part 1
        parttext = _TranslateService.Translate("Acoustic results")
        underline = New String("-", parttext.Count)
        PDText = String.Format("{0}{1}{1}{2}", PDText, Environment.NewLine, parttext)
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, underline)
        ' The acoustic text is inserted unchanged below its underlined title.
        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, _AcousticData)

        ' Four explicit CR/LF pairs, plus the line break from the next format call, leave a wide
        ' gap before the NrvuText block.
        PDText = PDText & vbCrLf
        PDText = PDText & vbCrLf
        PDText = PDText & vbCrLf
        PDText = PDText & vbCrLf

        PDText = String.Format("{0}{1}{2}", PDText, Environment.NewLine, _NrvuText)

        'Eurovent energy efficiency
        Dim Resultexcube As CYSADEX.Core.Forms.EuroventClass = _CurrentResultSelection.EuroventLabel
        Dim euroventClassName As String = System.Enum.GetName(GetType(CYSADEX.Core.Forms.EuroventClass), Resultexcube)
        PDText = PDText & vbCrLf
        ' The format has no separator because the line break was appended just before it.
        PDText = String.Format("{0}{1}", PDText, _TranslateService.Translate("Eurovent energy efficiency") & ": " & euroventClassName)

        'Remark
        PDText = PDText & vbCrLf
        PDText = PDText & vbCrLf
        ' The translated closing remark is followed by one final CR/LF.
        PDText = String.Format("{0}{1}", PDText, _TranslateService.Translate("XCubeCofiguratorRemark"))
        PDText = PDText & vbCrLf
        Return PDText
    End Function

    ''' <summary>
    ''' The argument is an SI value. The service returns it in the display unit for the given eUnit,
    ''' and every caller rounds the result itself.
    ''' </summary>
    Private Function ConvertToUnit(uiValue As Double, unit As Tools.Interchange.clsUnits.eUnit) As Double
        Return _ConversionService.ConvertFromSItoUI(uiValue, unit)
    End Function
    ''' <summary>
    ''' Two-column chamber table. It holds the flow for the chosen side, fixed damper, material,
    ''' closing, leakage, make and connector texts, and the connection width and height when a
    ''' result exists. Both columns are strings, so each number is formatted together with its unit
    ''' label before it goes into the row.
    ''' </summary>
    Private Function GetProductDataTextForChamber(supplyAir As Boolean, firstrowisheader As Boolean) As String

        Dim t As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        ' GetMetricShortCut supplies only the unit labels printed next to the numbers. The numbers
        ' themselves come from ConvertToUnit.
        Dim units As Tools.Interchange.clsUnits = GetMetricShortCut()

        Dim dtChamber As New DataTable("Chamber")
        dtChamber.Columns.Add("Description", Type.GetType("System.String"))
        dtChamber.Columns.Add("Value", Type.GetType("System.String"))

        ' Starts from the supply flow and switches to the extract flow when supplyAir is False.
        ' The Filter, Fan and AirChamber builders follow the same pattern.
        Dim VolumeFlowRate As Double = _XCubeInputData.SupplyAirVolumeflow
        If supplyAir = False Then VolumeFlowRate = _XCubeInputData.ExtractAirVolumeflow

        Dim dr As DataRow = dtChamber.NewRow
        dr(0) = t.Translate("Volume flow rate")
        ' Math.Round without a digit count gives a whole number and uses banker's rounding by
        ' default. A converted 1234.5 therefore shows as 1234, and 1235.5 as 1236.
        dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(VolumeFlowRate, Tools.Interchange.clsUnits.eUnit.m3_h)), units.Unit(Tools.Interchange.clsUnits.eUnit.m3_h))
        dtChamber.Rows.Add(dr)

        dr = dtChamber.NewRow
        dr(0) = t.Translate("Multileaf damper")
        dr(1) = t.Translate("JZ-G2")
        dtChamber.Rows.Add(dr)

        dr = dtChamber.NewRow
        dr(0) = t.Translate("Material1")
        dr(1) = t.Translate("Aluminium")
        dtChamber.Rows.Add(dr)

        dr = dtChamber.NewRow
        dr(0) = t.Translate("Closing mechanism")
        dr(1) = t.Translate("Antistatic special plastic gears (at both ends)")
        dtChamber.Rows.Add(dr)

        dr = dtChamber.NewRow
        dr(0) = t.Translate("Leakage class")
        dr(1) = String.Format("{0}{1} {2}", "2 (", t.Translate("according to"), "EN 1751)")
        dtChamber.Rows.Add(dr)

        dr = dtChamber.NewRow
        dr(0) = t.Translate("Make1")
        dr(1) = t.Translate("FENTARIO")
        dtChamber.Rows.Add(dr)

        dr = dtChamber.NewRow
        dr(0) = t.Translate("Connector")
        dr(1) = t.Translate("Noise insulating connector")
        dtChamber.Rows.Add(dr)

        ' This branch always runs when reached from GetProductDataText, because that method
        ' returns early when the result selection is missing.
        If _CurrentResultSelection IsNot Nothing Then
            ' The stored width is divided by 1000 before conversion because the service takes SI
            ' input. A stored 1200 reaches the service as 1.2, together with the mm display unit.
            Dim width As Double = _CurrentResultSelection.ReportData.ChannelDockingWidth

            dr = dtChamber.NewRow
            dr(0) = t.Translate("Width of connection")
            dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(width / 1000, Tools.Interchange.clsUnits.eUnit.mm)), units.Unit(Tools.Interchange.clsUnits.eUnit.mm))
            dtChamber.Rows.Add(dr)

            Dim height As Double = _CurrentResultSelection.ReportData.ChannelDockingHeight

            dr = dtChamber.NewRow
            dr(0) = t.Translate("Height of connection")
            dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(height / 1000, Tools.Interchange.clsUnits.eUnit.mm)), units.Unit(Tools.Interchange.clsUnits.eUnit.mm))
            dtChamber.Rows.Add(dr)
        End If
        ' Renders the rows in insertion order through the AsTextTable extension, using the
        ' per-call _Html mode.
        Return dtChamber.AsTextTable(_Html, firstrowisheader)
    End Function


    ''' <summary>
    ''' Filter table. It holds the flow, a fixed type and variant, the class text from the options,
    ''' result-based pressure drops, area and filter type, and fixed frame, maintenance, make and
    ''' energy class rows. The filter type comes from the default filter accessory.
    ''' </summary>
    Private Function GetProductDataTextForFilter(supplyAir As Boolean, firstrowisheader As Boolean) As String

        Dim t As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim units As Tools.Interchange.clsUnits = GetMetricShortCut()

        Dim dtFilter As New DataTable("Filters")
        dtFilter.Columns.Add("Description", Type.GetType("System.String"))
        dtFilter.Columns.Add("Value", Type.GetType("System.String"))

        Dim VolumeFlowRate As Double = _XCubeInputData.SupplyAirVolumeflow

        If supplyAir = False Then VolumeFlowRate = _XCubeInputData.ExtractAirVolumeflow

        Dim dr As DataRow = dtFilter.NewRow
        dr(0) = t.Translate("Volume flow rate")
        dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(VolumeFlowRate, Tools.Interchange.clsUnits.eUnit.m3_h)), units.Unit(Tools.Interchange.clsUnits.eUnit.m3_h))
        dtFilter.Rows.Add(dr)

        dr = dtFilter.NewRow
        dr(0) = t.Translate("TypeXCUBE")
        dr(1) = "MFI"
        dtFilter.Rows.Add(dr)

        dr = dtFilter.NewRow
        dr(0) = t.Translate("Variant")
        dr(1) = t.Translate("Compact filter")
        dtFilter.Rows.Add(dr)


        Dim filterclass As String = String.Empty
        dr = dtFilter.NewRow
        dr(0) = t.Translate("Filter class")

        ' Only F7, F9 and M6 have texts. Any other class leaves the value empty, but the row is
        ' still added.
        Select Case _XCubeOptionsData.FilterClass
            Case FilterClassEnum.F7
                filterclass = "F7 (ePM1-60%)"
            Case FilterClassEnum.F9
                filterclass = "F9 (ePM1-85%)"
            Case FilterClassEnum.M6
                filterclass = "M6 (ePM10-55%)"
        End Select

        dr(1) = filterclass
        dtFilter.Rows.Add(dr)


        ' Default filter accessory from the factory singleton. When it is Nothing, the
        ' type-dependent value stays empty and the "Filter type" row is left out.
        Dim defaultFilter As CYSADEX.Core.UI.IAccessory = AccessoryFactory.Instance.DefaultFilter

        If _CurrentResultSelection IsNot Nothing Then

            dr = dtFilter.NewRow
            dr(0) = t.Translate("Pressure drop A / E / D")

            Dim report As ReportData = _CurrentResultSelection.ReportData

            ' Three values joined with slashes, in the order of the A / E / D label: at start, at
            ' end and at the working point. The supply string is built first and replaced
            ' completely for the extract side. For example, if conversion yields 50.4, 150 and
            ' 98.6, the row reads "50 / 150 / 99" followed by the Pa label.
            Dim PressureLost As String = String.Format("{0} / {1} / {2}", Math.Round(ConvertToUnit(report.SupplyData.PressureLostAtStart, Tools.Interchange.clsUnits.eUnit.Pa)), Math.Round(ConvertToUnit(report.SupplyData.PressureLostAtEnd, Tools.Interchange.clsUnits.eUnit.Pa)), Math.Round(ConvertToUnit(report.SupplyData.PressureLostAtWorkingPoint, Tools.Interchange.clsUnits.eUnit.Pa)))
            If supplyAir = False Then
                PressureLost = String.Format("{0} / {1} / {2}", Math.Round(ConvertToUnit(report.ExtractData.PressureLostAtStart, Tools.Interchange.clsUnits.eUnit.Pa)), Math.Round(ConvertToUnit(report.ExtractData.PressureLostAtEnd, Tools.Interchange.clsUnits.eUnit.Pa)), Math.Round(ConvertToUnit(report.ExtractData.PressureLostAtWorkingPoint, Tools.Interchange.clsUnits.eUnit.Pa)))
            End If
            dr(1) = String.Format("{0} {1}", PressureLost, units.Unit(Tools.Interchange.clsUnits.eUnit.Pa))
            dtFilter.Rows.Add(dr)

            dr = dtFilter.NewRow
            dr(0) = t.Translate("Filter area")
            ' Rounded to one decimal, unlike the whole-number pressures above. The supply value is
            ' likewise replaced when supplyAir is False.
            Dim surface As Double = Math.Round(ConvertToUnit(report.SupplyData.FilterSurface, Tools.Interchange.clsUnits.eUnit.m2), 1)
            If supplyAir = False Then surface = Math.Round(ConvertToUnit(report.ExtractData.FilterSurface, Tools.Interchange.clsUnits.eUnit.m2), 1)

            dr(1) = String.Format("{0} {1}", surface, units.Unit(Tools.Interchange.clsUnits.eUnit.m2))
            dtFilter.Rows.Add(dr)

            ' The If operator evaluates only the chosen branch, so GetFilterProduct and
            ' GetFilterType run only when a default filter exists. Without one, filtermaterial is
            ' Nothing and filtertype is String.Empty.
            Dim filtermaterial As FilterProduct = If(defaultFilter IsNot Nothing, Filter.GetFilterProduct(defaultFilter.Ordercode.OriginalOrderCode), Nothing)
            Dim filtertype As String = If(defaultFilter IsNot Nothing, Filter.GetFilterType(defaultFilter.Ordercode.OriginalOrderCode, filtermaterial), String.Empty)

            dr = dtFilter.NewRow
            dr(0) = t.Translate("Quantity")
            Dim filtercount As Integer = report.SupplyData.FilterCount
            If supplyAir = False Then filtercount = report.ExtractData.FilterCount
            ' The value is the filter type text with every "//" removed. It is empty when there is
            ' no default filter.
            dr(1) = filtertype.Replace("//", "")
            dtFilter.Rows.Add(dr)
        End If

        dr = dtFilter.NewRow
        dr(0) = t.Translate("Mounting frame")
        dr(1) = t.Translate("Powder coated")
        dtFilter.Rows.Add(dr)

        dr = dtFilter.NewRow
        dr(0) = t.Translate("Maintenance")
        dr(1) = t.Translate("From downstream side").UpperFirst
        dtFilter.Rows.Add(dr)

        dr = dtFilter.NewRow
        dr(0) = t.Translate("Make1")
        dr(1) = t.Translate("FENTARIO")
        dtFilter.Rows.Add(dr)

        ' Added only when a default filter exists, showing its order code as a string.
        If defaultFilter IsNot Nothing Then
            dr = dtFilter.NewRow
            dr(0) = t.Translate("Filter type")
            dr(1) = If(defaultFilter IsNot Nothing, defaultFilter.Ordercode.OrderCodeAsString, String.Empty)
            dtFilter.Rows.Add(dr)
        End If


        dr = dtFilter.NewRow
        dr(0) = t.Translate("Eurovent energy efficiency")
        ' A fixed class letter is appended after the translated word for class.
        dr(1) = String.Format("{0}{1}", t.Translate("Class"), " B")
        dtFilter.Rows.Add(dr)


        Return dtFilter.AsTextTable(_Html, firstrowisheader)
    End Function

    ''' <summary>
    ''' Three-column table with description, winter and summer columns. Rows that set only one value
    ''' leave the summer column unset. Rows before the "Operating status" row are single-value facts
    ''' about the exchanger. That row labels the two seasonal columns, and the rows after it carry
    ''' winter and summer values side by side.
    ''' </summary>
    Private Function GetProductDataTextForWRG(firstrowisheader As Boolean) As String

        Dim t As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim units As Tools.Interchange.clsUnits = GetMetricShortCut()
        Dim dtWRG As New DataTable("WRG")
        dtWRG.Columns.Add("Description", Type.GetType("System.String"))
        dtWRG.Columns.Add("Winter", Type.GetType("System.String"))
        dtWRG.Columns.Add("Sommer", Type.GetType("System.String"))

        Dim dr As DataRow = dtWRG.NewRow
        dr(0) = t.Translate("Volume flow rate")
        dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_XCubeInputData.SupplyAirVolumeflow, Tools.Interchange.clsUnits.eUnit.m3_h)), units.Unit(Tools.Interchange.clsUnits.eUnit.m3_h))
        dtWRG.Rows.Add(dr)

        dr = dtWRG.NewRow
        dr(0) = t.Translate("Construction variant")

        ' Same Rotor-or-other split as the heading built in GetProductDataText.
        If _XCubeOptionsData.HeatRecoveryType = HeatRecoveryType.Rotor Then
            dr(1) = t.Translate("Heat wheel for sensible heat")
        Else
            dr(1) = t.Translate("Counter flow")
        End If

        dtWRG.Rows.Add(dr)

        ' The bypass row, and the drip tray connection row further down, appear only for the Plate
        ' type.
        If _XCubeOptionsData.HeatRecoveryType = HeatRecoveryType.Plate Then 'plate heat exchanger 2 by pass
            dr = dtWRG.NewRow
            dr(0) = t.Translate("Bypass")
            dr(1) = t.Translate("Yes")
            dtWRG.Rows.Add(dr)
        End If

        If _CurrentResultSelection IsNot Nothing Then
            dr = dtWRG.NewRow
            dr(0) = t.Translate("Pressure drop (supply air)")
            ' The pressure drop shown is always taken from the supply side of the report data.
            ' GetProductDataTextForWRGExtract shows the extract counterpart.
            dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_CurrentResultSelection.ReportData.SupplyData.WrgPressureDropNormed, Tools.Interchange.clsUnits.eUnit.Pa)), units.Unit(Tools.Interchange.clsUnits.eUnit.Pa))
            dtWRG.Rows.Add(dr)
        End If

        If _CurrentResultSelection IsNot Nothing Then
            dr = dtWRG.NewRow
            dr(0) = t.Translate("Heat recovery class")
            ' HKlasse is followed directly by the parenthesised note, with no space between them.
            dr(1) = String.Format("{0}{1}", _CurrentResultSelection.HKlasse, String.Format("{0}{1} {2}", "(", t.Translate("according to"), "EN 13053)"))
            dtWRG.Rows.Add(dr)

            dr = dtWRG.NewRow
            dr(0) = t.Translate("Efficiency 1:1")
            ' Rounded to one decimal in the generic unit. The thermal efficiency values below are
            ' rounded to whole numbers.
            dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_CurrentResultSelection.EnergyEfficiencyValue, Tools.Interchange.clsUnits.eUnit.unit), 1), units.Unit(Tools.Interchange.clsUnits.eUnit.unit))
            dtWRG.Rows.Add(dr)
        End If

        ' This row acts as a sub-header. Its second and third cells name the seasons for the
        ' columns that follow.
        dr = dtWRG.NewRow
        dr(0) = t.Translate("Operating status")
        dr(1) = t.Translate("Winter")
        dr(2) = t.Translate("Summer")
        dtWRG.Rows.Add(dr)


        If _CurrentResultSelection IsNot Nothing Then
            dr = dtWRG.NewRow
            dr(0) = String.Format("{0} {1}", t.Translate("Thermal efficiency"), t.Translate("(dry)"))
            dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_CurrentResultSelection.WrgValuesWinter.TrockeneRueckwaermzahl, Tools.Interchange.clsUnits.eUnit.unit)), units.Unit(Tools.Interchange.clsUnits.eUnit.unit))
            dr(2) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_CurrentResultSelection.WrgValuesSummer.TrockeneRueckwaermzahl, Tools.Interchange.clsUnits.eUnit.unit)), units.Unit(Tools.Interchange.clsUnits.eUnit.unit))
            dtWRG.Rows.Add(dr)
        End If

        dr = dtWRG.NewRow
        ' Each label is built from separate translations: the side, a hyphen, the quantity and
        ' "(in)" or "(out)".
        dr(0) = String.Format("{0}{1}{2} {3}", t.Translate("Supply air"), "-", t.Translate("air temp."), t.Translate("(in)"))
        ' Inlet temperatures come from the air data for each season and are rounded to one
        ' decimal.
        dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_XCubeAirData.WinterAirProperties.SupplyAirTemperature, Tools.Interchange.clsUnits.eUnit.TemperatureRelativ), 1), units.Unit(Tools.Interchange.clsUnits.eUnit.TemperatureRelativ))
        dr(2) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_XCubeAirData.SummerAirProperties.SupplyAirTemperature, Tools.Interchange.clsUnits.eUnit.TemperatureRelativ), 1), units.Unit(Tools.Interchange.clsUnits.eUnit.TemperatureRelativ))
        dtWRG.Rows.Add(dr)

        dr = dtWRG.NewRow
        dr(0) = String.Format("{0}{1}{2} {3}", t.Translate("Supply air"), "-", t.Translate("air humidity"), t.Translate("(in)"))

        Dim SupplyAirHumidity As Double
        ' AndAlso skips reading PreHeaterTypeSelection when there is no pre-heater data. With a
        ' preheat register, the winter inlet humidity is that register's outlet humidity;
        ' otherwise it is the winter supply humidity from the air data. The summer column always
        ' uses the air data, and _CurrentResultSelection is read here without a Nothing check,
        ' relying on the guard in GetProductDataText.
        If _CurrentResultSelection.ReportData.PreHeaterData IsNot Nothing AndAlso
                _CurrentResultSelection.ReportData.PreHeaterData.PreHeaterTypeSelection = KindOfHeatRegister.PreheatRegister Then
            SupplyAirHumidity = _CurrentResultSelection.ReportData.PreHeaterData.AirOutHumidity
        Else
            SupplyAirHumidity = _XCubeAirData.WinterAirProperties.SupplyAirHumidity
        End If

        dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(SupplyAirHumidity, Tools.Interchange.clsUnits.eUnit.unit)), units.Unit(Tools.Interchange.clsUnits.eUnit.unit))
        dr(2) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_XCubeAirData.SummerAirProperties.SupplyAirHumidity, Tools.Interchange.clsUnits.eUnit.unit)), units.Unit(Tools.Interchange.clsUnits.eUnit.unit))
        dtWRG.Rows.Add(dr)

        If _CurrentResultSelection IsNot Nothing Then
            dr = dtWRG.NewRow
            dr(0) = String.Format("{0}{1}{2} {3}", t.Translate("Supply air"), "-", t.Translate("air temp."), t.Translate("(out)"))
            ' Outlet values come from the seasonal result objects. Temperatures are rounded to one
            ' decimal and humidities to whole numbers.
            dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_CurrentResultSelection.WrgValuesWinter.SupplyTemperaturHinterWRG, Tools.Interchange.clsUnits.eUnit.TemperatureRelativ), 1), units.Unit(Tools.Interchange.clsUnits.eUnit.TemperatureRelativ))
            dr(2) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_CurrentResultSelection.WrgValuesSummer.SupplyTemperaturHinterWRG, Tools.Interchange.clsUnits.eUnit.TemperatureRelativ), 1), units.Unit(Tools.Interchange.clsUnits.eUnit.TemperatureRelativ))
            dtWRG.Rows.Add(dr)

            dr = dtWRG.NewRow
            dr(0) = String.Format("{0}{1}{2} {3}", t.Translate("Supply air"), "-", t.Translate("air humidity"), t.Translate("(out)"))
            dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_CurrentResultSelection.WrgValuesWinter.SupplyRelFeuchteHinterWRG, Tools.Interchange.clsUnits.eUnit.unit)), units.Unit(Tools.Interchange.clsUnits.eUnit.unit))
            dr(2) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_CurrentResultSelection.WrgValuesSummer.SupplyRelFeuchteHinterWRG, Tools.Interchange.clsUnits.eUnit.unit)), units.Unit(Tools.Interchange.clsUnits.eUnit.unit))
            dtWRG.Rows.Add(dr)
        End If

        dr = dtWRG.NewRow
        dr(0) = String.Format("{0}{1}{2} {3}", t.Translate("Extract air"), "-", t.Translate("air temp."), t.Translate("(in)"))
        ' Extract inlet values come from the air data in the same way as the supply inlet rows.
        dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_XCubeAirData.WinterAirProperties.ExtractAirTemperature, Tools.Interchange.clsUnits.eUnit.TemperatureRelativ), 1), units.Unit(Tools.Interchange.clsUnits.eUnit.TemperatureRelativ))
        dr(2) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_XCubeAirData.SummerAirProperties.ExtractAirTemperature, Tools.Interchange.clsUnits.eUnit.TemperatureRelativ), 1), units.Unit(Tools.Interchange.clsUnits.eUnit.TemperatureRelativ))
        dtWRG.Rows.Add(dr)

        dr = dtWRG.NewRow
        dr(0) = String.Format("{0}{1}{2} {3}", t.Translate("Extract air"), "-", t.Translate("air humidity"), t.Translate("(in)"))
        dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_XCubeAirData.WinterAirProperties.ExtractAirHumidity, Tools.Interchange.clsUnits.eUnit.unit)), units.Unit(Tools.Interchange.clsUnits.eUnit.unit))
        dr(2) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_XCubeAirData.SummerAirProperties.ExtractAirHumidity, Tools.Interchange.clsUnits.eUnit.unit)), units.Unit(Tools.Interchange.clsUnits.eUnit.unit))
        dtWRG.Rows.Add(dr)

        If _CurrentResultSelection IsNot Nothing Then
            dr = dtWRG.NewRow
            dr(0) = String.Format("{0}{1}{2} {3}", t.Translate("Extract air"), "-", t.Translate("air temp."), t.Translate("(out)"))
            dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_CurrentResultSelection.WrgValuesWinter.ExtractTemperaturHinterWRG, Tools.Interchange.clsUnits.eUnit.TemperatureRelativ), 1), units.Unit(Tools.Interchange.clsUnits.eUnit.TemperatureRelativ))
            dr(2) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_CurrentResultSelection.WrgValuesSummer.ExtractTemperaturHinterWRG, Tools.Interchange.clsUnits.eUnit.TemperatureRelativ), 1), units.Unit(Tools.Interchange.clsUnits.eUnit.TemperatureRelativ))
            dtWRG.Rows.Add(dr)

            dr = dtWRG.NewRow
            dr(0) = String.Format("{0}{1}{2} {3}", t.Translate("Extract air"), "-", t.Translate("air humidity"), t.Translate("(out)"))
            dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_CurrentResultSelection.WrgValuesWinter.ExtractRelFeuchteHinterWRG, Tools.Interchange.clsUnits.eUnit.unit)), units.Unit(Tools.Interchange.clsUnits.eUnit.unit))
            dr(2) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_CurrentResultSelection.WrgValuesSummer.ExtractRelFeuchteHinterWRG, Tools.Interchange.clsUnits.eUnit.unit)), units.Unit(Tools.Interchange.clsUnits.eUnit.unit))
            dtWRG.Rows.Add(dr)
        End If

        If _CurrentResultSelection IsNot Nothing Then
            dr = dtWRG.NewRow
            dr(0) = t.Translate("Total thermal capacityXCUBE")
            ' The heat output is rounded to one decimal and labelled "kW" directly, without
            ' ConvertToUnit. It therefore shows the stored figure whatever unit system is chosen
            ' in settings.
            dr(1) = String.Format("{0} {1}", Math.Round(_CurrentResultSelection.WrgValuesWinter.WaermeleistungQ, 1), "kW")
            dr(2) = String.Format("{0} {1}", Math.Round(_CurrentResultSelection.WrgValuesSummer.WaermeleistungQ, 1), "kW")
            dtWRG.Rows.Add(dr)
        End If

        If _XCubeOptionsData.HeatRecoveryType = HeatRecoveryType.Plate Then 'plate heat exchanger 2 by pass
            dr = dtWRG.NewRow
            dr(0) = t.Translate("Connection of condensate drip tray")
            dr(1) = "DN 40"
            dtWRG.Rows.Add(dr)
        End If

        dr = dtWRG.NewRow
        dr(0) = String.Format("{0}", t.Translate("Pressure drop"))
        ' These pressure drops are likewise rounded and labelled "Pa" without conversion. The row
        ' is added without a Nothing check on the result selection.
        dr(1) = String.Format("{0} {1}", Math.Round(_CurrentResultSelection.WrgValuesWinter.SupplyPressureDrop), "Pa")
        dr(2) = String.Format("{0} {1}", Math.Round(_CurrentResultSelection.WrgValuesSummer.SupplyPressureDrop), "Pa")
        dtWRG.Rows.Add(dr)
        Return dtWRG.AsTextTable(_Html, firstrowisheader)
    End Function
    ''' <summary>
    ''' Fan table. It holds the flow, the fan type from the report data and a fixed variant, then
    ''' result-based rows for static pressure, power, specific fan power with class, power class,
    ''' speed and pressure rise.
    ''' </summary>
    Private Function GetProductDataTextForFan(supplyAir As Boolean, firstrowisheader As Boolean) As String

        Dim units As Tools.Interchange.clsUnits = GetMetricShortCut()
        Dim t As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim dtFan As New DataTable("Fan")
        dtFan.Columns.Add("Description", Type.GetType("System.String"))
        dtFan.Columns.Add("Value", Type.GetType("System.String"))


        Dim VolumeFlowRate As Double = _XCubeInputData.SupplyAirVolumeflow
        If supplyAir = False Then VolumeFlowRate = _XCubeInputData.ExtractAirVolumeflow

        Dim dr As DataRow = dtFan.NewRow
        dr(0) = t.Translate("Volume flow rate")
        dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(VolumeFlowRate, Tools.Interchange.clsUnits.eUnit.m3_h)), units.Unit(Tools.Interchange.clsUnits.eUnit.m3_h))
        dtFan.Rows.Add(dr)

        If _CurrentResultSelection IsNot Nothing Then
            dr = dtFan.NewRow
            dr(0) = t.Translate("TypeXCUBE")
            With _CurrentResultSelection.ReportData
                Dim fantype As String = .SupplyData.FanType
                ' The With block reads both sides from one ReportData. The supply value is
                ' overwritten when supplyAir is False.
                If supplyAir = False Then fantype = .ExtractData.FanType
                dr(1) = fantype
            End With
            dtFan.Rows.Add(dr)
        End If


        dr = dtFan.NewRow
        dr(0) = t.Translate("Variant")
        dr(1) = t.Translate("Plug fan with EC motor")
        dtFan.Rows.Add(dr)

        If _CurrentResultSelection IsNot Nothing Then
            dr = dtFan.NewRow
            dr(0) = t.Translate("Static pressure increase")
            With _CurrentResultSelection.ReportData
                Dim PressureLostTotal As Double = .SupplyData.PressureLostTotal
                If supplyAir = False Then PressureLostTotal = .ExtractData.PressureLostTotal
                dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(PressureLostTotal, Tools.Interchange.clsUnits.eUnit.Pa)), units.Unit(Tools.Interchange.clsUnits.eUnit.Pa))
            End With
            dtFan.Rows.Add(dr)

            dr = dtFan.NewRow
            dr(0) = t.Translate("Total power consumption")
            Dim FanPower As Double = _CurrentResultSelection.FanPowerSupply
            If supplyAir = False Then FanPower = _CurrentResultSelection.FanPowerExtract

            ' Rounded to two decimals and labelled kW without conversion. For example, 1.237 shows
            ' as "1.24 kW".
            dr(1) = String.Format("{0} {1}", Math.Round(FanPower, 2), "kW")
            dtFan.Rows.Add(dr)

            dr = dtFan.NewRow
            dr(0) = String.Format("{0}  / {1}", t.Translate("SFPv"), t.Translate("Class"))
            ' If(supplyAir, a, b) is the ternary operator, so only the property for the chosen
            ' side is read.
            Dim SFPvClass As SFPClass = If(supplyAir, _CurrentResultSelection.SFPvSupplyClass, _CurrentResultSelection.SFPvExtractClass)
            Dim SFPvValue As Double = If(supplyAir, _CurrentResultSelection.SFPvSupplyWert, _CurrentResultSelection.SFPvExtractWert)
            ' Shows the whole-number value, the fixed unit text, a slash and the class, followed
            ' by a trailing space. For example, 1234.4 becomes 1234 followed by the unit text and
            ' the class.
            dr(1) = String.Format("{0} {1} / {2} ", Math.Round(SFPvValue), "W/(m³/s)", SFPvClass)
            dtFan.Rows.Add(dr)


            dr = dtFan.NewRow
            Dim PClassSupply As PClass = If(supplyAir, _CurrentResultSelection.PClassSupply, _CurrentResultSelection.PClassExtract)
            dr(0) = t.Translate("Power consumption class")
            dr(1) = PClassSupply
            dtFan.Rows.Add(dr)

            dr = dtFan.NewRow
            Dim FanSpeedSupply As Double = If(supplyAir, _CurrentResultSelection.FanSpeedSupply, _CurrentResultSelection.FanSpeedExtract)
            dr(0) = t.Translate("Speed")
            ' Speed is a whole number with a literal "1/min" label, not converted.
            dr(1) = String.Format("{0} {1}", Math.Round(FanSpeedSupply), "1/min")
            dtFan.Rows.Add(dr)

            Dim AVFanPressureIncrease As Double = If(supplyAir, _CurrentResultSelection.FanPressureIncreaseSupply, _CurrentResultSelection.FanPressureIncreaseExtract)
            dr = dtFan.NewRow
            dr(0) = t.Translate("Pressure rise")
            ' The pressure rise is labelled "Pa" literally, without passing through ConvertToUnit.
            dr(1) = String.Format("{0} {1}", Math.Round(AVFanPressureIncrease), "Pa")
            dtFan.Rows.Add(dr)
        End If

        Return dtFan.AsTextTable(_Html, firstrowisheader)
    End Function
    ''' <summary>
    ''' Motor table. It holds nominal power, voltage and current from the report data for the chosen
    ''' side, followed by fixed efficiency class and protection rows.
    ''' </summary>
    Private Function GetProductDataTextForMotor(supplyAir As Boolean, firstrowisheader As Boolean) As String

        Dim t As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Dim dtMotor As New DataTable("Motor")
        dtMotor.Columns.Add("Description", Type.GetType("System.String"))
        dtMotor.Columns.Add("Value", Type.GetType("System.String"))

        ' This row is filled and added only inside the branch. If the branch were skipped, the
        ' next NewRow would replace it and it would never be added.
        Dim dr As DataRow = dtMotor.NewRow
        If _CurrentResultSelection IsNot Nothing Then
            With _CurrentResultSelection.ReportData
                ' EnginePower is divided by 1000 and rounded to two decimals, then printed with
                ' the one-decimal format below. A stored 3480 becomes 3.48 and is shown as "3.5
                ' KW".
                Dim NominalPower As Double = Math.Round(.SupplyData.EnginePower / 1000, 2)
                If supplyAir = False Then NominalPower = Math.Round(.ExtractData.EnginePower / 1000, 2)
                ' The current is converted to the A display unit and rounded to one decimal.
                Dim NominalCurrent As Double = Math.Round(ConvertToUnit(.SupplyData.EngineAmpere, Tools.Interchange.clsUnits.eUnit.A), 1)
                If supplyAir = False Then NominalCurrent = Math.Round(ConvertToUnit(.ExtractData.EngineAmpere, Tools.Interchange.clsUnits.eUnit.A), 1)
                ' The voltage is stored as text and is passed through unchanged.
                Dim NominalVoltage As String = .SupplyData.EngineVoltage
                If supplyAir = False Then NominalVoltage = .ExtractData.EngineVoltage
                dr(0) = t.Translate("Nominal power")
                dr(1) = String.Format("{0:0.0} {1}", NominalPower, "KW")
                dtMotor.Rows.Add(dr)

                dr = dtMotor.NewRow
                dr(0) = t.Translate("Nominal voltage")
                dr(1) = NominalVoltage
                dtMotor.Rows.Add(dr)


                dr = dtMotor.NewRow
                dr(0) = t.Translate("Nominal current")
                dr(1) = String.Format("{0} {1}", NominalCurrent, "A")
                dtMotor.Rows.Add(dr)
            End With
        End If


        dr = dtMotor.NewRow
        dr(0) = t.Translate("Efficiency class")
        dr(1) = "(IE4)"
        dtMotor.Rows.Add(dr)

        dr = dtMotor.NewRow
        dr(0) = t.Translate("Degree of protection")
        dr(1) = "IP54"
        dtMotor.Rows.Add(dr)

        Return dtMotor.AsTextTable(_Html, firstrowisheader)
    End Function

    ''' <summary>
    ''' Damper table with a single pressure-drop row. Both branches write the same fixed "5" with
    ''' the Pa label, so supplyAir does not change the output.
    ''' </summary>
    Private Function GetProductDataTextForDamper(ByVal supplyAir As Boolean, ByVal firstrowisheader As Boolean) As String

        Dim t As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim units As Tools.Interchange.clsUnits = GetMetricShortCut()
        Dim dtDamper As New DataTable("Damper")
        dtDamper.Columns.Add("Description", Type.GetType("System.String"))
        dtDamper.Columns.Add("Value", Type.GetType("System.String"))

        Dim dr As DataRow = dtDamper.NewRow
        If supplyAir Then
            dr(0) = t.Translate("Pressure drop")
            dr(1) = String.Format("{0} {1}", "5", units.Unit(Tools.Interchange.clsUnits.eUnit.Pa))
            dtDamper.Rows.Add(dr)
        Else
            dr(0) = t.Translate("Pressure drop")
            dr(1) = String.Format("{0} {1}", "5", units.Unit(Tools.Interchange.clsUnits.eUnit.Pa))
            dtDamper.Rows.Add(dr)
        End If

        Return dtDamper.AsTextTable(_Html, firstrowisheader)
    End Function

    ''' <summary>
    ''' Shorter chamber table. It holds the flow for the chosen side, the connector text, and the
    ''' connection width and height when a result exists.
    ''' </summary>
    Private Function GetProductDataTextForAirChamber(supplyAir As Boolean, firstrowisheader As Boolean) As String

        Dim t As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim units As Tools.Interchange.clsUnits = GetMetricShortCut()

        Dim dtIntakeChamber As New DataTable("Einstroemkammer")
        dtIntakeChamber.Columns.Add("Description", Type.GetType("System.String"))
        dtIntakeChamber.Columns.Add("Value", Type.GetType("System.String"))

        Dim VolumeFlowRate As Double = _XCubeInputData.SupplyAirVolumeflow
        If supplyAir = False Then VolumeFlowRate = _XCubeInputData.ExtractAirVolumeflow

        Dim dr As DataRow = dtIntakeChamber.NewRow
        dr(0) = t.Translate("Volume flow rate")
        dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(VolumeFlowRate, Tools.Interchange.clsUnits.eUnit.m3_h)), units.Unit(Tools.Interchange.clsUnits.eUnit.m3_h))
        dtIntakeChamber.Rows.Add(dr)

        dr = dtIntakeChamber.NewRow
        dr(0) = t.Translate("Connector")
        dr(1) = t.Translate("Noise insulating connector")
        dtIntakeChamber.Rows.Add(dr)

        'WidthXhight

        If _CurrentResultSelection IsNot Nothing Then
            With _CurrentResultSelection.ReportData
                ' Width and height go through the same divide-by-1000 SI step as in
                ' GetProductDataTextForChamber before being converted to the mm display unit.
                Dim width As Double = .ChannelDockingWidth
                Dim height As Double = .ChannelDockingHeight

                dr = dtIntakeChamber.NewRow
                dr(0) = t.Translate("Width of connection")
                dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(width / 1000, Tools.Interchange.clsUnits.eUnit.mm)), units.Unit(Tools.Interchange.clsUnits.eUnit.mm))
                dtIntakeChamber.Rows.Add(dr)

                dr = dtIntakeChamber.NewRow
                dr(0) = t.Translate("Height of connection")
                dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(height / 1000, Tools.Interchange.clsUnits.eUnit.mm)), units.Unit(Tools.Interchange.clsUnits.eUnit.mm))
                dtIntakeChamber.Rows.Add(dr)
            End With
        End If

        Return dtIntakeChamber.AsTextTable(_Html, firstrowisheader)
    End Function
    ''' <summary>
    ''' Renders three tables and joins them. General unit data comes first, then supply air values
    ''' under a translated heading, then extract air values under another.
    ''' </summary>
    Private Function GetProductDataTextForTechnicalData(firstrowisheader As Boolean) As String

        Dim t As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim units As Tools.Interchange.clsUnits = GetMetricShortCut()
        Dim dtTechnicalData As New DataTable("Technical Data")
        dtTechnicalData.Columns.Add("Description", Type.GetType("System.String"))
        dtTechnicalData.Columns.Add("Value", Type.GetType("System.String"))

        Dim dr As DataRow = dtTechnicalData.NewRow
        dr = dtTechnicalData.NewRow
        dr(0) = t.Translate("Make")
        dr(1) = "FENTARIO X-CUBE C"
        dtTechnicalData.Rows.Add(dr)

        dr = dtTechnicalData.NewRow
        dr(0) = t.Translate("Variant")
        dr(1) = t.Translate("Compact unit")
        dtTechnicalData.Rows.Add(dr)

        dr = dtTechnicalData.NewRow
        dr(0) = t.Translate("Operating side")

        Dim operatingSideText As String = String.Empty
        ' Any operating side other than Right is reported as left.
        If _XCubeOptionsData.OperatingSide = OperatingSide.Right Then
            operatingSideText = String.Format("{0} {1}{2}{3}", t.Translate("right"), "(", t.Translate("in the direction of supply air flow"), ")")
        Else
            operatingSideText = String.Format("{0} {1}{2}{3}", t.Translate("left"), "(", t.Translate("in the direction of supply air flow"), ")")
        End If

        dr(1) = operatingSideText
        dtTechnicalData.Rows.Add(dr)


        dr = dtTechnicalData.NewRow
        dr(0) = t.Translate("Device division")

        Dim DeviceDivision As String = String.Empty

        ' Only P1 gets the one-piece text. Every other division value gets the threefold text with
        ' the undivided-delivery note.
        If _XCubeOptionsData.DeviceDivision = DeviceDivisionEnums.P1 Then
            DeviceDivision = String.Format("{0} {1}", t.Translate("one-piece"), "(1P)")
        Else
            DeviceDivision = String.Format("{0} {1} - {2}", t.Translate("treefold"), "(3P)", t.Translate("Delivery as one complete unit (undivided)"))
        End If

        dr(1) = DeviceDivision
        dtTechnicalData.Rows.Add(dr)

        If _CurrentResultSelection IsNot Nothing Then

            dr = dtTechnicalData.NewRow
            dr(0) = t.Translate("Insulation")
            ' The constant 0.045 is passed as an SI value with the mm unit, the same path the
            ' connection sizes take after their division by 1000. It is then rounded to a whole
            ' number.
            dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(0.045, Tools.Interchange.clsUnits.eUnit.mm)), units.Unit(Tools.Interchange.clsUnits.eUnit.mm))
            dtTechnicalData.Rows.Add(dr)

            dr = dtTechnicalData.NewRow
            dr(0) = t.Translate("Dimensions of unit")
            ' Abmessungen is inserted as given, with a literal "mm" rather than the unit label
            ' from settings.
            dr(1) = String.Format("{0} {1} {2}{3}{4}", _CurrentResultSelection.Abmessungen, "mm", "(", t.Translate("L x T x H"), ")")
            dtTechnicalData.Rows.Add(dr)

            dr = dtTechnicalData.NewRow
            dr(0) = t.Translate("Duct connection")

            Dim report As ReportData = _CurrentResultSelection.ReportData
            ' Width and height are each divided by 1000, converted, rounded and joined as "width x
            ' height". The mm unit label follows the pair.
            Dim kanalanschluss As String = String.Format("{0} x {1}", Math.Round(ConvertToUnit(report.ChannelDockingWidth / 1000, Tools.Interchange.clsUnits.eUnit.mm)),
                                                         Math.Round(ConvertToUnit(report.ChannelDockingHeight / 1000, Tools.Interchange.clsUnits.eUnit.mm)))
            dr(1) = String.Format("{0} {1} {2}{3}{4}", kanalanschluss, units.Unit(Tools.Interchange.clsUnits.eUnit.mm), "(", t.Translate("T x H"), ")")
            dtTechnicalData.Rows.Add(dr)

            dr = dtTechnicalData.NewRow
            dr(0) = t.Translate("Weight")
            ' The weight unit label is lowercased before output.
            dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_CurrentResultSelection.Gewicht, Tools.Interchange.clsUnits.eUnit.kg)), units.Unit(Tools.Interchange.clsUnits.eUnit.kg).ToLower)
            dtTechnicalData.Rows.Add(dr)

        End If

        ' The first table is rendered now so that dtTechnicalData can be reused for the supply and
        ' extract tables.
        Dim result As String = dtTechnicalData.AsTextTable(_Html, firstrowisheader)

        'Supplyair
        dtTechnicalData = New DataTable("SupplyAir")
        dtTechnicalData.Columns.Add("Description", Type.GetType("System.String"))
        dtTechnicalData.Columns.Add("Value", Type.GetType("System.String"))


        dr = dtTechnicalData.NewRow
        dr(0) = t.Translate("Volume flow rate")
        dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_XCubeInputData.SupplyAirVolumeflow, Tools.Interchange.clsUnits.eUnit.m3_h)), units.Unit(Tools.Interchange.clsUnits.eUnit.m3_h))
        dtTechnicalData.Rows.Add(dr)

        dr = dtTechnicalData.NewRow
        dr(0) = t.Translate("Ext. total differential pressure")
        dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_XCubeInputData.SupplyAirPressure, Tools.Interchange.clsUnits.eUnit.Pa)), units.Unit(Tools.Interchange.clsUnits.eUnit.Pa))
        dtTechnicalData.Rows.Add(dr)

        If _CurrentResultSelection IsNot Nothing Then
            dr = dtTechnicalData.NewRow
            dr(0) = t.Translate("V class")
            ' Shows the class name, then in parentheses the air speed rounded to one decimal with
            ' its unit label.
            dr(1) = String.Format("{0} {1}{2} {3}{4}", _CurrentResultSelection.VKlasseSupply.ToString, "(", Math.Round(ConvertToUnit(_CurrentResultSelection.ReportData.SupplyData.SpeedOfAir, Tools.Interchange.clsUnits.eUnit.ms), 1), units.Unit(Tools.Interchange.clsUnits.eUnit.ms), ")")
            dtTechnicalData.Rows.Add(dr)
        End If

        dr = dtTechnicalData.NewRow
        dr(0) = t.Translate("Finish (interior surfaces)")
        dr(1) = String.Format("{0} {1}", t.Translate("Powder coated"), ", RAL 9016")
        dtTechnicalData.Rows.Add(dr)

        dr = dtTechnicalData.NewRow
        dr(0) = t.Translate("Finish (exterior surfaces)")
        dr(1) = String.Format("{0} {1}", t.Translate("Powder coated"), ", RAL 9016")
        dtTechnicalData.Rows.Add(dr)

        ' Each side's table is preceded by its translated heading on a line of its own.
        result = String.Format("{0}{1}{2}", result, Environment.NewLine, t.Translate("Supply air"))
        result = String.Format("{0}{1}{2}", result, Environment.NewLine, dtTechnicalData.AsTextTable(_Html, firstrowisheader))

        'ExtractAir
        dtTechnicalData = New DataTable("ExtractAir")
        dtTechnicalData.Columns.Add("Description", Type.GetType("System.String"))
        dtTechnicalData.Columns.Add("Value", Type.GetType("System.String"))

        dr = dtTechnicalData.NewRow
        dr(0) = t.Translate("Volume flow rate")
        dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_XCubeInputData.ExtractAirVolumeflow, Tools.Interchange.clsUnits.eUnit.m3_h)), units.Unit(Tools.Interchange.clsUnits.eUnit.m3_h))
        dtTechnicalData.Rows.Add(dr)

        dr = dtTechnicalData.NewRow
        dr(0) = t.Translate("Ext. total differential pressure")
        dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_XCubeInputData.ExtractAirPressure, Tools.Interchange.clsUnits.eUnit.Pa)), units.Unit(Tools.Interchange.clsUnits.eUnit.Pa))
        dtTechnicalData.Rows.Add(dr)

        If _CurrentResultSelection IsNot Nothing Then
            dr = dtTechnicalData.NewRow
            dr(0) = t.Translate("V class")
            ' Extract counterpart of the supply V class row, using the extract class and extract
            ' air speed.
            dr(1) = String.Format("{0} {1}{2} {3}{4}", _CurrentResultSelection.VKlasseExtract.ToString, "(", Math.Round(ConvertToUnit(_CurrentResultSelection.ReportData.ExtractData.SpeedOfAir, Tools.Interchange.clsUnits.eUnit.ms), 1), units.Unit(Tools.Interchange.clsUnits.eUnit.ms), ")")
            dtTechnicalData.Rows.Add(dr)
        End If
        dr = dtTechnicalData.NewRow
        dr(0) = t.Translate("Finish (interior surfaces)")
        dr(1) = String.Format("{0} {1}", t.Translate("Powder coated"), ", RAL 9016")
        dtTechnicalData.Rows.Add(dr)

        dr = dtTechnicalData.NewRow
        dr(0) = t.Translate("Finish (exterior surfaces)")
        dr(1) = String.Format("{0} {1}", t.Translate("Powder coated"), ", RAL 9016")
        dtTechnicalData.Rows.Add(dr)


        result = String.Format("{0}{1}{2}", result, Environment.NewLine, t.Translate("Extract air"))
        result = String.Format("{0}{1}{2}", result, Environment.NewLine, dtTechnicalData.AsTextTable(_Html, firstrowisheader))

        Return result
    End Function

    ''' <summary>
    ''' Extract-side WRG table with at most one row, the extract pressure drop. It renders an empty
    ''' table when there is no result selection.
    ''' </summary>
    Private Function GetProductDataTextForWRGExtract(firstrowisheader As Boolean) As String

        Dim t As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim units As Tools.Interchange.clsUnits = GetMetricShortCut()

        Dim dtWRGExtract As New DataTable("WRGExtract")
        dtWRGExtract.Columns.Add("Description", Type.GetType("System.String"))
        dtWRGExtract.Columns.Add("Value", Type.GetType("System.String"))
        Dim dr As DataRow = dtWRGExtract.NewRow

        If _CurrentResultSelection IsNot Nothing Then
            dr = dtWRGExtract.NewRow
            dr(0) = t.Translate("Pressure drop (extract air)")
            dr(1) = String.Format("{0} {1}", Math.Round(ConvertToUnit(_CurrentResultSelection.ReportData.ExtractData.WrgPressureDropNormed, Tools.Interchange.clsUnits.eUnit.Pa)), units.Unit(Tools.Interchange.clsUnits.eUnit.Pa))
            dtWRGExtract.Rows.Add(dr)
        End If
        Return dtWRGExtract.AsTextTable(_Html, firstrowisheader)
    End Function

    ''' <summary>
    ''' Shared because it uses only the locator. It reads the units shortcut from the unsaved units
    ''' settings and builds a clsUnits from it, so labels follow settings not yet saved. Each
    ''' builder calls it, so each section reads the settings again.
    ''' </summary>
    Private Shared Function GetMetricShortCut() As Tools.Interchange.clsUnits
        Dim unitChoice As String = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService).GetUnsavedSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsShortCut
        Return New Tools.Interchange.clsUnits(unitChoice)
    End Function

    ''' <summary>
    ''' One-column footer with two remark lines. Each translated remark has its placeholder replaced
    ''' by the marker passed in; for example, remarkNumber1 "*3)" turns "*1)" in the first remark
    ''' into "*3)".
    ''' </summary>
    Private Function GetFooterFan(supplyAir As Boolean, firstrowisheader As Boolean, remarkNumber1 As String, remarkNumber2 As String) As String

        Dim dtFooter As New DataTable("Footer")

        Dim text As String

        'Remark Nor Full FMC
        text = _TranslateService.Translate("XCubeRemark2").Replace("*1)", remarkNumber1)
        ' The single text column is added before any row is created, because NewRow takes its
        ' schema from the columns present at that moment.
        dtFooter.Columns.Add("Text", Type.GetType("System.String"))
        Dim dr As DataRow = dtFooter.NewRow
        dr = dtFooter.NewRow
        dr(0) = text
        dtFooter.Rows.Add(dr)

        'Remark Nor Full SFPv
        text = _TranslateService.Translate("XCubeRemark3").Replace("*2)", remarkNumber2)
        dr = dtFooter.NewRow
        dr(0) = text
        dtFooter.Rows.Add(dr)

        ' The footer is rendered in the same output mode as the tables it follows.
        Return dtFooter.AsTextTable(_Html, firstrowisheader)
    End Function


End Class
