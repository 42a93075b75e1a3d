' Builds the ListLabel detail report for one air-water system selection: it turns an
' AirWaterSystemsData object into report tables, layout coordinates, photo paths and text
' variables. The overridden hooks of ProductDataDetailReportBase split the work. The
' Create…DataTable functions each take the table the base returns and append rows. DefineLayout,
' DefinePhotos and DefineVariables add named values to LL.Variables. The hooks that read data all
' use the _DataObject given to the constructor, and the series string of its order code (PKV, BID,
' AKV, IDH and the DID types) decides which rows, pictures and tables appear; DefineVariables
' reads Picture_2.Show, so DefineLayout must have added that variable before it runs.
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.ProductData
Imports Tools.Interchange
Imports CYSADEX.Core.Parameters
Imports CYSADEX.Core.Settings
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Productgroup.AirWaterSystems.Lib
Imports CYSADEX.Data.Models
Imports evrilix.ListLabel23
Imports CYSADEX.Core.Model.Positions
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Services

''' <summary>
''' Report for one air-water selection; its only state is the data object passed in, so each
''' instance reports exactly that selection.
''' </summary>
Public Class AirWaterSystemsDetailReport
    Inherits ProductDataDetailReportBase

    ''' <summary>
    ''' Typed reference to the selection being reported, set once in the constructor and read by the
    ''' hooks that fill data tables, layout and photos.
    ''' </summary>
    Private _DataObject As AirWaterSystemsData

    ''' <summary>
    ''' Exposes the typed field through the base class's IProductData contract, so base code and
    ''' this class work on the same object; members specific to air-water systems are read through
    ''' _DataObject instead.
    ''' </summary>
    Public Overrides ReadOnly Property DataObject As IProductData
        Get
            Return _DataObject
        End Get
    End Property

    Public Sub New(value As AirWaterSystemsData)
        ' Both services are resolved from the global ServiceLocator, so a locator must be
        ' configured before a report is constructed.
        MyBase.New(ServiceLocator.Current.GetInstance(Of ISettingsService), ServiceLocator.Current.GetInstance(Of ITranslatingService))
        _DataObject = value
    End Sub

    ''' <summary>
    ''' Builds the performance table: each row has a translated parameter label plus Value1 for
    ''' cooling and Value2 for heating, appended after any rows the base table already holds, in the
    ''' order they are printed.
    ''' </summary>
    Protected Overrides Function CreateDataTable(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim usersettings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        ' The unit converter is built from the user's current system-of-units shortcut on every
        ' call, so changing that setting between two reports changes the units of the next one.
        Dim _Units As New clsUnits(usersettings.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim dt = MyBase.CreateDataTable(LL, WizardDataAvailable)

        With _Units
            Dim dtr As DataRow = dt.NewRow

            ' PKV replaces the primary-air-temperature row with a single Distance Z value in
            ' millimetres and leaves the heating column empty; every other series gets cooling and
            ' heating primary air temperatures.
            If CType(DataObject, CYSADEX.Core.ProductData.ProductData).OrderCode.Serie = "PKV" Then
                dtr.Item("Parameter") = translatingService.Translate("Distance") + " Z"
                dtr.Item("Value1") = .valueWithUnitsToString(_DataObject.DistanceZ.Value, .eUnit.mm)
                dtr.Item("Value2") = ""
            Else
                ' The symbol suffix such as (t{Pr}) is appended after translation, so only the
                ' plain English phrase goes through the translator and the symbol is the same in
                ' every language.
                dtr.Item("Parameter") = translatingService.Translate("Primary air temperature") + " (t{Pr})"
                dtr.Item("Value1") = .valueWithUnitsToString(_DataObject.AirTemperaturePrim_Cool.Value, .eUnit.TemperatureDifference)
                dtr.Item("Value2") = .valueWithUnitsToString(_DataObject.AirTemperaturePrim_Heat.Value, .eUnit.TemperatureDifference)
            End If
            dt.Rows.Add(dtr)

            dtr = dt.NewRow
            dtr.Item("Parameter") = translatingService.Translate("Water flow temperature") + " (t{WV})"
            dtr.Item("Value1") = .valueWithUnitsToString(_DataObject.WaterTemperaturePrim_Cool.Value, .eUnit.TemperatureDifference)
            dtr.Item("Value2") = .valueWithUnitsToString(_DataObject.WaterTemperaturePrim_Heat.Value, .eUnit.TemperatureDifference)
            dt.Rows.Add(dtr)


            dtr = dt.NewRow
            ' Volume flow uses the WaterVolumeFlow unit for both modes, so both columns follow the
            ' same unit system.
            dtr.Item("Parameter") = translatingService.Translate("Water volume flow") + " (V{W})"
            dtr.Item("Value1") = .valueWithUnitsToString(_DataObject.WaterVolumeFlow_Cool.Value, .eUnit.WaterVolumeFlow)
            dtr.Item("Value2") = .valueWithUnitsToString(_DataObject.WaterVolumeFlow_Heat.Value, .eUnit.WaterVolumeFlow)
            dt.Rows.Add(dtr)

            dtr = dt.NewRow
            dtr.Item("Parameter") = translatingService.Translate("Room air temperature") + " (t{R})"
            dtr.Item("Value1") = .valueWithUnitsToString(_DataObject.AirTemperatureRoom_Cool.Value, .eUnit.TemperatureDifference)
            dtr.Item("Value2") = .valueWithUnitsToString(_DataObject.AirTemperatureRoom_Heat.Value, .eUnit.TemperatureDifference)
            dt.Rows.Add(dtr)

            ' Only the BID series adds the secondary-air row, read from AnsaugtempdiffCool and
            ' AnsaugtempdiffHeat and formatted with TemperatureDifferenceDiffuser instead of the
            ' plain TemperatureDifference used by the other temperature rows.
            If _DataObject.OrderCode.Serie = "BID" Then
                dtr = dt.NewRow
                dtr.Item("Parameter") = translatingService.Translate("Secondary air temperature") + " (t{AN})"
                dtr.Item("Value1") = .valueWithUnitsToString(_DataObject.AnsaugtempdiffCool.Value, .eUnit.TemperatureDifferenceDiffuser)
                dtr.Item("Value2") = .valueWithUnitsToString(_DataObject.AnsaugtempdiffHeat.Value, .eUnit.TemperatureDifferenceDiffuser)
                dt.Rows.Add(dtr)
            End If

            dtr = dt.NewRow
            ' Humidity has one value, written only in the cooling column.
            dtr.Item("Parameter") = translatingService.Translate("Humidity") + " (φ)"
            dtr.Item("Value1") = .valueWithUnitsToString(_DataObject.Humidity.Value, .eUnit.PercentFactor)
            ' In combined heating-and-cooling operation the heating cell holds " - "; in any other
            ' operation it stays empty.
            If _DataObject.OperationID = eOperation.oHeatingAndCooling Then
                dtr.Item("Value2") = " - "
            Else
                dtr.Item("Value2") = ""
            End If
            dt.Rows.Add(dtr)


            ' The four power rows are on by default; ReportDataControl can switch them off with
            ' the key showAirWaterSystemsPowerResults. A missing dictionary or key keeps them,
            ' while a stored value goes through CBool, so "False" or 0 hides them and a value that
            ' cannot convert throws InvalidCastException.
            Dim showAirWaterSystemsPowerResults = True
            If DataObject.ReportDataControl IsNot Nothing AndAlso DataObject.ReportDataControl.ContainsKey("showAirWaterSystemsPowerResults") Then
                showAirWaterSystemsPowerResults = CBool(DataObject.ReportDataControl("showAirWaterSystemsPowerResults"))
            End If

            If showAirWaterSystemsPowerResults Then
                dtr = dt.NewRow
                dtr.Item("Parameter") = translatingService.Translate("Total thermal capacity") + " (Q{ges.})"
                dtr.Item("Value1") = .valueWithUnitsToString(_DataObject.TotalCapacity_Cool, .eUnit.PowerBig)
                dtr.Item("Value2") = .valueWithUnitsToString(_DataObject.TotalCapacity_Heat, .eUnit.PowerBig)
                dt.Rows.Add(dtr)

                dtr = dt.NewRow
                dtr.Item("Parameter") = translatingService.Translate("Water capacity") + " (Q{sec.})"
                dtr.Item("Value1") = .valueWithUnitsToString(_DataObject.WaterCapacity_Cool, .eUnit.PowerBig)
                dtr.Item("Value2") = .valueWithUnitsToString(_DataObject.WaterCapacity_Heat, .eUnit.PowerBig)
                dt.Rows.Add(dtr)


                dtr = dt.NewRow
                dtr.Item("Parameter") = translatingService.Translate("Water pressure drop") + " (Δp{W})"
                dtr.Item("Value1") = .valueWithUnitsToString(_DataObject.WaterPressureDrop_Cool, .eUnit.PressureBig)
                dtr.Item("Value2") = .valueWithUnitsToString(_DataObject.WaterPressureDrop_Heat, .eUnit.PressureBig)
                dt.Rows.Add(dtr)

                dtr = dt.NewRow
                dtr.Item("Parameter") = translatingService.Translate("Water return temperature") + " (t{WR})"
                dtr.Item("Value1") = .valueWithUnitsToString(_DataObject.WaterTemperatureRet_Cool, .eUnit.TemperatureDifference)
                dtr.Item("Value2") = .valueWithUnitsToString(_DataObject.WaterTemperatureRet_Heat, .eUnit.TemperatureDifference)
                dt.Rows.Add(dtr)
            End If

            dtr = dt.NewRow
            ' Dew point follows the humidity pattern: the value in the cooling column, and " - "
            ' or an empty cell in the heating column depending on combined operation.
            dtr.Item("Parameter") = translatingService.Translate("Dew point") + " (t{Tau.})"
            dtr.Item("Value1") = .valueWithUnitsToString(_DataObject.AirTemperatureDew, .eUnit.TemperatureDifference)
            If _DataObject.OperationID = eOperation.oHeatingAndCooling Then
                dtr.Item("Value2") = " - "
            Else
                dtr.Item("Value2") = ""
            End If
            dt.Rows.Add(dtr)

        End With
        Return dt
    End Function

    ''' <summary>
    ''' Builds the air-side input table with a single Value column: volume flow always comes first,
    ''' then the throw values, but only for series that AoerdynamicsAvailable accepts.
    ''' </summary>
    Protected Overrides Function CreateInputDataTable(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable

        Dim usersettings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        ' Same per-call unit construction as in CreateDataTable, so both tables share the user's
        ' current unit system.
        Dim _Units As New clsUnits(usersettings.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim dt = MyBase.CreateInputDataTable(LL, WizardDataAvailable)

        With _Units
            Dim dtr As DataRow

            dtr = dt.NewRow
            dtr.Item("Parameter") = translatingService.Translate("Volume flow") + " (V{Pr})"
            dtr.Item("Value") = .valueWithUnitsToString(_DataObject.AirVolumeFlow.Value, .eUnit.AirVolumeFlow)
            dt.Rows.Add(dtr)

            If AoerdynamicsAvailable() Then
                ' BID gets only the L pair; the other aerodynamic series (AKV and any series
                ' containing DID) get the H1 pair and the L pair, four rows in all.
                If _DataObject.OrderCode.Serie <> "BID" Then
                    dtr = dt.NewRow
                    dtr.Item("Parameter") = translatingService.Translate("Air velocity at") + " H1 (v{H1})"
                    dtr.Item("Value") = .valueWithUnitsToString(_DataObject.AirVelocityH1, .eUnit.AirVelocityDisplay)
                    dt.Rows.Add(dtr)

                    dtr = dt.NewRow
                    dtr.Item("Parameter") = translatingService.Translate("Temperature difference at") + " H1 (Δt{H1})"
                    dtr.Item("Value") = .valueWithUnitsToString(_DataObject.AirTemperatureDiffH1, .eUnit.TemperatureDifferenceDiffuser)
                    dt.Rows.Add(dtr)
                End If

                dtr = dt.NewRow
                dtr.Item("Parameter") = translatingService.Translate("Air velocity at") + " L (v{L})"
                dtr.Item("Value") = .valueWithUnitsToString(_DataObject.AirVelocityL, .eUnit.AirVelocityDisplay)
                dt.Rows.Add(dtr)

                dtr = dt.NewRow
                dtr.Item("Parameter") = translatingService.Translate("Temperature difference at") + " L (Δt{L})"
                dtr.Item("Value") = .valueWithUnitsToString(_DataObject.AirTemperatureDiffL, .eUnit.TemperatureDifferenceDiffuser)
                dt.Rows.Add(dtr)
            Else
                ' Series without aerodynamics still get one row of empty strings after volume
                ' flow, so their table holds two rows.
                dtr = dt.NewRow
                dtr.Item("Parameter") = String.Empty
                dtr.Item("Value") = String.Empty
                dt.Rows.Add(dtr)
            End If

        End With
        Return dt
    End Function

    ''' <summary>
    ''' Acoustic result rows use the Name, par1 to par3, Dim and isFirstTable columns; only par3
    ''' carries a value. This matches DefineLayout, which hides par1 and par2 of ResultFirstTable
    ''' and shows par3.
    ''' </summary>
    Protected Overrides Function CreateResultDataTable(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim usersettings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim _Units As New clsUnits(usersettings.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)
        Dim dt = MyBase.CreateResultDataTable(ll, WizardDataAvailable)

        ' Every series except PKV gets three rows: pressure drop, sound power level and LWNC. Each
        ' has a display value and its unit symbol from clsUnits and is flagged isFirstTable True.
        If _DataObject.OrderCode.Serie <> "PKV" Then
            With _Units
                Dim dtr As DataRow

                dtr = dt.NewRow
                dtr.Item("Name") = "Δp{t}"
                dtr.Item("par1") = ""
                dtr.Item("par2") = ""
                ' DisplayValue puts the bare number in par3 and Unit puts the unit symbol in Dim,
                ' unlike the other tables, which use valueWithUnitsToString in one cell.
                dtr.Item("par3") = .DisplayValue(_DataObject.AirPressureDrop, .eUnit.Pressure)
                dtr.Item("Dim") = .Unit(.eUnit.Pressure)
                dtr.Item("isFirstTable") = True
                dt.Rows.Add(dtr)

                dtr = dt.NewRow
                dtr.Item("Name") = "L{WA}"
                dtr.Item("par1") = ""
                dtr.Item("par2") = ""
                dtr.Item("par3") = .DisplayValue(_DataObject.SoundPowerLevel, .eUnit.SoundPowerLevel)
                dtr.Item("Dim") = .Unit(.eUnit.SoundPowerLevel)
                dtr.Item("isFirstTable") = True
                dt.Rows.Add(dtr)

                dtr = dt.NewRow
                dtr.Item("Name") = "L{WNC}"
                dtr.Item("par1") = ""
                dtr.Item("par2") = ""
                dtr.Item("par3") = .DisplayValue(_DataObject.LWNC, .eUnit.SoundPowerLevelClass)
                dtr.Item("Dim") = .Unit(.eUnit.SoundPowerLevelClass)
                dtr.Item("isFirstTable") = True
                dt.Rows.Add(dtr)
            End With
        Else
            ' PKV gets a single empty row flagged isFirstTable False; DefineLayout also hides
            ' ResultFirstTable for PKV, so no acoustic block is printed for it.
            Dim dtr As DataRow
            dtr = dt.NewRow
            dtr.Item("Name") = ""
            dtr.Item("par1") = ""
            dtr.Item("par2") = ""
            dtr.Item("par3") = ""
            dtr.Item("Dim") = ""
            dtr.Item("isFirstTable") = False
            dt.Rows.Add(dtr)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Computes the vertical stack of report sections in layout units and publishes position, size
    ''' and visibility of each picture and table as ListLabel variables. The tops cascade: Part0
    ''' follows from the option table height, then Part1 to Part4 and Specification are each offset
    ''' from the previous one.
    ''' </summary>
    Protected Overrides Sub DefineLayout(LL As ListLabel, WizardDataAvailable As Boolean)

        Dim showAerodynamicsData = AoerdynamicsAvailable()

        With LL.Variables

            ' bottomGap pads the taller wizard block. tableLayoutEnlargeUp is how much the
            ' connection and detail pictures lose in height, and times 4/3 in width, when wizard
            ' results are shown.
            Dim bottomGap As Double = 5
            Dim tableLayoutEnlargeUp As Double = 20

            .Add("UEnlargeCeiling", bottomGap)

            ' The offset grows by 3.4 per order-code option row but is clamped at -17. Up to 7
            ' rows give -17 (7×3.4−44 = −20.2), 10 rows give −10 and 15 rows give 7.
            Dim macht1PositionHeight As Double = Math.Max(-17, 3.4 * m_dtOCOptionsTable.Rows.Count - 44)

            Dim ocHeight As Double = macht1PositionHeight
            .Add("UOCTableHeight", ocHeight)

            ' Worked example with the clamp at −17: Part0_Top is 65. Without wizard data Part1 is
            ' 68 and Part2 is 133. With wizard data Part1 is 65+66+3 = 134 and Part2 is 134+41 =
            ' 175.
            Dim Part0_Top As Double = ocHeight + 82

            Dim Part1_Top As Double = Part0_Top + If(WizardDataAvailable = True, 60 + bottomGap + 1, 0) + 3
            Dim Part2_Top As Double = Part1_Top + If(WizardDataAvailable = True, 60 - tableLayoutEnlargeUp + 1, 65)

            Dim Part3_Top As Double
            ' Aerodynamic series without wizard data get 5 extra units before the air-side table
            ' (138 in the no-wizard example); otherwise Part3 equals Part2.
            If showAerodynamicsData And Not WizardDataAvailable Then
                Part3_Top = Part2_Top + 5
            Else
                Part3_Top = Part2_Top
            End If

            Dim Part4_Top As Double
            ' Part4 is 17 below Part3 only for a series without aerodynamics in heating-only
            ' operation; every other combination leaves 25.
            If Not showAerodynamicsData And _DataObject.OperationID = eOperation.oHeating Then
                Part4_Top = Part3_Top + 17
            Else
                Part4_Top = Part3_Top + 25
            End If

            ' Specification sits 15 below Part4 with wizard data and 20 without; it is published
            ' as Specification.Top rather than as a UPart variable.
            Dim Specification_Top As Double = Part4_Top + If(WizardDataAvailable = True, 15, 20)

            .Add("UPart1_Top", Part1_Top)
            .Add("UPart2_Top", Part2_Top)
            .Add("UPart3_Top", Part3_Top)
            .Add("UPart4_Top", Part4_Top)


            ' These two flags come from OperationID alone and size DataTable1 and DataTable2; the
            ' Show flags further down also require that the calculation was not cancelled.
            Dim heatingAvailable As Boolean = _DataObject.OperationID = eOperation.oHeating Or _DataObject.OperationID = eOperation.oHeatingAndCooling
            Dim coolingAvailable As Boolean = _DataObject.OperationID = eOperation.oCooling Or _DataObject.OperationID = eOperation.oHeatingAndCooling


            .Add("Picture_1Titel.Left", 17)
            .Add("Picture_1Titel.Top", Part1_Top - If(WizardDataAvailable, 2, 0))
            ' With wizard data the width drops by 20×4/3 ≈ 26.67, giving about 53.33 instead of
            ' 80.
            .Add("Picture_1Titel.Width", 80 - If(WizardDataAvailable, tableLayoutEnlargeUp * 4 / 3, 0))


            ' With wizard data the second title becomes a narrow strip, 7 wide and 65 tall, at the
            ' left of the wizard block at Part0_Top; without it, it is a normal 80×7 title at the
            ' right of Part1.
            .Add("Picture_2Titel.Left", If(WizardDataAvailable, 17, 112))
            .Add("Picture_2Titel.Top", If(WizardDataAvailable, Part0_Top, Part1_Top))
            .Add("Picture_2Titel.Width", If(WizardDataAvailable, 7, 80))
            .Add("Picture_2Titel.Height", If(WizardDataAvailable, 60 + bottomGap, 7))
            .Add("Picture_2Titel.Show", True)


            .Add("Picture_3Titel.Show", WizardDataAvailable)

            .Add("Picture_3Titel.Left", 112)
            .Add("Picture_3Titel.Top", Part1_Top - If(WizardDataAvailable, 2, 0))
            .Add("Picture_3Titel.Width", 80 - If(WizardDataAvailable, tableLayoutEnlargeUp * 4 / 3, 0))

            ' The acoustics title gets full geometry at the right of Part1 but stays hidden, and
            ' DefineVariables gives it empty text.
            .Add("Acoustics_Titel.Show", False)
            .Add("Acoustics_Titel.Left", 112)
            .Add("Acoustics_Titel.Top", Part1_Top - 5)
            .Add("Acoustics_Titel.Width", 80)
            .Add("Acoustics_Titel.Height", 7)

            '*------------------------------------------------------------------------------*
            '*                            Picture : Ansicht
            '*------------------------------------------------------------------------------*

            .Add("Picture_0.Show", True)

            '*------------------------------------------------------------------------------*
            '*                            Picture : Verbindung
            '*------------------------------------------------------------------------------*

            .Add("Picture_1.Left", 17)
            ' Connection picture at the left of Part1, 80×60, or about 53.33×40 with wizard data.
            .Add("Picture_1.Top", Part1_Top)
            .Add("Picture_1.Width", 80 - If(WizardDataAvailable, tableLayoutEnlargeUp * 4 / 3, 0))
            .Add("Picture_1.Height", 60 - If(WizardDataAvailable, tableLayoutEnlargeUp, 0))
            .Add("Picture_1.DrawBitmap", False)
            .Add("Picture_1.Show", True)

            '*------------------------------------------------------------------------------*
            '*                            Picture : Diagram die Schnittstelle OC zur Anlage
            '*------------------------------------------------------------------------------*

            .Add("Picture_2.Left", If(WizardDataAvailable, 17, 112))
            ' With wizard data Picture_2 moves into the left wizard block (40+5×3/4 = 43.75 wide,
            ' 65 tall); it is shown for aerodynamic series or whenever wizard data exists.
            .Add("Picture_2.Top", If(WizardDataAvailable, Part0_Top, Part1_Top))
            .Add("Picture_2.Width", If(WizardDataAvailable, 40 + bottomGap * 3 / 4, 80))
            .Add("Picture_2.Height", 60 + If(WizardDataAvailable, bottomGap, 0))
            .Add("Picture_2.DrawBitmap", False)
            .Add("Picture_2.Show", showAerodynamicsData Or WizardDataAvailable)


            '*------------------------------------------------------------------------------*
            '*                            Picture : Details
            '*------------------------------------------------------------------------------*
            .Add("Picture_3.Left", If(WizardDataAvailable, 112, 112))
            ' The detail picture is shown only with wizard data, at the right of Part1 and reduced
            ' the same way as Picture_1.
            .Add("Picture_3.Top", If(WizardDataAvailable, Part1_Top, Part2_Top))
            .Add("Picture_3.Width", 80 - If(WizardDataAvailable, tableLayoutEnlargeUp * 4 / 3, 0))
            .Add("Picture_3.Height", 60 - If(WizardDataAvailable, tableLayoutEnlargeUp, 0))
            .Add("Picture_3.DrawBitmap", False)
            .Add("Picture_3.Show", WizardDataAvailable)
            '*------------------------------------------------------------------------------*
            '*                            Werte Luftseite
            '*------------------------------------------------------------------------------*

            Dim NameWidth_ = 50
            Dim ValueWidth_ = 30

            ' The air-side table is hidden for PKV, matching the PKV branches in the data tables;
            ' elsewhere it sits at the right of Part3.
            .Add("DataTable0.Show", Not (_DataObject.OrderCode.Serie = "PKV"))
            .Add("DataTable0.Left", 112)
            .Add("DataTable0.Top", Part3_Top)
            .Add("DataTable0.Width", 80)
            .Add("DataTable0.Height", 30)
            .Add("DataTable0.ShowGrid", False)

            .Add("DataTable0.HeaderShow", True)
            .Add("DataTable0.HeaderAlign", 0)
            .Add("DataTable0.HeaderWidth", 80)

            .Add("DataTable0.NameWidth", NameWidth_)
            .Add("DataTable0.NameShow", True)
            .Add("DataTable0.ValueWidth", ValueWidth_)
            .Add("DataTable0.ValueShow", True)

            '*------------------------------------------------------------------------------*
            '*                            Werte Wasserseite
            '*------------------------------------------------------------------------------*

            Dim showWaterSideHeating As Boolean = False
            Dim showWaterSideCooling As Boolean = False
            If Not _DataObject.Cancel Then
                Select Case _DataObject.OperationID
                    Case eOperation.oCooling : showWaterSideCooling = True
                    Case eOperation.oHeatingAndCooling
                        showWaterSideCooling = True
                        showWaterSideHeating = True
                    Case eOperation.oHeating : showWaterSideHeating = True
                End Select
            End If
            ' With both modes, DataTable1 is 65 wide with 15-wide values, and DataTable2 starts at
            ' 112−30 = 82, is 80−65 = 15 wide and has name width 0, so the heating values sit
            ' right of the cooling values under the cooling labels. Cooling only gives DataTable1
            ' 80 wide with 30-wide values; heating only puts DataTable2 at 17, 80 wide, with names
            ' 50 and values 30.
            Dim WidthHead As Integer = 15

            .Add("DataTable1.Show", showWaterSideCooling)
            .Add("DataTable1.Left", 17)
            .Add("DataTable1.Top", Part2_Top)
            .Add("DataTable1.Width", 80 - If(heatingAvailable, WidthHead, 0))
            .Add("DataTable1.Height", 45)
            .Add("DataTable1.ShowGrid", False)

            .Add("DataTable1.HeaderShow", showWaterSideCooling)
            .Add("DataTable1.HeaderAlign", 0)
            .Add("DataTable1.HeaderWidth", NameWidth_)

            .Add("DataTable1.NameWidth", NameWidth_)
            .Add("DataTable1.NameShow", True)
            .Add("DataTable1.ValueWidth", ValueWidth_ - If(heatingAvailable, WidthHead, 0))
            .Add("DataTable1.ValueShow", True)

            .Add("DataTable2.Show", showWaterSideHeating)
            .Add("DataTable2.Left", If(coolingAvailable, 112 - ValueWidth_, 17))
            .Add("DataTable2.Top", Part2_Top)
            .Add("DataTable2.Width", 80 - If(coolingAvailable, NameWidth_ + WidthHead, 0))
            .Add("DataTable2.Height", 45)
            .Add("DataTable2.ShowGrid", False)

            .Add("DataTable2.HeaderShow", showWaterSideHeating)
            .Add("DataTable2.HeaderAlign", 0)
            .Add("DataTable2.HeaderWidth", NameWidth_)

            .Add("DataTable2.NameWidth", (NameWidth_) - If(coolingAvailable, NameWidth_, 0))
            .Add("DataTable2.NameShow", True Or Not coolingAvailable)

            .Add("DataTable2.ValueWidth", ValueWidth_ - If(coolingAvailable, WidthHead, 0))
            .Add("DataTable2.ValueShow", True)

            '*------------------------------------------------------------------------------*
            '*                 DataTable3
            '*------------------------------------------------------------------------------*

            .Add("DataTable3.Show", False)
            .Add("DataTable3.Left", 0)
            .Add("DataTable3.Top", 0)

            .Add("DataTable3.Width", 0)
            .Add("DataTable3.Height", 0)
            .Add("DataTable3.ShowGrid", False)

            .Add("DataTable3.HeaderShow", False)
            .Add("DataTable3.HeaderAlign", 0)
            .Add("DataTable3.HeaderWidth", 0)

            .Add("DataTable3.NameWidth", 0)
            .Add("DataTable3.NameShow", False)
            .Add("DataTable3.ValueWidth", 0)
            .Add("DataTable3.ValueShow", False)

            '*------------------------------------------------------------------------------*
            '*                 DataTable4
            '*------------------------------------------------------------------------------*

            .Add("DataTable4.Show", False)
            .Add("DataTable4.Left", 0)
            .Add("DataTable4.Top", 0)

            .Add("DataTable4.Width", 0)
            .Add("DataTable4.Height", 0)
            .Add("DataTable4.ShowGrid", False)

            .Add("DataTable4.HeaderShow", False)
            .Add("DataTable4.HeaderAlign", 0)
            .Add("DataTable4.HeaderWidth", 0)

            .Add("DataTable4.NameWidth", 0)
            .Add("DataTable4.NameShow", False)
            .Add("DataTable4.ValueWidth", 0)
            .Add("DataTable4.ValueShow", False)
            '*------------------------------------------------------------------------------*
            '*                            Akustik
            '*------------------------------------------------------------------------------*

            .Add("ResultFirstTable.Show", Not (_DataObject.OrderCode.Serie = "PKV"))
            .Add("ResultFirstTable.ShowGrid", True)

            .Add("ResultFirstTable.Left", 112)
            .Add("ResultFirstTable.Top", Part4_Top)
            .Add("ResultFirstTable.Width", 80)
            .Add("ResultFirstTable.NameWidth", 53)


            .Add("ResultFirstTable.par1Width", 0)
            .Add("ResultFirstTable.par1Show", False)
            .Add("ResultFirstTable.par2Width", 0)
            .Add("ResultFirstTable.par2Show", False)
            .Add("ResultFirstTable.par3Show", True)

            .Add("ResultSecondTable.Show", False)
            .Add("ResultSecondTable.ShowGrid", False)
            .Add("ResultSecondTable.Left", 112)
            .Add("ResultSecondTable.Top", Part4_Top)
            .Add("ResultSecondTable.Width", 0)

            .Add("ResultSecondTable.NameShow", False)
            .Add("ResultSecondTable.NameWidth", 0)


            ' The second result table is hidden, and the loop sets nine header entries and eight
            ' par entries (i < 9) to empty, zero or False.
            For i As Integer = 1 To 9
                .Add(String.Format("ResultSecondTable.Header{0}", i), "")
                .Add(String.Format("ResultSecondTable.Header{0}Width", i), 0)
                .Add(String.Format("ResultSecondTable.Header{0}Show", i), False)
                If i < 9 Then
                    .Add(String.Format("ResultSecondTable.par{0}Width", i), 0)
                    .Add(String.Format("ResultSecondTable.par{0}Show", i), False)
                    .Add(String.Format("ResultSecondTable.par{0}Bold", i), False)
                End If
            Next

            '*------------------------------------------------------------------------------*
            '*                        Layoutbezeichnung
            '*------------------------------------------------------------------------------*
            .Add("layout.Show", WizardDataAvailable)
            .Add("layout.Align", 2)
            .Add("layout.Left", 17)
            .Add("layout.Top", Part0_Top)
            .Add("layout.Width", 42)
            .Add("layout.Height", 60 + bottomGap)

            '*------------------------------------------------------------------------------*
            '*                        table Layoutbezeichnung, sofern kein Wizard vorhanden ist
            '*------------------------------------------------------------------------------*
            .Add("layoutValues.Show", Not _DataObject.Cancel And showAerodynamicsData)
            .Add("layoutValues.Left", 112)
            .Add("layoutValues.Top", Part4_Top - 30)
            .Add("layoutValues.Width", 80)

            '*------------------------------------------------------------------------------*
            '*                            Specification
            '*------------------------------------------------------------------------------*
            .Add("Specification.Show", True)
            .Add("Specification.Left", 17)
            .Add("Specification.Top", Specification_Top)

            .Add("InfoText.Top", 0)
        End With

    End Sub



    ''' <summary>
    ''' Chooses three photo keys from the order code, resolves them to file names from the media
    ''' list of the series and publishes logo and picture paths.
    ''' </summary>
    Protected Overrides Sub DefinePhotos(LL As ListLabel, WizardDataAvailable As Boolean)

        Dim filename_Logo As String = ""
        Dim filename_View As String = ""
        Dim filename_Connection As String = ""
        Dim filename_Diagram As String = ""
        Dim PhotoKeyView As String = ""
        Dim PhotoKeyConnection As String = ""
        Dim PhotoKeyDiagram As String = ""

        With _DataObject.AirWaterSystemsOrderCode
            ' The view key is the order code's own PhotoKey; the connection and diagram keys
            ' depend on the series and on its Query results.
            PhotoKeyView = .PhotoKey
            Select Case .Serie
                Case "AKV"
                    If (.Query("F")) Then
                        PhotoKeyConnection = "S-F"
                        PhotoKeyDiagram = "F-F"
                    Else
                        PhotoKeyConnection = "S-D"
                        PhotoKeyDiagram = "F-D"
                    End If

                Case "IDH"
                    If (.Query("1")) Then
                        PhotoKeyConnection = "S-1"
                    Else
                        PhotoKeyConnection = "S-2"
                    End If
                    PhotoKeyDiagram = "F"

                Case "DID300B", "DID600B-L"
                    If (.Query("V")) Then
                        PhotoKeyConnection = "V"
                    Else
                        PhotoKeyConnection = "H"
                    End If
                    PhotoKeyDiagram = "F"

                Case Else
                    PhotoKeyConnection = "S"
                    PhotoKeyDiagram = "F"

            End Select
        End With

        ' For each key, the last matching medium with a non-blank FileLarge wins. Matching ignores
        ' case and the name is stored lower-cased; a key with no match keeps the empty string.
        For Each dem As MediumLegacy In GetMedia(_DataObject.OrderCode.Serie)
            If (dem.PhotoKey.Equals(PhotoKeyView, StringComparison.InvariantCultureIgnoreCase) AndAlso Not String.IsNullOrWhiteSpace(dem.FileLarge)) Then
                filename_View = dem.FileLarge.ToLowerInvariant()
            End If
            If (dem.PhotoKey.Equals(PhotoKeyConnection, StringComparison.InvariantCultureIgnoreCase) AndAlso Not String.IsNullOrWhiteSpace(dem.FileLarge)) Then
                filename_Connection = dem.FileLarge.ToLowerInvariant()
            End If
            If (dem.PhotoKey.Equals(PhotoKeyDiagram, StringComparison.InvariantCultureIgnoreCase) AndAlso Not String.IsNullOrWhiteSpace(dem.FileLarge)) Then
                filename_Diagram = dem.FileLarge.ToLowerInvariant()

            End If
        Next

        ' The logo is always Data\LOGO.wmf under the application startup directory, whatever the
        ' series.
        filename_Logo = System.IO.Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService).ApplicationStartupPath.FullName, "Data\LOGO.wmf")

        ' Each chosen name, including an empty one, goes through GetMediaPathLegacy before it is
        ' published.
        filename_View = GetMediaPathLegacy(filename_View)
        filename_Connection = GetMediaPathLegacy(filename_Connection)
        filename_Diagram = GetMediaPathLegacy(filename_Diagram)

        With LL.Variables
            .Add("LogoPath", filename_Logo)
            .Add("Picture_0.Path", filename_View)
            .Add("Picture_1.Path", filename_Connection)
            .Add("Picture_2.Path", filename_Diagram)
            ' Picture_3 reuses the diagram file, so the detail picture shown with wizard data
            ' displays the same image as the functional diagram.
            .Add("Picture_3.Path", filename_Diagram)
        End With

    End Sub

    ''' <summary>
    ''' Adds the text variables: picture titles, table headers, the layout distance line, cancel and
    ''' operation flags, and, with wizard data, a trimmed specification text.
    ''' </summary>
    Protected Overrides Sub DefineVariables(LL As ListLabel, WizardDataAvailable As Boolean)

        Dim usersettings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim _Units As New clsUnits(usersettings.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim DiffuserType As eProductGroupType = _DataObject.OrderCode.ProductType

        With LL.Variables
            ' Each picture gets a 1×1 placeholder bitmap; DefineLayout sets DrawBitmap False for
            ' all three.
            .Add("Picture_1.Bitmap", New Drawing.Bitmap(1, 1))
            .Add("Picture_2.Bitmap", New Drawing.Bitmap(1, 1))
            .Add("Picture_3.Bitmap", New Drawing.Bitmap(1, 1))
            .Add("DiffuserType", DiffuserType)

            .Add("Picture_1Titel.Text", translatingService.Translate("Connection"))
            ' The second picture's title reads "Room wizard results" when wizard data exists and
            ' "Functional diagram" otherwise.
            .Add("Picture_2Titel.Text", If(WizardDataAvailable, translatingService.Translate("Room wizard results"), translatingService.Translate("Functional diagram")))
            ' Compares the text of the Picture_2.Show value from DefineLayout with "1", so that
            ' variable must already exist when this runs.
            If .Item("Picture_2.Show").ToString = "1" Then
                .Add("Picture_2Titel.Show", True)
            End If
            .Add("Picture_3Titel.Text", translatingService.Translate("Functional diagram"))

            .Add("Acoustics_Titel.Text", "")

            .Add("DataTable0.Header", translatingService.Translate("Aerodynamic data"))
            .Add("DataTable1.Header", translatingService.Translate("Performance data"))
            .Add("DataTable1.HeaderValue", translatingService.Translate("Cooling"))
            .Add("DataTable2.Header", translatingService.Translate("Performance data"))
            .Add("DataTable2.HeaderValue", translatingService.Translate("Heating"))

            .Add("DataTable3.Header", "")
            .Add("DataTable3.HeaderValue", "")

            .Add("DataTable4.Header", "")
            .Add("DataTable4.HeaderValue", "")

            .Add("ResultFirstTable.Header", translatingService.Translate("Acoustic Data - Supply air"))


            ' The XCube1 header variables are set to their own names as text.
            .Add("DataTableXCube1.Header", "DataTableXCube1.Header")
            .Add("DataTableXCube1.HeaderValue1", "DataTableXCube1.HeaderValue1")
            .Add("DataTableXCube1.HeaderValue2", "DataTableXCube1.HeaderValue2")
            .Add("DataTableXCube1.HeaderValue3", "DataTableXCube1.HeaderValue3")

        End With


        With _Units
            Dim strLayoutValues As String = ""
            ' With wizard data the distance line starts with "¶" before the distances.
            If WizardDataAvailable Then
                strLayoutValues = "¶"
            End If
            ' Every series except BID lists a, H1 and x as "a = …, H1 = …, x = …", each label
            ' translated; BID lists only L. All use the AirWaterSystemDistances unit.
            If _DataObject.OrderCode.Serie <> "BID" Then
                strLayoutValues &= translatingService.Translate("a") & " = " & .valueWithUnitsToString(_DataObject.DistanceA.Value, .eUnit.AirWaterSystemDistances) & ", " & translatingService.Translate("H1") & " = " & .valueWithUnitsToString(_DataObject.DistanceH1.Value, .eUnit.AirWaterSystemDistances) & ", " & translatingService.Translate("x") & " = " & .valueWithUnitsToString(_DataObject.DistanceX.Value, .eUnit.AirWaterSystemDistances)
            Else
                strLayoutValues &= translatingService.Translate("L") & " = " & .valueWithUnitsToString(_DataObject.DistanceL.Value, .eUnit.AirWaterSystemDistances)
            End If
            LL.Variables.Add("layoutValues.Text", strLayoutValues)

            LL.Variables.Add("DataObject.Cancel", _DataObject.Cancel)
        End With

        ' IsCooling is true for cooling and combined operation; IsHeating is true only for
        ' heating-only operation.
        LL.Variables.Add("DataObject.IsCooling", _DataObject.OperationID = eOperation.oCooling Or _DataObject.OperationID = eOperation.oHeatingAndCooling)
        LL.Variables.Add("DataObject.IsHeating", _DataObject.OperationID = eOperation.oHeating)

        ' With wizard data, the SpecificationText already held by ListLabel is read back and split
        ' on CR alone. If it has more than five parts, the last one is dropped: 7 parts become 6,
        ' and five or fewer stay unchanged.
        If WizardDataAvailable Then
            Dim specText As String = LL.Core.LlGetVariableContents("SpecificationText")
            Dim v = specText.Split(CChar(vbCr))
            If v.Length > 5 Then
                ' ReDim Preserve to Length−2 keeps indices 0 to Length−2, dropping exactly the
                ' final element.
                ReDim Preserve v(v.Length - 2)
                LL.Variables.Add("SpecificationText", String.Join(CChar(vbCr), v))
            End If
        End If
        LL.Variables.Add("ShowInfoText", False)
        LL.Variables.Add("InfoText", String.Empty)

        LL.Variables.Add("IsPreliminarySite", False)

    End Sub

    ''' <summary>
    ''' These placeholder hooks each append one row of empty strings to the table the base returns.
    ''' </summary>
    Protected Overrides Function CreateDataTableFirst(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)

        Dim dtr As DataRow

        dtr = dt.NewRow
        dtr.Item("Parameter") = ""
        dtr.Item("Value1") = ""
        dtr.Item("Value2") = ""
        dtr.Item("Value3") = ""
        dt.Rows.Add(dtr)

        Return dt
    End Function

    ''' <summary>
    ''' Like the others, but this table also has an Underline column, set to False.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube2(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)

        Dim dtr As DataRow

        dtr = dt.NewRow
        dtr.Item("Parameter") = ""
        dtr.Item("Value1") = ""
        dtr.Item("Value2") = ""
        dtr.Item("Value3") = ""
        dtr.Item("Underline") = False

        dt.Rows.Add(dtr)

        Return dt
    End Function

    Protected Overrides Function CreateDataTableXCube3(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)

        Dim dtr As DataRow

        dtr = dt.NewRow
        dtr.Item("Parameter") = ""
        dtr.Item("Value1") = ""
        dtr.Item("Value2") = ""
        dtr.Item("Value3") = ""
        dt.Rows.Add(dtr)

        Return dt

    End Function

    Protected Overrides Function CreateDataTableXCube4(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)

        Dim dtr As DataRow

        dtr = dt.NewRow
        dtr.Item("Parameter") = ""
        dtr.Item("Value1") = ""
        dtr.Item("Value2") = ""
        dtr.Item("Value3") = ""
        dt.Rows.Add(dtr)

        Return dt

    End Function

    ''' <summary>
    ''' This table has only Parameter and Value1, so only those two are cleared.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube5(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)

        Dim dtr As DataRow

        dtr = dt.NewRow
        dtr.Item("Parameter") = ""
        dtr.Item("Value1") = ""
        dt.Rows.Add(dtr)

        Return dt

    End Function


    ''' <summary>
    ''' True for any series containing "DID" (case-sensitive), and for exactly AKV or BID. It
    ''' decides the aerodynamic input rows, Picture_2 visibility, the Part3 and Part4 offsets and
    ''' whether layoutValues is shown.
    ''' </summary>
    Private Function AoerdynamicsAvailable() As Boolean
        Return _DataObject.OrderCode.Serie.Contains("DID") OrElse _DataObject.OrderCode.Serie = "AKV" OrElse _DataObject.OrderCode.Serie = "BID"
    End Function

End Class
