' Fills a detail report for an air diffuser product through the report base class's overrides:
' data tables, layout variables, texts and pictures, all handed to the report object LL. The
' series code in the data object's order code drives most branches. "PCD" gets its own calculator
' type, input rows, picture titles and a generated air-jet diagram. CreateResultDataTable creates
' the calculator in the shared _Calculator field and loads it with the distances, volume flow and
' temperature difference. CreateAcousticsOctaveTable and CreateInputDataTable read results back
' from that calculator, so they need CreateResultDataTable to have run first. Settings, units and
' translation services come from the service locator.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data
Imports Tools.Interchange
Imports System.Collections.Generic.Dictionary(Of String, Object)
Imports System.Drawing
Imports CommonServiceLocator


''' <summary>
''' Report overrides for AirDiffuserExtData; every override reads the object passed to the
''' constructor, and most append to a table or variable set that the matching base method has
''' already prepared.
''' </summary>
Friend Class AirDiffuserExtDetailReport

    Inherits ProductDataDetailReportBase

    ''' <summary>
    ''' Holds a ProcondifCalculator for series "PCD" and an AirDiffuserCalculator otherwise. It
    ''' stays Nothing until CreateResultDataTable assigns it. Being typed Object, its member reads
    ''' and writes are resolved at run time, so a name missing on one calculator type fails only
    ''' when that line is reached.
    ''' </summary>
    Private _Calculator As Object
    ''' <summary>
    ''' Picks the left edge of ResultSecondTable in DefineLayout: True puts it at 17, the left
    ''' column, and False at 112; it starts as False.
    ''' </summary>
    Private bIsOneResultTable As Boolean = False
    ''' <summary>
    ''' Product data the report describes; Dispose sets it to Nothing.
    ''' </summary>
    Private _DataObject As AirDiffuserExtData

    Public Sub New(ByVal data As AirDiffuserExtData)
        ' The base receives the settings and translation services resolved from the service
        ' locator, so the locator must be configured before a report is constructed.
        MyBase.New(ServiceLocator.Current.GetInstance(Of ISettingsService)(), ServiceLocator.Current.GetInstance(Of ITranslatingService)())
        _DataObject = data
    End Sub

    ''' <summary>
    ''' Exposes the constructor's data to the base report and to CreateDataTable, which reads the
    ''' series and ReportDataControl through it.
    ''' </summary>
    Public Overrides ReadOnly Property DataObject As CYSADEX.Core.Model.Positions.IProductData
        Get
            Return _DataObject
        End Get
    End Property

    ''' <summary>
    ''' Appends one sound power row to the base octave table: the label, the 63 Hz value as Caption,
    ''' then 125 Hz through 8000 Hz, each formatted by the units object for the configured system of
    ''' units.
    ''' </summary>
    Protected Overrides Function CreateAcousticsOctaveTable() As DataTable
        ' Stays "NV" for any series other than "RA" or "PCD"; those series show this text in the
        ' 63 Hz column while the other bands are still filled from the calculator.
        Dim Caption As String = "NV"
        Dim oSettings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim oUnits As New clsUnits(oSettings.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)

        ' Rows.Add fills columns in order, so the base table needs at least nine columns for the
        ' row added below.
        CreateAcousticsOctaveTable = MyBase.CreateAcousticsOctaveTable()
        ' The cast must match the type CreateResultDataTable stored: "PCD" holds a
        ' ProcondifCalculator and every other series, "RA" included, an AirDiffuserCalculator.
        If _DataObject.OrderCode.Serie = "RA" Then
            Caption = oUnits.DisplayValue(DirectCast(_Calculator, Core.Math.Calculators.AirDiffuserCalculator).SchallleistungspegelOktaven.Hz0063, clsUnits.eUnit.Pressure_Pa)
        ElseIf _DataObject.OrderCode.Serie = "PCD" Then
            Caption = oUnits.DisplayValue(DirectCast(_Calculator, Core.Math.Calculators.ProcondifCalculator).SchallleistungspegelOktaven.Hz0063, clsUnits.eUnit.Pressure_Pa)
        End If
        ' A DirectCast to the wrong calculator type throws InvalidCastException, and a calculator
        ' still at Nothing fails at the first member access.
        If _DataObject.OrderCode.Serie.Equals("PCD") = False Then
            With DirectCast(_Calculator, Core.Math.Calculators.AirDiffuserCalculator)
                CreateAcousticsOctaveTable.Rows.Add(" L{W}[dB]", Caption, oUnits.DisplayValue(.SchallleistungspegelOktaven.Hz0125, clsUnits.eUnit.Pressure_Pa), oUnits.DisplayValue(.SchallleistungspegelOktaven.Hz0250, clsUnits.eUnit.Pressure_Pa), oUnits.DisplayValue(.SchallleistungspegelOktaven.Hz0500, clsUnits.eUnit.Pressure_Pa), oUnits.DisplayValue(.SchallleistungspegelOktaven.Hz1000, clsUnits.eUnit.Pressure_Pa), oUnits.DisplayValue(.SchallleistungspegelOktaven.Hz2000, clsUnits.eUnit.Pressure_Pa), oUnits.DisplayValue(.SchallleistungspegelOktaven.Hz4000, clsUnits.eUnit.Pressure_Pa), oUnits.DisplayValue(.SchallleistungspegelOktaven.Hz8000, clsUnits.eUnit.Pressure_Pa))
            End With
        Else
            With DirectCast(_Calculator, Core.Math.Calculators.ProcondifCalculator)
                CreateAcousticsOctaveTable.Rows.Add(" L{W}[dB]", Caption, oUnits.DisplayValue(.SchallleistungspegelOktaven.Hz0125, clsUnits.eUnit.Pressure_Pa), oUnits.DisplayValue(.SchallleistungspegelOktaven.Hz0250, clsUnits.eUnit.Pressure_Pa), oUnits.DisplayValue(.SchallleistungspegelOktaven.Hz0500, clsUnits.eUnit.Pressure_Pa), oUnits.DisplayValue(.SchallleistungspegelOktaven.Hz1000, clsUnits.eUnit.Pressure_Pa), oUnits.DisplayValue(.SchallleistungspegelOktaven.Hz2000, clsUnits.eUnit.Pressure_Pa), oUnits.DisplayValue(.SchallleistungspegelOktaven.Hz4000, clsUnits.eUnit.Pressure_Pa), oUnits.DisplayValue(.SchallleistungspegelOktaven.Hz8000, clsUnits.eUnit.Pressure_Pa))
            End With
        End If
    End Function

    ''' <summary>
    ''' Returns the base result table with one blank row added. This is also where the calculator is
    ''' created and fed, so the other overrides can read _Calculator only afterwards.
    ''' </summary>
    Protected Overrides Function CreateResultDataTable(ByVal ll As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim oResultDataTable As DataTable = MyBase.CreateResultDataTable(ll, WizardDataAvailable)
        ' The blank row is added before any calculation for every series.
        oResultDataTable.Rows.Add(oResultDataTable.NewRow())

        ' PCD calculators take the outlet height from DistanceHD and the passage spacing from
        ' DistanceA. All others take two axis spacings from DistanceA and DistanceB.
        Select Case _DataObject.OrderCode.Serie
            Case "PCD"
                _Calculator = CType(_DataObject.GetCalculator(), Core.Math.Calculators.ProcondifCalculator)
                _Calculator.Ausblashoehe = _DataObject.DistanceHD.Value
                _Calculator.Durchlassabstand = _DataObject.DistanceA.Value
            Case Else
                _Calculator = CType(_DataObject.GetCalculator(), Core.Math.Calculators.AirDiffuserCalculator)
                _Calculator.Achsabstand = _DataObject.DistanceA.Value
                _Calculator.Achsabstand2 = _DataObject.DistanceB.Value
        End Select

        ' These inputs are set on either calculator type through late binding, so both types must
        ' expose these property names.
        _Calculator.Volumenstrom = _DataObject.VolumeFlow.Value
        _Calculator.Raumhoehe = _DataObject.DistanceH.Value
        _Calculator.Deckenabstand = _DataObject.DistanceH1.Value
        _Calculator.Wandabstand = _DataObject.DistanceX.Value
        _Calculator.TemperaturDifferenz = _DataObject.TempDiff.Value
        Return oResultDataTable
    End Function

    ''' <summary>
    ''' Builds a two-column Parameter/Value table of text from the data object and the calculator's
    ''' results; the rows present depend on the series and the connection box. Example: a non-PCD
    ''' series with connection box "0" yields seven rows: volume flow, h, h1, temperature
    ''' difference, sound power level, L{WNC} and pressure drop.
    ''' </summary>
    Protected Overrides Function CreateInputDataTable(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable

        Dim oSettings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim oUnits As New clsUnits(oSettings.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)
        Dim oTranslator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim oInputDataTable As New DataTable("InputDataTable")
        Dim oResultRow As DataRow
        Dim ProductType = _DataObject.OrderCode.ProductType

        With oInputDataTable.Columns
            ' Both columns are String, so every value below is stored as preformatted text.
            .Add("Parameter", Type.GetType("System.String"))
            .Add("Value", Type.GetType("System.String"))
        End With

        'first Part of Input-Data (Volume Flow)
        With oUnits
            oResultRow = oInputDataTable.NewRow()
            oResultRow("Parameter") = oTranslator.Translate("Volume flow") & " V:"
            ' Each value cell is the number joined to its unit text by the " " separator passed to
            ' valueWithUnitsToString.
            oResultRow("Value") = .valueWithUnitsToString(_DataObject.VolumeFlow.Value, clsUnits.eUnit.AirVolumeFlow_m3h, " ")
            oInputDataTable.Rows.Add(oResultRow)
            ''second Part of Input-Data (Distance)
            If _DataObject.OrderCode.Serie <> "PCD" Then
                'Aufenthaltshöhe
                'Deckenabstand 
                oResultRow = oInputDataTable.NewRow()
                ' The h and h1 rows appear only for non-PCD series.
                oResultRow("Parameter") = oTranslator.Translate("Aufenthaltshöhe") & " h:"
                oResultRow("Value") = .valueWithUnitsToString(_DataObject.DistanceH.Value, clsUnits.eUnit.DistanceOrDiameter_mm, " ")
                oInputDataTable.Rows.Add(oResultRow)

                oResultRow = oInputDataTable.NewRow()
                oResultRow("Parameter") = oTranslator.Translate("Abstand ab Decke") & " h1:"
                oResultRow("Value") = .valueWithUnitsToString(_DataObject.DistanceH1.Value, clsUnits.eUnit.DistanceOrDiameter_mm, " ")
                oInputDataTable.Rows.Add(oResultRow)
            End If

            'third Part of Input-Data (Temp Difference)
            oResultRow = oInputDataTable.NewRow()
            ' PCD labels the temperature difference Δt{R} and all other series Δt{z}; the value is
            ' TempDiff in both cases.
            oResultRow("Parameter") = oTranslator.Translate("Temperature difference") & If(_DataObject.OrderCode.Serie.Equals("PCD"), " Δt{R}:", " Δt{z}:")
            oResultRow("Value") = .valueWithUnitsToString(_DataObject.TempDiff.Value, clsUnits.eUnit.TemperatureDifference_C, " ")
            oInputDataTable.Rows.Add(oResultRow)
            ''fourth Part of Input-Data (Air velocity and deltaT)
            If _DataObject.GetConnectionBox() <> "0" AndAlso TypeOf _Calculator Is Core.Math.Calculators.AirDiffuserCalculator Then

                ' This block runs when the connection box string is anything but "0" and the
                ' calculator is an AirDiffuserCalculator. It adds room and wall velocities and
                ' temperature differences read from the calculator's results.
                oResultRow = oInputDataTable.NewRow()
                oResultRow("Parameter") = oTranslator.Translate("Air velocity") & " v{H1}:"
                oResultRow("Value") = .valueWithUnitsToString(_Calculator.EffektiveLuftgeschwindigkeitRaum, clsUnits.eUnit.AirVelocity_ms, " ")
                oInputDataTable.Rows.Add(oResultRow)
                ''fith Part of Input-Data (deltaT)
                If _DataObject.OrderCode.Serie <> "PCD" Then
                    oResultRow = oInputDataTable.NewRow()
                    ' The symbol text is passed through Translate as well as the label.
                    oResultRow("Parameter") = oTranslator.Translate("Temperature difference") & " " & oTranslator.Translate(" Δt{H1}:")
                    oResultRow("Value") = .valueWithUnitsToString(_Calculator.TemperaturdifferenzRaum, clsUnits.eUnit.TemperatureDifference_C, " ")
                    oInputDataTable.Rows.Add(oResultRow)
                End If
                'sixth Part of Input-Data (Air velocity and deltaT)
                oResultRow = oInputDataTable.NewRow()
                oResultRow("Parameter") = oTranslator.Translate("Air velocity") & " v{L}:"
                oResultRow("Value") = .valueWithUnitsToString(_Calculator.EffektiveLuftgeschwindigkeitWand, clsUnits.eUnit.AirVelocity_ms, " ")
                oInputDataTable.Rows.Add(oResultRow)
                ''fith Part of Input-Data (deltaT)
                oResultRow = oInputDataTable.NewRow()
                oResultRow("Parameter") = oTranslator.Translate("Temperature difference") & " " & oTranslator.Translate(" Δt{L}:")
                oResultRow("Value") = .valueWithUnitsToString(_Calculator.TemperaturdifferenzWand, clsUnits.eUnit.TemperatureDifference_C, " ")
                oInputDataTable.Rows.Add(oResultRow)

            ElseIf _DataObject.OrderCode.Serie.Equals("PCD") = True Then
                ''fourth Part of Input-Data (Max. velocity of the jet)
                oResultRow = oInputDataTable.NewRow()
                ' Reached only when the block above was skipped and the series is "PCD". Jet
                ' velocity and the L{0.20} radius come from the ProcondifCalculator, so a non-PCD
                ' series with connection box "0" gets neither row.
                oResultRow("Parameter") = oTranslator.Translate("Max. velocity of the jet") & " v{max}:"
                oResultRow("Value") = .valueWithUnitsToString(_Calculator.Strahlgeschwindigkeit, clsUnits.eUnit.AirVelocity_ms, " ")
                oInputDataTable.Rows.Add(oResultRow)
                ''fith Part of Input-Data (Radius of short-range zone)
                oResultRow = oInputDataTable.NewRow()
                oResultRow("Parameter") = oTranslator.Translate("Short-range zone") & " " & oTranslator.Translate("Radius") & oTranslator.Translate(" L{0.20}:")
                oResultRow("Value") = .valueWithUnitsToString(_Calculator.NahzohnenradiusL020, clsUnits.eUnit.DistanceOrDiameter_mm, " ")
                oInputDataTable.Rows.Add(oResultRow)
            End If
            ' The last three rows are added in every case, so each table ends with sound power
            ' level, L{WNC} and pressure drop.
            oResultRow = oInputDataTable.NewRow()
            oResultRow("Parameter") = oTranslator.Translate("Sound power level") & " " & oTranslator.Translate(" L{WA}:")
            oResultRow("Value") = .valueWithUnitsToString(_Calculator.Schallleistungspegel, clsUnits.eUnit.Pressure_Pa, " ")
            oInputDataTable.Rows.Add(oResultRow)

            oResultRow = oInputDataTable.NewRow()
            oResultRow("Parameter") = oTranslator.Translate("L{WNC}:")
            oResultRow("Value") = .valueWithUnitsToString(_Calculator.LwNC, clsUnits.eUnit.noUnit, " ")
            oInputDataTable.Rows.Add(oResultRow)

            oResultRow = oInputDataTable.NewRow()
            oResultRow("Parameter") = oTranslator.Translate("Pressure drop") & " " & oTranslator.Translate(" Δp{t}:")
            oResultRow("Value") = .valueWithUnitsToString(_Calculator.Druckabfall, clsUnits.eUnit.PressureDrop_Pa, " ")
            oInputDataTable.Rows.Add(oResultRow)
        End With

        Return oInputDataTable
    End Function

    ''' <summary>
    ''' Appends label-only rows to the base table; only Parameter is filled here, plus an empty
    ''' Value2 for "PKV". A non-BID series with the power flag at its default gets ten rows: first
    ''' row, water flow temperature, water volume flow, room air temperature, humidity, four power
    ''' rows and dew point. It gets six with the flag False, and "BID" gets eleven with it on.
    ''' </summary>
    Protected Overrides Function CreateDataTable(ByVal LL As evrilix.ListLabel23.ListLabel,
                           ByVal WizardDataAvailable As Boolean) As DataTable
        Dim oSettings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim oUnits As New clsUnits(oSettings.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)
        Dim oTranslator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        CreateDataTable = MyBase.CreateDataTable(LL, WizardDataAvailable)

        ' TryCast leaves Nothing when DataObject is not a ProductData, and the Select below then
        ' fails, so the data object must be one.
        Dim oAirDiffuserExtData As CYSADEX.Core.ProductData.ProductData = TryCast(DataObject, CYSADEX.Core.ProductData.ProductData)
        Dim DataRow As DataRow = CreateDataTable.NewRow
        'SZ 223249 
        Dim bShowAirWaterSystemsPowerResults As Boolean = True
        'sz 229612
        Select Case oAirDiffuserExtData.OrderCode.Serie
            ' "PKV" replaces the primary air temperature row with a Distance Z row and clears that
            ' row's Value2 cell.
            Case "PKV"
                DataRow("Parameter") = oTranslator.Translate("Distance") & " Z"
                DataRow("Value2") = ""
            Case Else
                DataRow("Parameter") = oTranslator.Translate("Primary air temperature") & " (t{Pr})"
        End Select
        CreateDataTable.Rows.Add(DataRow)

        DataRow = CreateDataTable.NewRow
        DataRow("Parameter") = oTranslator.Translate("Water flow temperature") & " (t{WV})"
        CreateDataTable.Rows.Add(DataRow)

        DataRow = CreateDataTable.NewRow
        DataRow("Parameter") = oTranslator.Translate("Water volume flow") & " (V{W})"
        CreateDataTable.Rows.Add(DataRow)

        DataRow = CreateDataTable.NewRow
        DataRow("Parameter") = oTranslator.Translate("Room air temperature") & " (t{R})"
        CreateDataTable.Rows.Add(DataRow)
        ' Only "BID" adds the secondary air temperature row, placed between room air temperature
        ' and humidity.
        If _DataObject.OrderCode.Serie = "BID" Then
            DataRow = CreateDataTable.NewRow
            DataRow("Parameter") = oTranslator.Translate("Secondary air temperature") & " (t{AN})"
            CreateDataTable.Rows.Add(DataRow)
        End If

        DataRow = CreateDataTable.NewRow
        DataRow("Parameter") = oTranslator.Translate("Humidity") & " (φ)"
        CreateDataTable.Rows.Add(DataRow)


        ' The four power rows default to shown. A "showAirWaterSystemsPowerResults" entry in
        ' ReportDataControl overrides this through CBool, so its value must convert to Boolean or
        ' CBool throws InvalidCastException.
        If (Me.DataObject.ReportDataControl IsNot Nothing AndAlso Me.DataObject.ReportDataControl.ContainsKey("showAirWaterSystemsPowerResults")) Then bShowAirWaterSystemsPowerResults = CBool(Me.DataObject.ReportDataControl("showAirWaterSystemsPowerResults"))
        If bShowAirWaterSystemsPowerResults Then
            '/ SZ 223249
            DataRow = CreateDataTable.NewRow
            DataRow("Parameter") = oTranslator.Translate("Total thermal capacity") & " (Q{ges.})"
            CreateDataTable.Rows.Add(DataRow)

            DataRow = CreateDataTable.NewRow
            DataRow("Parameter") = oTranslator.Translate("Water capacity") & " (Q{sec.})"
            CreateDataTable.Rows.Add(DataRow)

            DataRow = CreateDataTable.NewRow
            DataRow("Parameter") = oTranslator.Translate("Water pressure drop") & " (Δp{W})"
            CreateDataTable.Rows.Add(DataRow)

            DataRow = CreateDataTable.NewRow
            DataRow("Parameter") = oTranslator.Translate("Water return temperature") & " (t{WR})"
            CreateDataTable.Rows.Add(DataRow)
            '/ SZ 223249
        End If
        '/ SZ 223249

        DataRow = CreateDataTable.NewRow
        ' Dew point is always the last row, whatever the series or flag.
        DataRow("Parameter") = oTranslator.Translate("Dew point") & " (t{Tau.})"
        CreateDataTable.Rows.Add(DataRow)

    End Function

    ''' <summary>
    ''' Pushes position and size variables for every report element into LL. All vertical positions
    ''' derive from the octave table height, so the sections below it move down as that table grows.
    ''' </summary>
    Protected Overrides Sub DefineLayout(ByVal LL As evrilix.ListLabel23.ListLabel,
            ByVal WizardDataAvailable As Boolean)

        Dim oTranslator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim bWizEntriesUsed As Boolean = True

        ' Passed only as UEnlargeCeiling; no position below uses it.
        Dim dUntereGrenze As Double = 15 'dTitelZeile: yOben

        'Grenze Tabelle oktav
        Dim dOCTableHeight As Double = New Double() {-17, 3.4 * m_dtOCOptionsTable.Rows.Count - 44}.Max()

        ' The octave table height is 3.4 per row of the base class's m_dtOCOptionsTable minus 44,
        ' never below -17, so it grows only from eight rows up. With 5 rows it is -17 and the
        ' parts start at 73, 138, 168 and 208. With 20 rows it is 24, giving 114, 179, 209 and
        ' 249.
        Dim dPart1_Top = dOCTableHeight + 90
        Dim dPart2_Top As Double = dPart1_Top + 65
        Dim dPart3_Top As Double = dPart2_Top + 30
        Dim dPart4_Top As Double = dPart3_Top + 40

        ' The U-prefixed variables hand the computed section tops to the layout directly.
        With LL.Variables
            .Add("UEnlargeCeiling", dUntereGrenze)
            .Add("UOCTableHeight", dOCTableHeight)

            .Add("UPart1_Top", dPart1_Top)
            .Add("UPart2_Top", dPart2_Top)
            .Add("UPart3_Top", dPart3_Top)
            .Add("UPart4_Top", dPart4_Top)

            ''zeichnung oberhalb des Textes
            .Add("Picture_1Titel.Left", 17)
            ' Picture titles sit 5 above Part 1, where the pictures themselves start.
            .Add("Picture_1Titel.Top", dPart1_Top - 5)
            .Add("Picture_1Titel.Width", 80)
            ''zeichnung auf den Text liegend unter oberer Zeichung
            .Add("Picture_2Titel.Left", 112)
            .Add("Picture_2Titel.Top", dPart1_Top - 5)
            .Add("Picture_2Titel.Width", 80)
            ' With wizard data the second title grows to 65 high to match Picture_2, which then
            ' starts at the same top.
            .Add("Picture_2Titel.Height", If(WizardDataAvailable, 65, 7))
            .Add("Picture_2Titel.Show", True)

            .Add("Picture_3Titel.Show", False)
            .Add("Picture_3Titel.Left", 112)
            .Add("Picture_3Titel.Top", dPart1_Top - 5)
            .Add("Picture_3Titel.Width", 80)

            .Add("Acoustics_Titel.Show", False)
            .Add("Acoustics_Titel.Left", 112)
            .Add("Acoustics_Titel.Top", dPart1_Top - 5)
            .Add("Acoustics_Titel.Width", 80)
            .Add("Acoustics_Titel.Height", 7)

            ' Picture_1 is 80 by 60 at Part 1 in the left column. DrawBitmap starts False here;
            ' DefinePhotos adds it again as True together with a bitmap.
            .Add("Picture_1.Left", 17)
            .Add("Picture_1.Top", dPart1_Top)
            .Add("Picture_1.Width", 80)
            .Add("Picture_1.Height", 60)
            .Add("Picture_1.DrawBitmap", False)

            ' With wizard data Picture_2 moves left to 98, up by 5 and grows to 65 high. Without
            ' it, it sits at 112 on Part 1 with height 60.
            .Add("Picture_2.Left", If(WizardDataAvailable, 98, 112))
            .Add("Picture_2.Top", If(WizardDataAvailable, dPart1_Top - 5, dPart1_Top))
            .Add("Picture_2.Width", 80)
            .Add("Picture_2.Height", If(WizardDataAvailable, 65, 60))
            .Add("Picture_2.DrawBitmap", False)

            .Add("Picture_3.Left", 112)
            ' Picture_3 goes to Part 3 with wizard data and Part 2 otherwise; DefinePhotos sets
            ' its Show to False.
            .Add("Picture_3.Top", If(WizardDataAvailable, dPart3_Top, dPart2_Top))
            .Add("Picture_3.Width", 80)
            .Add("Picture_3.Height", 60)
            .Add("Picture_3.DrawBitmap", False)

            .Add("DataTable0.Show", True)
            .Add("DataTable0.Left", 17)
            .Add("DataTable0.Top", dPart2_Top)
            .Add("DataTable0.Width", 80)
            .Add("DataTable0.Height", 60)
            .Add("DataTable0.ShowGrid", False)
            .Add("DataTable0.HeaderShow", False)
            .Add("DataTable0.HeaderAlign", 0)
            .Add("DataTable0.HeaderWidth", 80)
            .Add("DataTable0.NameWidth", 52)
            .Add("DataTable0.NameShow", True)
            .Add("DataTable0.ValueWidth", 30)
            .Add("DataTable0.ValueShow", True)

            ' Both flags are fixed True, so DataTable1 and DataTable2 are always shown in the
            ' right column, starting 40 and 20 below Part 1.
            Dim bIsHuxXCubeHx As Boolean = True
            Dim bInfo4JetstreamtypeOpen As Boolean = True

            .Add("DataTable1.Show", bIsHuxXCubeHx)
            .Add("DataTable1.Left", 112)
            .Add("DataTable1.Top", dPart1_Top + 40)
            .Add("DataTable1.Width", 80)
            .Add("DataTable1.Height", 40)
            .Add("DataTable1.ShowGrid", True)
            .Add("DataTable1.HeaderShow", True)
            .Add("DataTable1.HeaderAlign", 0)
            .Add("DataTable1.HeaderWidth", 80)
            .Add("DataTable1.NameWidth", 52)
            .Add("DataTable1.NameShow", True)
            .Add("DataTable1.ValueWidth", 30)
            .Add("DataTable1.ValueShow", True)

            .Add("DataTable2.Show", bInfo4JetstreamtypeOpen)
            .Add("DataTable2.Left", 112)
            .Add("DataTable2.Top", dPart1_Top + 20)
            .Add("DataTable2.Width", 80)
            .Add("DataTable2.Height", 40)
            .Add("DataTable2.ShowGrid", False)
            .Add("DataTable2.HeaderShow", False)
            .Add("DataTable2.HeaderAlign", 0)
            .Add("DataTable2.HeaderWidth", 80)
            .Add("DataTable2.NameWidth", 52)
            .Add("DataTable2.NameShow", True)
            .Add("DataTable2.ValueWidth", 30)
            .Add("DataTable2.ValueShow", True)


            ' DataTable3 is hidden, with every size and width zero.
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

            .Add("DataTable4.Show", True)
            .Add("DataTable4.Left", 17)
            .Add("DataTable4.Top", dPart3_Top + 10)
            .Add("DataTable4.Width", 80)
            .Add("DataTable4.Height", 40)
            .Add("DataTable4.ShowGrid", True)
            .Add("DataTable4.HeaderShow", True)
            .Add("DataTable4.HeaderAlign", 0)
            .Add("DataTable4.HeaderWidth", 10)
            .Add("DataTable4.NameWidth", 9)
            .Add("DataTable4.NameShow", True)
            .Add("DataTable4.ValueWidth", 9)
            .Add("DataTable4.ValueShow", True)

            ' Both acoustic result tables are defined but hidden.
            .Add("ResultFirstTable.Show", False)
            .Add("ResultFirstTable.ShowGrid", True)
            .Add("ResultFirstTable.Header", oTranslator.Translate("Acoustic Data - Supply air"))
            .Add("ResultFirstTable.Left", 17)
            .Add("ResultFirstTable.Top", dPart3_Top)
            .Add("ResultFirstTable.Width", 80)
            .Add("ResultFirstTable.NameWidth", 31)
            .Add("ResultFirstTable.par1Width", 12.0)
            .Add("ResultFirstTable.par1Show", True)
            .Add("ResultFirstTable.par2Width", 12.0)
            .Add("ResultFirstTable.par2Show", True)
            .Add("ResultFirstTable.par3Show", True)

            .Add("ResultSecondTable.Show", False)
            .Add("ResultSecondTable.ShowGrid", True)
            ' While bIsOneResultTable keeps its initial False, the second table stays at 112,
            ' beside the first at 17.
            .Add("ResultSecondTable.Left", If(bIsOneResultTable, 17, 112))
            .Add("ResultSecondTable.Top", dPart3_Top)
            .Add("ResultSecondTable.Width", 80)
            .Add("ResultSecondTable.NameShow", True)
            .Add("ResultSecondTable.NameWidth", 31)

            Dim I As Integer
            ' Defaults come first: Header1 to Header9 hidden with width 0, and par1 to par8
            ' hidden. The I < 9 test leaves par9 undefined. Header1 and par1 to par3 are then
            ' added again with the settings the extract air table uses.
            For I = 1 To 9
                .Add(String.Format("ResultSecondTable.Header{0}", I), "")
                .Add(String.Format("ResultSecondTable.Header{0}Width", I), 0)
                .Add(String.Format("ResultSecondTable.Header{0}Show", I), False)
                If I < 9 Then
                    .Add(String.Format("ResultSecondTable.par{0}Width", I), 0)
                    .Add(String.Format("ResultSecondTable.par{0}Show", I), False)
                    .Add(String.Format("ResultSecondTable.par{0}Bold", I), False)
                End If
            Next I
            .Add("ResultSecondTable.Header1", oTranslator.Translate("Acoustic Data - Extract air"))
            .Add("ResultSecondTable.Header1Width", 80)
            .Add("ResultSecondTable.Header1Show", True)
            .Add("ResultSecondTable.par1Width", 12.0)
            .Add("ResultSecondTable.par1Show", True)
            .Add("ResultSecondTable.par2Width", 12.0)
            .Add("ResultSecondTable.par2Show", True)
            .Add("ResultSecondTable.par3Width", 12.0)
            .Add("ResultSecondTable.par3Show", True)

            ' The layout drawing is shown only with wizard data, but its box is set either way.
            ' With wizard data it is 32 wide and 50 high under Picture_2; without it, 42 by 32 at
            ' Part 1.
            .Add("layout.Show", WizardDataAvailable)
            .Add("layout.Align", 0)
            If WizardDataAvailable Then
                .Add("layout.Left", 102)
                .Add("layout.Top", dPart1_Top + 65)
                .Add("layout.Width", 32)
                .Add("layout.Height", 50)
            Else
                .Add("layout.Left", 65)
                .Add("layout.Top", dPart1_Top)
                .Add("layout.Width", 42)
                .Add("layout.Height", 32)
            End If

            Dim bShowTextLayoutValues As Boolean
            Dim bShowLayoutValues As Boolean = True
            ' Select Case True: the first Case whose value equals True wins. Cancel True gives
            ' False. Not bWizEntriesUsed is False because the local is fixed True, so the other
            ' cases give True, making the result Not _DataObject.Cancel.
            Select Case bShowLayoutValues
                Case _DataObject.Cancel
                    bShowTextLayoutValues = False
                Case Not bWizEntriesUsed
                    bShowTextLayoutValues = False
                Case Else
                    bShowTextLayoutValues = True
            End Select

            .Add("layoutValues.Show", bShowTextLayoutValues)
            ' With wizard data the layout values go right of the layout drawing, at 137 with width
            ' 60; otherwise at Part 2 in the right column, width 80.
            If WizardDataAvailable Then
                .Add("layoutValues.Top", dPart1_Top + 65)
                .Add("layoutValues.Left", 137)
                .Add("layoutValues.Width", 60)
            Else
                .Add("layoutValues.Top", dPart2_Top)
                .Add("layoutValues.Left", 112)
                .Add("layoutValues.Width", 80)
            End If

            ' Specification starts at Part 4, the lowest computed section.
            .Add("Specification.Show", True)
            .Add("Specification.Left", 17)
            .Add("Specification.Top", dPart4_Top)

            .Add("InfoText.Top", 0)
        End With

    End Sub

    ''' <summary>
    ''' Supplies texts and values for the layout: diffuser type, picture titles, XCube1 headers and,
    ''' without wizard data, the layout dimension string and Cancel.
    ''' </summary>
    Protected Overrides Sub DefineVariables(ByVal LL As evrilix.ListLabel23.ListLabel,
                 ByVal WizardDataAvailable As Boolean)
        Dim oSettings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim oUnits As New clsUnits(oSettings.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)
        Dim oTranslator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim iDiffuserType = _DataObject.OrderCode.ProductType

        With LL.Variables
            ''Übergabe eines Funktionsparameters, z.B. um festzustellen, ob die seitenlange gezeichnet werden muss
            .Add("DiffuserType", iDiffuserType)
            Dim Header As String

            ' Variable für Überschrift bei Hx2 Modulen
            Header = oTranslator.Translate("Aerodynamic data")

            .Add("DataTable4.Header", "")
            .Add("DataTable4.HeaderValue", "")

            ' Variable für Überschrift
            .Add("Picture_1Titel.Text", Header)
            ' Both branches below add Picture_1Titel.Text a second time with a picture-specific
            ' title.
            If WizardDataAvailable Then
                ' With wizard data the titles are fixed translated texts rather than media texts.
                .Add("Picture_1Titel.Text", oTranslator.Translate("Side view"))
                .Add("Picture_2Titel.Text", oTranslator.Translate("Outlet arrangement"))
            Else
                If _DataObject.OrderCode.Serie = "PCD" Then
                    ' PCD titles come from the first valid sketch whose PhotoKey contains
                    ' "SideView" and the first valid diagram whose PhotoKey contains "AirJet".
                    ' First throws InvalidOperationException if either is missing. The side view
                    ' sketch is the one DefinePhotos draws as Picture_1.
                    Dim picture = (From i In _DataObject.GetMedia()
                                  Where i.Type = MediaType.Sketch AndAlso _DataObject.IsMediumValid(i) AndAlso i.PhotoKey.Contains("SideView"))
                    .Add("Picture_1Titel.Text", oTranslator.Translate(picture.First().Text))

                    Dim picture_1 = (From i In _DataObject.GetMedia()
                                  Where i.Type = MediaType.Diagram AndAlso _DataObject.IsMediumValid(i) AndAlso i.PhotoKey.Contains("AirJet"))
                    .Add("Picture_2Titel.Text", oTranslator.Translate(picture_1.First().Text))

                Else
                    ' Other series title the pictures from the first and second valid sketches in
                    ' GetMedia order. This matches DefinePhotos, which draws sketches 0 and 1 when
                    ' there is no wizard data, so at least two valid sketches are needed.
                    Dim pictureList = (From i In _DataObject.GetMedia()
                                   Where i.Type = MediaType.Sketch AndAlso _DataObject.IsMediumValid(i))
                    .Add("Picture_1Titel.Text", oTranslator.Translate(pictureList(0).Text))
                    .Add("Picture_2Titel.Text", oTranslator.Translate(pictureList(1).Text))
                End If

            End If

            .Add("DataTableXCube1.Header", oTranslator.Translate("Pre heater"))
            .Add("DataTableXCube1.HeaderValue1", oTranslator.Translate("Supply air"))
            .Add("DataTableXCube1.HeaderValue2", "")
            .Add("DataTableXCube1.HeaderValue3", "")

            ' Reads Picture_2.Show back from LL, so that variable must already be defined, as
            ' DefinePhotos does. When its text is "1", the Picture_2 title is shown as well.
            If .Item("Picture_2.Show").ToString = "1" Then
                .Add("Picture_2Titel.Show", True)
            End If

        End With
        ' Built only without wizard data, as a string such as "a = …, b = …, x = …". "HKS" leaves
        ' out the middle term, "PCD" puts h{D} from DistanceHD there, and all other series use b
        ' from DistanceB.
        If WizardDataAvailable = False Then
            With oUnits
                Dim sLayoutValues As String = ""
                sLayoutValues = sLayoutValues & oTranslator.Translate("a") & " = " &
                                            .valueWithUnitsToString(_DataObject.DistanceA.Value, clsUnits.eUnit.DistanceOrDiameter_mm, " ") & ", "

                If _DataObject.OrderCode.Serie <> "HKS" Then
                    If _DataObject.OrderCode.Serie = "PCD" Then
                        sLayoutValues = sLayoutValues & oTranslator.Translate(" h{D}") & " = " &
                                                    .valueWithUnitsToString(_DataObject.DistanceHD.Value, clsUnits.eUnit.DistanceOrDiameter_mm, " ") & ", "
                    Else
                        sLayoutValues = sLayoutValues & oTranslator.Translate("b") & " = " &
                                .valueWithUnitsToString(_DataObject.DistanceB.Value, clsUnits.eUnit.DistanceOrDiameter_mm, " ") & ", "
                    End If
                End If
                sLayoutValues = sLayoutValues & oTranslator.Translate("x") & " = " &
                                            .valueWithUnitsToString(_DataObject.DistanceX.Value, clsUnits.eUnit.DistanceOrDiameter_mm, " ")

                ' The finished string goes to layoutValues.Text. DefineLayout shows it unless the
                ' data object is cancelled.
                LL.Variables.Add("layoutValues.Text", sLayoutValues)
            End With

            LL.Variables.Add("DataObject.Cancel", _DataObject.Cancel)
        End If
        ' The info text is switched off and emptied for every series.
        LL.Variables.Add("ShowInfoText", False)
        LL.Variables.Add("InfoText", String.Empty)


    End Sub

    ''' <summary>
    ''' Renders the air-jet diagram on a temporary form built around a new AirjetDiagramControl. It
    ''' returns the form's Image after the form has been shown, saved and closed, in that order;
    ''' largeImage is passed to LagreImage.
    ''' </summary>
    Private Function CreateImage(ByVal input As CYSADEX.Core.Forms.Controls.AirjetDiagram.ProConDifAirjetInput, ByVal largeImage As Boolean) As System.Drawing.Image
        Dim airjetDiagramControl As New CYSADEX.Core.Forms.Controls.AirjetDiagram.AirjetDiagramControl()
        Dim diagramForm = New CYSADEX.Core.Forms.Controls.AirjetDiagram.DynamicPaintingForm(airjetDiagramControl) With {
                                    .LagreImage = largeImage,
                                    .Input = input
                                    }

        diagramForm.Show()
        diagramForm.Save()
        diagramForm.Close()
        Return diagramForm.Image
    End Function

    ''' <summary>
    ''' Builds the air-jet diagram input from the data object and from the outlet coefficients of a
    ''' calculator obtained through GetCalculator. DefinePhotos uses it only for the PCD Picture_2.
    ''' </summary>
    Private Function CreateDiagramData() As CYSADEX.Core.Forms.Controls.AirjetDiagram.ProConDifAirjetInput
        ' Creating input for airjet
        ' Defaults for Picture_2

        Dim outlet = New CYSADEX.Core.Forms.Controls.AirjetDiagram.Auslassdaten()
        Dim input = New CYSADEX.Core.Forms.Controls.AirjetDiagram.ProConDifAirjetInput()

        Dim calculator = _DataObject.GetCalculator()
        Dim airDiffuser As AirDiffuserExtData = _DataObject
        ' The front plate text is the current presentation of the first option of the first part
        ' of NewOrdercode, so both must exist.
        Dim frontPlate As String = _DataObject.NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation

        input.DeltaTemperatur = airDiffuser.TempDiff.Value
        input.Ausblashoehe = airDiffuser.DistanceHD.Value
        ' The volume flow is scaled by 3.6 for the diagram, so a stored 100 becomes 360.
        input.Volumenstrom = airDiffuser.VolumeFlow.Value * 3.6
        input.Wandabstand = airDiffuser.DistanceX.Value
        input.Durchlassabstand = airDiffuser.DistanceA.Value
        input.Frontplatte = frontPlate

        ' The width, size, C01 to C14 and f01 to f04 are copied one by one into the outlet data,
        ' which is then attached to the input.
        outlet.Durchlassbreite = calculator.B
        outlet.Abmessung = calculator.Abmessung
        outlet.C01 = calculator.C01
        outlet.C02 = calculator.C02
        outlet.C03 = calculator.C03
        outlet.C04 = calculator.C04
        outlet.C05 = calculator.C05
        outlet.C06 = calculator.C06
        outlet.C07 = calculator.C07
        outlet.C08 = calculator.C08
        outlet.C09 = calculator.C09
        outlet.C10 = calculator.C10
        outlet.C11 = calculator.C11
        outlet.C12 = calculator.C12
        outlet.C13 = calculator.C13
        outlet.C14 = calculator.C14
        outlet.F01 = calculator.f01
        outlet.F02 = calculator.f02
        outlet.F03 = calculator.f03
        outlet.F04 = calculator.f04
        input.Auslassdaten = outlet
        ' Runs after the outlet data is copied, so it changes the calculator only, not the input
        ' returned.
        calculator.Deckenabstand = input.Durchlassabstand

        Return input
    End Function

    ''' <summary>
    ''' Supplies the logo path and the bitmaps for Picture_0 to Picture_3. Which media fill
    ''' Picture_1 and Picture_2 depends on the series and on wizard data.
    ''' </summary>
    Protected Overrides Sub DefinePhotos(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean)

        With LL.Variables

            ' The logo is expected at Data\LOGO.wmf under the application startup path.
            Dim pathLogo As String = String.Concat(ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName, "\Data\LOGO.wmf")

            .Add("LogoPath", pathLogo)

            ' Picture_0 is the small image of the first valid photo, so at least one valid photo
            ' medium is needed.
            Dim photoMediumCollection = (From i In _DataObject.GetMedia()
                                                     Where i.Type = MediaType.Photo AndAlso _DataObject.IsMediumValid(i))

            .Add("Picture_0.Show", True)
            .Add("Picture_0.Path", String.Empty)
            ' Here the converted image is wrapped in a new Bitmap; Picture_1 and Picture_2 are
            ' instead drawn onto new 800×600 bitmaps through DrawOnCanvas.
            .Add("Picture_0.Bitmap", New Bitmap(ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(photoMediumCollection(0).ImageSmall)))
            .Add("Picture_0.DrawBitmap", True)

            ' PCD draws the side view sketch and a diagram generated at report time from
            ' CreateDiagramData.
            If _DataObject.OrderCode.Serie = "PCD" Then


                Dim picture = (From i In _DataObject.GetMedia()
                                  Where i.Type = MediaType.Sketch AndAlso _DataObject.IsMediumValid(i) AndAlso i.PhotoKey.Contains("SideView"))

                .Add("Picture_1.Show", True)
                .Add("Picture_1.Path", String.Empty)
                .Add("Picture_1.Bitmap", ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(picture.First().GetLargeImage()).DrawOnCanvas(New Bitmap(800, 600), 10))
                .Add("Picture_1.DrawBitmap", True)


                .Add("Picture_2.Show", True)
                .Add("Picture_2.Path", String.Empty)
                ' CreateImage gets False for its large-image flag here.
                Dim robotDiagram = CreateImage(CreateDiagramData(), False)
                .Add("Picture_2.Bitmap", robotDiagram.DrawOnCanvas(New Bitmap(800, 600), 10))
                .Add("Picture_2.DrawBitmap", True)
            ElseIf _DataObject.OrderCode.Serie = "W" AndAlso WizardDataAvailable Then
                'SZ 223212 erg.
                Dim photoSketchCollection = (From i In _DataObject.GetMedia()
                                     Where i.Type = MediaType.Sketch AndAlso _DataObject.IsMediumValid(i))

                ' Series "W" with wizard data uses the second and third valid sketches, indexes 1
                ' and 2, so it needs at least three.
                .Add("Picture_1.Show", True)
                .Add("Picture_1.Path", String.Empty)
                .Add("Picture_1.Bitmap", ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(photoSketchCollection(1).GetLargeImage()).DrawOnCanvas(New Bitmap(800, 600), 10))
                .Add("Picture_1.DrawBitmap", True)
                'SZ 223212 erg.
                .Add("Picture_2.Show", True)
                .Add("Picture_2.Path", String.Empty)
                .Add("Picture_2.Bitmap", ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(photoSketchCollection(2).GetLargeImage()).DrawOnCanvas(New Bitmap(800, 600), 10))
                .Add("Picture_2.DrawBitmap", True)
            Else
                Dim photoSketchCollection = (From i In _DataObject.GetMedia()
                                     Where i.Type = MediaType.Sketch AndAlso _DataObject.IsMediumValid(i))

                ' All other cases use the first two valid sketches, the same ones DefineVariables
                ' titles when there is no wizard data.
                .Add("Picture_1.Show", True)
                .Add("Picture_1.Path", String.Empty)
                .Add("Picture_1.Bitmap", ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(photoSketchCollection(0).GetLargeImage()).DrawOnCanvas(New Bitmap(800, 600), 10))
                .Add("Picture_1.DrawBitmap", True)

                .Add("Picture_2.Show", True)
                .Add("Picture_2.Path", String.Empty)
                .Add("Picture_2.Bitmap", ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(photoSketchCollection(1).GetLargeImage()).DrawOnCanvas(New Bitmap(800, 600), 10))
                .Add("Picture_2.DrawBitmap", True)
            End If


            ' Picture_3 is hidden with an empty path in every case.
            .Add("Picture_3.Show", False)
            .Add("Picture_3.Path", String.Empty)
        End With

    End Sub
    ''' <summary>
    ''' Appends one row with empty Parameter and Value1 to Value3 to the base table. The XCube2 to
    ''' XCube5 overrides below follow the same pattern.
    ''' </summary>
    Protected Overrides Function CreateDataTableFirst(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        CreateDataTableFirst = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)
        Dim DataRow As DataRow = CreateDataTableFirst.NewRow

        DataRow("Parameter") = ""
        DataRow("Value1") = ""
        DataRow("Value2") = ""
        DataRow("Value3") = ""
        CreateDataTableFirst.Rows.Add(DataRow)
    End Function

    Protected Overrides Function CreateDataTableXCube2(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        CreateDataTableXCube2 = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)
        Dim DataRow As DataRow = CreateDataTableXCube2.NewRow

        DataRow("Parameter") = ""
        DataRow("Value1") = ""
        DataRow("Value2") = ""
        DataRow("Value3") = ""
        ' XCube2 rows also carry an Underline flag, set False here.
        DataRow("Underline") = False
        CreateDataTableXCube2.Rows.Add(DataRow)
    End Function

    Protected Overrides Function CreateDataTableXCube3(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        CreateDataTableXCube3 = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)
        Dim DataRow As DataRow = CreateDataTableXCube3.NewRow

        DataRow("Parameter") = ""
        DataRow("Value1") = ""
        DataRow("Value2") = ""
        DataRow("Value3") = ""
        CreateDataTableXCube3.Rows.Add(DataRow)
    End Function

    Protected Overrides Function CreateDataTableXCube4(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        CreateDataTableXCube4 = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)
        Dim DataRow As DataRow = CreateDataTableXCube4.NewRow

        DataRow("Parameter") = ""
        DataRow("Value1") = ""
        DataRow("Value2") = ""
        DataRow("Value3") = ""
        CreateDataTableXCube4.Rows.Add(DataRow)
    End Function

    Protected Overrides Function CreateDataTableXCube5(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        CreateDataTableXCube5 = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)
        Dim DataRow As DataRow = CreateDataTableXCube5.NewRow

        ' XCube5 fills only Parameter and Value1.
        DataRow("Parameter") = ""
        DataRow("Value1") = ""
        CreateDataTableXCube5.Rows.Add(DataRow)
    End Function

    ''' <summary>
    ''' Drops the data object reference before the base disposes its own state.
    ''' </summary>
    Public Overrides Sub Dispose()
        _DataObject = Nothing
        MyBase.Dispose()
    End Sub

End Class
