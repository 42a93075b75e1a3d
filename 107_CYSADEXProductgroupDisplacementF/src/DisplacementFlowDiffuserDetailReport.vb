' Builds the List & Label report tables, layout and picture variables for one displacement flow
' diffuser, reading every value from the DisplacementFlowDiffuserData passed to the constructor.
' Each Create… override first takes the table produced by the base class's own version and appends
' rows to it. Labels go through the translating service, and measured values are formatted by a
' clsUnits instance built from the unit system currently chosen in settings. The RoomDataAvailable
' flag on the data object decides whether room-related rows are added and whether Picture_3 is
' shown. DefineLayout, DefinePhotos and DefineVariables write positions, bitmaps and captions into
' LL.Variables for the report template to read.
Imports System.IO
Imports evrilix.ListLabel23
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.Models
Imports Tools.Interchange

Public Class DisplacementFlowDiffuserDetailReport
    Inherits ProductDataDetailReportBase

    ''' <summary>
    ''' Set once by the constructor and read by every override; the DataObject property exposes the
    ''' same instance typed as IProductData.
    ''' </summary>
    Private _DataObject As DisplacementFlowDiffuserData

    Public Overrides ReadOnly Property DataObject() As CYSADEX.Core.Model.Positions.IProductData
        Get
            Return _DataObject
        End Get
    End Property

    ''' <summary>
    ''' Resolves the settings and translating services from the global ServiceLocator for the base
    ''' class, then keeps the diffuser data for the table and variable overrides.
    ''' </summary>
    Public Sub New(ByVal value As DisplacementFlowDiffuserData)
        MyBase.New(ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService),
                   ServiceLocator.Current.GetInstance(Of Core.ITranslatingService))

        Me._DataObject = value

    End Sub

    ''' <summary>
    ''' Extends the base parameter table with flow, velocity and room rows, writing only the
    ''' Parameter and Value1 columns and leaving Value2 empty. With room data it appends 10 rows.
    ''' Without room data it appends 4: diffuser volume flow, non comfort zone, v0 and v1.
    ''' </summary>
    Protected Overrides Function CreateDataTable(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable

        Dim SettingsService = ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)
        ' Services are looked up again on each call, so the units follow whatever unit system the
        ' settings hold when the report is built.
        Dim x As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)
        Dim TranslateService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)
        Dim dt As DataTable = Nothing
        Dim row As DataRow = Nothing

        ' Rows are appended after whatever the base table already holds. The Parameter, Value1 and
        ' Value2 columns must exist there, because DataRow raises an ArgumentException for an
        ' unknown column name.
        dt = MyBase.CreateDataTable(LL, WizardDataAvailable)
        ' Read once and reused by the three separate room-only blocks below, so all of them agree
        ' for this call.
        Dim roomDataAvailable As Boolean = _DataObject.RoomDataAvailable

        If roomDataAvailable Then
            row = dt.NewRow()
            row("Parameter") = TranslateService.Translate("Volume flow room")
            row("Value1") = x.valueWithUnitsToString(_DataObject.VolumeflowRoom.Value, clsUnits.eUnit.VolumeFlow, " ")
            row("Value2") = String.Empty
            dt.Rows.Add(row)
        End If

        row = dt.NewRow()
        row("Parameter") = TranslateService.Translate("Volume flow diffuser")
        row("Value1") = x.valueWithUnitsToString(_DataObject.Volumeflow.Value, clsUnits.eUnit.VolumeFlowPerDiffuser, " ")
        row("Value2") = String.Empty
        dt.Rows.Add(row)

        If roomDataAvailable Then
            row = dt.NewRow()
            row("Parameter") = TranslateService.Translate("Specific power")
            row("Value1") = x.valueWithUnitsToString(_DataObject.SpecificPower.Value, clsUnits.eUnit.SpecificPower, " ")
            row("Value2") = String.Empty
            dt.Rows.Add(row)
        End If

        'Non comfort zone
        row = dt.NewRow
        row("Parameter") = TranslateService.Translate("Non comfort zone")
        ' The "≈" sign is prepended to the formatted length string itself. The value cell
        ' therefore holds text such as "≈" followed by the number and unit, not a bare number.
        row("Value1") = "≈" & x.valueWithUnitsToString(_DataObject.l02.Value, clsUnits.eUnit.Length, " ")
        row("Value2") = String.Empty
        dt.Rows.Add(row)

        'v0
        row = dt.NewRow
        ' "v{0}" is passed as a format argument, not as part of the format string, so its braces
        ' are not interpreted. The cell reads as the translated label, a space, then the literal
        ' "v{0}"; the same holds for the l{1}, l{2} and h{R} rows below.
        row("Parameter") = String.Format("{0} {1}", TranslateService.Translate("Discharge velocity QL"), "v{0}")
        row("Value1") = x.valueWithUnitsToString(_DataObject.V0.Value, clsUnits.eUnit.VelocityOrDepth, " ")
        row("Value2") = ""
        dt.Rows.Add(row)
        'v1
        row = dt.NewRow
        row("Parameter") = String.Format("{0} {1}", TranslateService.Translate("Upstream velocity"), "v{1}")
        row("Value1") = x.valueWithUnitsToString(_DataObject.V1.Value, clsUnits.eUnit.VelocityOrDepth, " ")
        row("Value2") = ""
        dt.Rows.Add(row)

        If roomDataAvailable Then
            'l1
            row = dt.NewRow
            row("Parameter") = String.Format("{0} {1}", TranslateService.Translate("Roomside 1"), "l{1}")
            row("Value1") = x.valueWithUnitsToString(_DataObject.RoomSide1.Value, clsUnits.eUnit.Length, " ")
            row("Value2") = ""
            dt.Rows.Add(row)
            'l2
            row = dt.NewRow
            row("Parameter") = String.Format("{0} {1}", TranslateService.Translate("Roomside 2"), "l{2}")
            row("Value1") = x.valueWithUnitsToString(_DataObject.RoomSide2.Value, clsUnits.eUnit.Length, " ")
            row("Value2") = ""
            dt.Rows.Add(row)
            'hR
            row = dt.NewRow
            row("Parameter") = String.Format("{0} {1}", TranslateService.Translate("Room height"), "h{R}")
            row("Value1") = x.valueWithUnitsToString(_DataObject.RoomHeight.Value, clsUnits.eUnit.Length, " ")
            row("Value2") = ""
            dt.Rows.Add(row)

            'Number of diffusers
            row = dt.NewRow
            row("Parameter") = TranslateService.Translate("Number of diffusers in room")
            ' The quantity is stored as provided, without clsUnits formatting, unlike every other
            ' value row in this table.
            row("Value1") = _DataObject.QuantityForCalculationDisplay
            row("Value2") = ""
            dt.Rows.Add(row)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Appends the housing dimensions from the order code, then spigot rows chosen by spigot type,
    ''' into the base input table. This table uses a single Value column, and each label gets a
    ''' trailing ":".
    ''' </summary>
    Protected Overrides Function CreateInputDataTable(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable

        Dim SettingsService = ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)
        Dim x As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)
        Dim TranslateService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)
        Dim row As DataRow = Nothing
        Dim dt As DataTable = Nothing
        dt = MyBase.CreateInputDataTable(LL, WizardDataAvailable)

        Dim orderCode As DisplacementFlowDiffuserOrderCode = _DataObject.DisplacementFlowDiffuserOrderCode

        row = dt.NewRow()
        row("Parameter") = String.Concat(TranslateService.Translate("Width B 1"), ":")
        ' Order code dimensions are divided by 1000 before formatting. For example, a Width of 600
        ' is passed to clsUnits as 0.6 in LengthOrWidth.
        row("Value") = x.valueWithUnitsToString(orderCode.Width / 1000, clsUnits.eUnit.LengthOrWidth, " ")
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("Parameter") = String.Concat(TranslateService.Translate("Height H 1"), ":")
        row("Value") = x.valueWithUnitsToString(orderCode.Height / 1000, clsUnits.eUnit.LengthOrWidth, " ")
        dt.Rows.Add(row)

        row = dt.NewRow()
        row("Parameter") = String.Concat(TranslateService.Translate("Depth T"), ":")
        row("Value") = x.valueWithUnitsToString(orderCode.Depth / 1000, clsUnits.eUnit.LengthOrWidth, " ")
        dt.Rows.Add(row)

        ' Only the E, Circular and Circular_02 spigot types add rows. Any other type leaves the
        ' table with the three housing rows.
        Select Case orderCode.SpigotType

            Case SpigotTypeCode.E

                ' CType raises an InvalidCastException if Spigot is not a SpigotDataRectangular
                ' instance while SpigotType is E. The circular branch below has the same
                ' requirement for SpigotDataCircular.
                Dim spg = CType(orderCode.Spigot, SpigotDataRectangular)

                row = dt.NewRow()
                row("Parameter") = String.Concat(TranslateService.Translate("Spigot width a"), ":")
                row("Value") = x.valueWithUnitsToString(spg.SpigotWidth / 1000, clsUnits.eUnit.LengthOrWidth, " ")
                dt.Rows.Add(row)

                row = dt.NewRow()
                row("Parameter") = String.Concat(TranslateService.Translate("Spigot depth b"), ":")
                row("Value") = x.valueWithUnitsToString(spg.SpigotDepth / 1000, clsUnits.eUnit.LengthOrWidth, " ")
                dt.Rows.Add(row)

            Case SpigotTypeCode.Circular, SpigotTypeCode.Circular_02

                Dim spg = CType(orderCode.Spigot, SpigotDataCircular)

                row = dt.NewRow()
                row("Parameter") = String.Concat(TranslateService.Translate("Number of spigots"), ":")
                ' The spigot count is neither divided by 1000 nor given a unit: it goes through
                ' NoDimension. The diameter on the next row is scaled by 1/1000 like the other
                ' lengths.
                row("Value") = x.valueWithUnitsToString(spg.SpigotQuantity, clsUnits.eUnit.NoDimension, " ")
                dt.Rows.Add(row)

                row = dt.NewRow()
                row("Parameter") = String.Concat(TranslateService.Translate("Spigot diameter"), ":")
                row("Value") = x.valueWithUnitsToString(spg.SpigotDiameter / 1000, clsUnits.eUnit.LengthOrWidth, " ")
                dt.Rows.Add(row)

        End Select

        Return dt
    End Function

    ''' <summary>
    ''' Appends three acoustic and pressure rows to the base result table. Each row fills only par1
    ''' with a display value and puts the unit text in Dim; par2 and par3 stay empty.
    ''' </summary>
    Protected Overrides Function CreateResultDataTable(ByVal ll As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim setService = ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)
        Dim x As New clsUnits(setService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)


        Dim roomDataAvailable As Boolean = _DataObject.RoomDataAvailable


        Dim newResultDatatTable As DataTable = MyBase.CreateResultDataTable(ll, WizardDataAvailable)
        Dim row As DataRow
        With x

            'Dp
            row = newResultDatatTable.NewRow

            ' Name holds a symbol string with braces, written as is rather than translated.
            row("Name") = "Δp{t}"
            row("par1") = .DisplayValue(_DataObject.Dp.Value, clsUnits.eUnit.Pressure)
            row("par2") = ""
            row("par3") = ""
            row("Dim") = .Unit(clsUnits.eUnit.Pressure)

            ' Each of the three rows is flagged isFirstTable. DefineLayout shows ResultFirstTable
            ' with only its par1 column visible, which matches these rows filling only par1.
            row.Item("isFirstTable") = True

            newResultDatatTable.Rows.Add(row)
            'LWA
            row = newResultDatatTable.NewRow

            row("Name") = "L{WA}"
            row("par1") = .DisplayValue(_DataObject.LWA.Value, clsUnits.eUnit.SoundPowerLevel)
            row("par2") = ""
            row("par3") = ""
            row("Dim") = .Unit(clsUnits.eUnit.SoundPowerLevel)

            row.Item("isFirstTable") = True

            newResultDatatTable.Rows.Add(row)
            'NC
            row = newResultDatatTable.NewRow

            row("Name") = "L{WNC}"
            ' NoDimension is used both for formatting the value and for the Dim text.
            row("par1") = .DisplayValue(_DataObject.NC, clsUnits.eUnit.NoDimension)
            row("par2") = ""
            row("par3") = ""
            row("Dim") = .Unit(clsUnits.eUnit.NoDimension)

            row.Item("isFirstTable") = True

            newResultDatatTable.Rows.Add(row)

        End With


        Return newResultDatatTable
    End Function

    ''' <summary>
    ''' Appends up to seven temperature and density rows to the base key/value table. Without room
    ''' data, the floor, room and comfort rows are skipped, leaving supply air, extract air, Δt and
    ''' ρ (4 rows).
    ''' </summary>
    Protected Overrides Function CreateAeroDynamicsTable() As DataTable
        Dim setService = ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)
        Dim x As New clsUnits(setService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)
        Dim tranService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)
        Dim roomDataAvailable As Boolean = _DataObject.RoomDataAvailable
        Dim dt As DataTable = MyBase.CreateAeroDynamicsTable()
        Dim row As DataRow

        With x
            '1 Supply air temperature
            row = dt.NewRow()
            ' Both the label and the symbol string (here "t{Z}") go through Translate. The Key
            ' text is the two results joined by one space.
            row("Key") = String.Format("{0} {1}", tranService.Translate("Supply air"), tranService.Translate("t{Z}"))
            row("Value") = .valueWithUnitsToString(_DataObject.tZL.Value, clsUnits.eUnit.Temperature, " ")
            dt.Rows.Add(row)

            '2 Floor temperature
            If roomDataAvailable Then
                ' The floor and room temperature rows are guarded by two separate identical
                ' checks, so they are added or skipped together.
                row = dt.NewRow()
                row("Key") = String.Format("{0} {1}", tranService.Translate("Floor"), tranService.Translate("t{h1}"))
                row("Value") = .valueWithUnitsToString(_DataObject.tB.Value, clsUnits.eUnit.Temperature, " ")
                dt.Rows.Add(row)
            End If
            If roomDataAvailable Then

                '3 Room temperature
                row = dt.NewRow()
                row("Key") = String.Format("{0} {1}", tranService.Translate("Room"), tranService.Translate("t{h2}"))
                row("Value") = .valueWithUnitsToString(_DataObject.tR.Value, clsUnits.eUnit.Temperature, " ")
                dt.Rows.Add(row)

            End If

            '4 Extract air temperature
            row = dt.NewRow()
            row("Key") = String.Format("{0} {1}", tranService.Translate("Extract air"), tranService.Translate("t{A}"))
            row("Value") = .valueWithUnitsToString(_DataObject.tAL.Value, clsUnits.eUnit.Temperature, " ")
            dt.Rows.Add(row)

            '5 Temperature difference Δt
            row = dt.NewRow()
            row("Key") = String.Format("{0} {1}", tranService.Translate("Temperature difference"), tranService.Translate("Δt"))
            ' Δt and the comfort difference use Temperature_Difference rather than Temperature, so
            ' clsUnits formats them as differences.
            row("Value") = .valueWithUnitsToString(_DataObject.DeltaT.Value, clsUnits.eUnit.Temperature_Difference, " ")
            dt.Rows.Add(row)

            If roomDataAvailable Then
                '6 Comfort temperature difference
                row = dt.NewRow()
                row("Key") = String.Format("{0} {1}", tranService.Translate("Comfort"), tranService.Translate("Δt{C}"))
                row("Value") = .valueWithUnitsToString(_DataObject.tRtB.Value, clsUnits.eUnit.Temperature_Difference, " ")
                dt.Rows.Add(row)
            End If

            '7 Air density ρ
            row = dt.NewRow()
            row("Key") = String.Format("{0} {1}", tranService.Translate("Air density"), tranService.Translate("ρ"))
            ' Rho is passed directly, without .Value, unlike the other values in this table.
            row("Value") = .valueWithUnitsToString(_DataObject.Rho, clsUnits.eUnit.Density, " ")
            dt.Rows.Add(row)

        End With

        Return dt
    End Function

    ''' <summary>
    ''' Builds one row labelled " L{W}[dB]" holding a value per octave band. Each band value is
    ''' either copied as text or rounded to a whole number.
    ''' </summary>
    Protected Overrides Function CreateAcousticsOctaveTable() As DataTable
        ' These strings serve both as the keys for _DataObject.OctaveBand and as the column names
        ' of the base table, so both must use exactly these spellings.
        Dim octaveStrings As String() = {"63", "125", "250", "500", "1K", "2K", "4K", "8K"}
        Dim newDataTable As DataTable = MyBase.CreateAcousticsOctaveTable()
        Dim row = newDataTable.NewRow()
        row("Descr") = " L{W}[dB]"
        Dim strValue As String = String.Empty

        For Each octaveString In octaveStrings
            strValue = _DataObject.OctaveBand(octaveString)
            ' Values containing "<" or ">" are kept verbatim, because CDbl would fail on such
            ' text.
            If (strValue.Contains("<") OrElse strValue.Contains(">")) Then
                row.Item(octaveString) = _DataObject.OctaveBand(octaveString)
            Else
                ' CDbl parses with the current culture. Math.Round(…, 0) uses banker's rounding by
                ' default, so "47.6" becomes "48" and "42.5" becomes "42".
                row.Item(octaveString) = System.Math.Round(CDbl(_DataObject.OctaveBand(octaveString)), 0).ToString()
            End If
        Next
        newDataTable.Rows.Add(row)
        Return newDataTable
    End Function

    ''' <summary>
    ''' Computes the vertical bands of the page and registers left/top/width/height and visibility
    ''' for every report element as ListLabel variables. Sizes are in the template's layout units.
    ''' The left column uses Left 17 and the right column Left 112, both with the 64 picture width.
    ''' </summary>
    Protected Overrides Sub DefineLayout(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)

        'default values
        Dim pictureWidth = 64.0
        Dim pictureHeight = 48.0
        'Titles
        Dim titlesTextHeight = 7.0


        Dim RoomDataAvailable = _DataObject.RoomDataAvailable


        With LL.Variables

            Dim posY_Part1 = 15.0
            .Add("UEnlargeCeiling", posY_Part1)

            ' The options table height grows by 3.4 per row of m_dtOCOptionsTable, offset by −44
            ' and clamped at −17. For 0 rows: max(−17, −44) = −17. For 10 rows: 34 − 44 = −10. The
            ' clamp stops applying from 8 rows upward (27.2 − 44 = −16.8).
            Dim UOCTableHeight = System.Math.Max(-17, 3.4 * m_dtOCOptionsTable.Rows.Count - 44)
            .Add("UOCTableHeight", UOCTableHeight)

            'PART 1
            'picture 1 and title
            'data table
            'spec. acoustic
            Dim part1_Top = UOCTableHeight + 85

            'PART 2
            Dim part2_Top = part1_Top + pictureHeight + titlesTextHeight + 2

            'PART 3
            'pictures 2 and 3 and titles
            Dim part3_Top = part2_Top + 5

            'PART 4
            'data tables
            Dim part4_Top = part3_Top + pictureHeight + titlesTextHeight + 2

            'specification
            Dim part4_Spezification_Top = part4_Top + 40

            ' Each part's top is derived from the one before it. With 0 option rows: part1 = −17 +
            ' 85 = 68; part2 = 68 + 48 + 7 + 2 = 125; part3 = 125 + 5 = 130; part4 = 130 + 57 =
            ' 187; specification = 187 + 40 = 227. Changing pictureHeight or titlesTextHeight
            ' shifts every later part.
            .Add("UPart1_Top", part1_Top)
            .Add("UPart2_Top", part2_Top)
            .Add("UPart3_Top", part3_Top)
            .Add("UPart4_Top", part4_Top)

            'PART 1
            'picture 1 and title
            .Add("Picture_1Titel.Show", True)
            .Add("Picture_1Titel.Left", 17)
            .Add("Picture_1Titel.Top", part1_Top)
            .Add("Picture_1Titel.Width", pictureWidth)
            .Add("Picture_1Titel.Height", titlesTextHeight)

            .Add("Picture_1.Left", 17)
            .Add("Picture_1.Top", part1_Top)
            .Add("Picture_1.Width", pictureWidth)
            .Add("Picture_1.Height", pictureHeight)

            'data table
            .Add("DataTable0.Show", False)
            ' DataTable0 is registered with Show False, but its position and column widths are
            ' still set. DataTable2 further down follows the same pattern.
            .Add("DataTable0.Left", 17)
            .Add("DataTable0.Top", part2_Top)
            .Add("DataTable0.Width", pictureWidth)
            .Add("DataTable0.Height", 30)

            .Add("DataTable0.ShowGrid", False)
            .Add("DataTable0.HeaderShow", False)
            .Add("DataTable0.HeaderAlign", StringAlignment.Near)
            .Add("DataTable0.HeaderWidth", pictureWidth)
            .Add("DataTable0.NameWidth", 48)
            .Add("DataTable0.NameShow", True)
            .Add("DataTable0.ValueWidth", 30)
            .Add("DataTable0.ValueShow", True)

            'here we draw acoustic table
            .Add("Acoustics_Titel.Show", True)
            .Add("Acoustics_Titel.Left", 112)
            .Add("Acoustics_Titel.Top", part1_Top)
            .Add("Acoustics_Titel.Width", pictureWidth)
            .Add("Acoustics_Titel.Height", titlesTextHeight)

            .Add("ResultFirstTable.Show", True)
            .Add("ResultFirstTable.ShowGrid", False)
            .Add("ResultFirstTable.Header", "")
            .Add("ResultFirstTable.Left", 112)
            ' The result table starts 9 below the acoustics title (7 for the title height plus 2).
            ' With part1_Top 68 that gives 77.
            .Add("ResultFirstTable.Top", part1_Top + titlesTextHeight + 2)
            .Add("ResultFirstTable.Width", pictureWidth)

            .Add("ResultFirstTable.NameWidth", 31)

            ' Only par1 is shown, matching CreateResultDataTable, which fills only par1. The par2
            ' and par3 widths are still registered.
            .Add("ResultFirstTable.par1Width", 12.0)
            .Add("ResultFirstTable.par1Show", True)

            .Add("ResultFirstTable.par2Width", 12.0)
            .Add("ResultFirstTable.par2Show", False)

            .Add("ResultFirstTable.par3Width", 12.0)
            .Add("ResultFirstTable.par3Show", False)

            .Add("DataTable4.Show", True)
            .Add("DataTable4.Header", " ")
            .Add("DataTable4.Left", 112)
            ' DataTable4 sits 26 below part1_Top (7 + 15 + 4), below the three result rows. Its
            ' Header " " is also registered in DefineVariables.
            .Add("DataTable4.Top", part1_Top + titlesTextHeight + 15 + 4)
            .Add("DataTable4.Width", pictureWidth)
            .Add("DataTable4.Height", 30)

            .Add("DataTable4.ShowGrid", True)
            .Add("DataTable4.HeaderShow", False)
            .Add("DataTable4.HeaderAlign", StringAlignment.Center)
            .Add("DataTable4.HeaderWidth", pictureWidth)
            .Add("DataTable4.NameWidth", 10)
            .Add("DataTable4.NameShow", True)
            .Add("DataTable4.ValueWidth", 6.75)
            .Add("DataTable4.ValueShow", True)

            'picture 2 and title
            .Add("Picture_2Titel.Show", True)
            .Add("Picture_2Titel.Left", 17)
            .Add("Picture_2Titel.Top", part3_Top)
            .Add("Picture_2Titel.Width", pictureWidth)
            .Add("Picture_2Titel.Height", titlesTextHeight)

            .Add("Picture_2.Left", 17)
            ' Pictures 2 and 3 start 5 below part3_Top (titlesTextHeight − 2), so they overlap the
            ' bottom 2 units of their titles.
            .Add("Picture_2.Top", part3_Top + titlesTextHeight - 2)
            .Add("Picture_2.Width", pictureWidth)
            .Add("Picture_2.Height", pictureHeight)

            'data table 1
            .Add("DataTable1.Show", True)
            .Add("DataTable1.Left", 17)
            .Add("DataTable1.Top", part4_Top)
            .Add("DataTable1.Width", pictureWidth)
            .Add("DataTable1.Height", 45)

            .Add("DataTable1.ShowGrid", False)
            .Add("DataTable1.HeaderShow", False)
            .Add("DataTable1.HeaderAlign", StringAlignment.Near)
            .Add("DataTable1.HeaderWidth", pictureWidth)
            .Add("DataTable1.NameWidth", 48)
            .Add("DataTable1.NameShow", True)
            .Add("DataTable1.ValueWidth", 30)
            .Add("DataTable1.ValueShow", True)

            'picture 3 and title
            .Add("Picture_3Titel.Show", True)
            .Add("Picture_3Titel.Left", 112)
            .Add("Picture_3Titel.Top", part3_Top)
            .Add("Picture_3Titel.Width", pictureWidth)
            .Add("Picture_3Titel.Height", titlesTextHeight)

            .Add("Picture_3.Left", 112)
            .Add("Picture_3.Top", part3_Top + titlesTextHeight - 2)
            .Add("Picture_3.Width", pictureWidth)
            .Add("Picture_3.Height", pictureHeight)

            ' DataTable3
            .Add("DataTable3.Show", True)
            .Add("DataTable3.Left", 112)
            .Add("DataTable3.Top", part3_Top + titlesTextHeight + 2)
            .Add("DataTable3.Width", pictureWidth)
            .Add("DataTable3.Height", 45)

            .Add("DataTable3.ShowGrid", False)
            .Add("DataTable3.HeaderShow", False)
            .Add("DataTable3.HeaderAlign", StringAlignment.Near)
            .Add("DataTable3.HeaderWidth", pictureWidth)
            .Add("DataTable3.NameWidth", 48)
            .Add("DataTable3.NameShow", True)
            .Add("DataTable3.ValueWidth", 30)
            .Add("DataTable3.ValueShow", True)

            'specification
            .Add("Specification.Show", True)
            .Add("Specification.Left", 17)
            ' The specification block starts 40 below part4_Top, below DataTable1, whose height is
            ' 45 from the same top.
            .Add("Specification.Top", part4_Spezification_Top)

            .Add("DataTable2.Show", False)
            .Add("DataTable2.Left", 17)
            .Add("DataTable2.Top", part4_Top)
            .Add("DataTable2.Width", pictureWidth)
            .Add("DataTable2.Height", 30)

            .Add("DataTable2.ShowGrid", False)
            .Add("DataTable2.HeaderShow", False)
            .Add("DataTable2.HeaderAlign", StringAlignment.Near)
            .Add("DataTable2.HeaderWidth", pictureWidth)
            .Add("DataTable2.NameWidth", 48)
            .Add("DataTable2.NameShow", False)
            .Add("DataTable2.ValueWidth", 30)
            .Add("DataTable2.ValueShow", False)


            ' The layout, layoutValues and ResultSecondTable elements are registered hidden with
            ' zero geometry.
            .Add("layout.Show", False)
            .Add("layout.Align", StringAlignment.Near)
            .Add("layout.Left", 17)
            .Add("layout.Top", 0)
            .Add("layout.Width", 0)
            .Add("layout.Height", 0)


            .Add("layoutValues.Show", False)
            .Add("layoutValues.Left", 0)
            .Add("layoutValues.Top", 0)
            .Add("layoutValues.Width", 0)
            .Add("layoutValues.Height", 0)


            .Add("ResultSecondTable.Show", False)
            .Add("ResultSecondTable.ShowGrid", False)
            .Add("ResultSecondTable.Left", 0)
            .Add("ResultSecondTable.Top", 0)
            .Add("ResultSecondTable.Width", 0)

            .Add("ResultSecondTable.NameShow", False)
            .Add("ResultSecondTable.NameWidth", 0)

            ' Registers 9 hidden header slots for ResultSecondTable, but par columns only for 1
            ' through 8, because of the i < 9 check.
            For i = 1 To 9
                .Add(String.Format("ResultSecondTable.Header{0}", i), "")
                .Add(String.Format("ResultSecondTable.Header{0}Width", i), 0)
                .Add(String.Format("ResultSecondTable.Header{0}Show", i), False)

                If i < 9 Then

                    .Add(String.Format("ResultSecondTable.par{0}Width", i), 0)
                    .Add(String.Format("ResultSecondTable.par{0}Show", i), False)
                    .Add(String.Format("ResultSecondTable.par{0}Bold", i), False)
                End If
            Next

            .Add("InfoText.Top", 0)

        End With

    End Sub

    ''' <summary>
    ''' Returns False and never assigns FilePath. DefinePhotos therefore leaves photo3 as an empty
    ''' string.
    ''' </summary>
    Protected Function TryGenerateProfileImageFile(ByRef FilePath As String) As Boolean

        Return False

    End Function

    ''' <summary>
    ''' Picks the drawing and diagram file names from the series' media entries, resolves them to
    ''' paths, and registers the logo and bitmaps as ListLabel variables.
    ''' </summary>
    Protected Overrides Sub DefinePhotos(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)

        Dim photo0 = String.Empty
        Dim photo1 = String.Empty
        Dim photo2 = String.Empty
        Dim photo3 = String.Empty

        Dim LogoPath = String.Empty
        Dim photo4 = False

        Dim RoomDataAvailable As Boolean = _DataObject.RoomDataAvailable

        For Each medium As MediumLegacy In MyBase.GetMedia(_DataObject.DisplacementFlowDiffuserOrderCode.Serie)

            ' Only non-null media whose PhotoKey equals the order code's PhotoKey are considered.
            ' String.Compare here is case-sensitive and culture-aware. A later matching medium
            ' overwrites a file name chosen by an earlier one.
            If medium IsNot Nothing AndAlso
                String.Compare(medium.PhotoKey, _DataObject.DisplacementFlowDiffuserOrderCode.PhotoKey) = 0 Then

                ' Type 1 fills photo0. Type 4 files that start with "S_" or contain
                ' "Funktionsdiagramm" fill photo2. Other type 4 files that start with "Z_" or
                ' contain "Funktionsschema" fill photo1. Because of the ElseIf order, a file
                ' matching both type 4 tests goes to photo2. The name tests run on the original
                ' FileLarge, before it is trimmed and lower-cased.
                If medium.Typ = 1 Then
                    photo0 = medium.FileLarge.Trim.ToLowerInvariant()

                ElseIf medium.Typ = 4 AndAlso
                    Not String.IsNullOrWhiteSpace(medium.FileLarge) AndAlso
                    (medium.FileLarge.StartsWith("S_") Or medium.FileLarge.Contains("Funktionsdiagramm")) Then
                    photo2 = medium.FileLarge.Trim.ToLowerInvariant()

                ElseIf medium.Typ = 4 AndAlso
                    Not String.IsNullOrWhiteSpace(medium.FileLarge) AndAlso
                    (medium.FileLarge.StartsWith("Z_") Or medium.FileLarge.Contains("Funktionsschema")) Then
                    photo1 = medium.FileLarge.Trim.ToLowerInvariant()
                End If

            End If

        Next

        ' The logo path is fixed relative to the application startup directory, not taken from the
        ' media list.
        LogoPath = IO.Path.Combine(ServiceLocator.Current.GetInstance(Of Core.IEnvironmentService).ApplicationStartupPath.FullName, "Data\LOGO.wmf")

        ' Only the bare file names chosen above are resolved here, through the base class.
        photo0 = MyBase.GetMediaPathLegacy(photo0)
        photo1 = MyBase.GetMediaPathLegacy(photo1)
        photo2 = MyBase.GetMediaPathLegacy(photo2)

        Dim strFilePath As String = String.Empty
        If TryGenerateProfileImageFile(strFilePath) Then
            photo3 = strFilePath
        End If

        ' photo4 is set to True unconditionally and acts as the Show flag for pictures 0 to 2.
        photo4 = True

        With LL.Variables

            .Add("LogoPath", LogoPath)

            .Add("Picture_0.Path", photo0)
            .Add("Picture_0.Show", photo4)

            ' Picture 1 is registered as a bitmap rather than a path: its Path is set to an empty
            ' string, and DrawBitmap True is set after the bitmap is added. photo1 must resolve to
            ' a readable image file, or the Bitmap constructor raises an exception and the
            ' remaining variables are not added.
            Dim bmp1 = New Bitmap(photo1)

            .Add("Picture_1.Path", String.Empty)
            .Add("Picture_1.Show", photo4)
            .Add("Picture_1.Bitmap", bmp1.DrawOnCanvas(New Bitmap(800, 600), 10))
            ' The loaded bitmap is disposed right after DrawOnCanvas returns, so only the returned
            ' image stays registered.
            bmp1.Dispose()
            .Add("Picture_1.DrawBitmap", True)

            Dim bmp2 = New Bitmap(photo2)

            .Add("Picture_2.Path", photo2)
            .Add("Picture_2.Show", photo4)
            .Add("Picture_2.Bitmap", bmp2.DrawOnCanvas(New Bitmap(800, 600), 10))
            bmp2.Dispose()
            .Add("Picture_2.DrawBitmap", True)

            Dim bmp3 = New Bitmap(photo2)

            .Add("Picture_3.Path", photo3)
            ' Picture_3 is shown only with room data and an existing photo3 file. An empty photo3
            ' makes File.Exists return False.
            .Add("Picture_3.Show", photo4 AndAlso RoomDataAvailable AndAlso IO.File.Exists(photo3))
            .Add("Picture_3.Bitmap", bmp3.DrawOnCanvas(New Bitmap(800, 600), 10))
            bmp3.Dispose()
            .Add("Picture_3.DrawBitmap", True)

        End With
    End Sub

    ''' <summary>
    ''' Registers the diffuser type, placeholder header texts, translated picture and acoustics
    ''' titles, and the cancel flag as ListLabel variables.
    ''' </summary>
    Protected Overrides Sub DefineVariables(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)

        Dim translating = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)

        With LL.Variables
            ' The product type enum is passed as its integer value.
            .Add("DiffuserType", CInt(_DataObject.OrderCode.ProductType))
            ' The DataTable header values are literal placeholder strings, not translated text.
            .Add("DataTable0.Header", "DataTable0Header")
            .Add("DataTable0.HeaderValue", "DataTable0HeaderValue")
            .Add("DataTable1.Header", "DataTable1Header")
            .Add("DataTable1.HeaderValue", "DataTable1HeaderValue")
            .Add("DataTable2.Header", "DataTable2Header")
            .Add("DataTable2.HeaderValue", "DataTable2HeaderValue")

            .Add("DataTable3.Header", "DataTable3Header")
            .Add("DataTable3.HeaderValue", "DataTable3HeaderValue")

            .Add("DataTable4.Header", " ")
            .Add("DataTable4.HeaderValue", "DataTable4HeaderValue")

            ' These titles fill the Picture_1Titel, Picture_2Titel, Picture_3Titel and
            ' Acoustics_Titel elements positioned in DefineLayout.
            .Add("Picture_1Titel.Text", translating.Translate("Drawing"))
            .Add("Picture_2Titel.Text", translating.Translate("Functional diagram"))
            .Add("Picture_3Titel.Text", translating.Translate("Temperature"))
            .Add("Acoustics_Titel.Text", translating.Translate("Acoustic results for one diffuser"))
            .Add("Wizard.Text", "")
            .Add("layoutValues.Text", "")

            ' The data object's Cancel value is passed to the template unchanged.
            .Add("DataObject.Cancel", _DataObject.Cancel)
            .Add("ShowInfoText", False)
            .Add("InfoText", String.Empty)

            .Add("DataTableXCube1.Header", translating.Translate("Pre heater"))
            .Add("DataTableXCube1.HeaderValue1", translating.Translate("Supply air"))
            .Add("DataTableXCube1.HeaderValue2", "")
            .Add("DataTableXCube1.HeaderValue3", "")

        End With

    End Sub

    ''' <summary>
    ''' Appends one row with every column set to an empty string to the base table. The XCube
    ''' overrides below do the same with their own column sets.
    ''' </summary>
    Protected Overrides Function CreateDataTableFirst(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim dt As DataTable = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)

        Dim row = dt.NewRow()
        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        dt.Rows.Add(row)

        Return dt
    End Function


    Protected Overrides Function CreateDataTableXCube2(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim dt As DataTable = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)

        Dim row = dt.NewRow()
        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        ' XCube2 also sets its Underline column to False on the blank row.
        row("Underline") = False
        dt.Rows.Add(row)

        Return dt
    End Function

    Protected Overrides Function CreateDataTableXCube3(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim dt As DataTable = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)

        Dim row = dt.NewRow()
        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        dt.Rows.Add(row)

        Return dt
    End Function

    Protected Overrides Function CreateDataTableXCube4(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim dt As DataTable = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)

        Dim row = dt.NewRow()
        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        dt.Rows.Add(row)

        Return dt
    End Function

    ''' <summary>
    ''' XCube5 fills only Parameter and Value1 in its blank row.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube5(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim dt As DataTable = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)

        Dim row = dt.NewRow()
        row("Parameter") = ""
        row("Value1") = ""
        dt.Rows.Add(row)

        Return dt
    End Function

End Class
