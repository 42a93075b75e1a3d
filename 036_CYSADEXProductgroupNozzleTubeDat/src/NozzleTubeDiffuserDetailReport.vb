' Builds the report data for a nozzle tube diffuser product by overriding the base report's table,
' layout, variable and picture hooks. Input geometry and measured results are read from the
' wrapped NozzleTubeDiffuserData, formatted through a unit converter built from the current unit
' settings, and labelled with translated text. _Calculator is assigned only in
' CreateResultDataTable, so CreateAcousticsOctaveTable and CreateInputDataTable need that method
' to have run first. Layout positions are derived from the row count of the base class's
' m_dtOCOptionsTable. Pictures and their titles are chosen from the product's valid media by photo
' key, and Dispose drops the data object before the base cleanup.
Option Strict On
Option Explicit On

Imports System.Runtime.CompilerServices
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core
Imports CYSADEX.Core.Math.Calculators
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Media
''' <summary>
''' This is the class for creating reports to the Listing Module of Evrilix
''' </summary>
Friend Class NozzleTubeDiffuserDetailReport
    Inherits Core.ProductData.ProductDataDetailReportBase
    ''' <summary>
    ''' Calculator for the current side of the data object; Nothing until CreateResultDataTable
    ''' assigns it, and read afterwards for the octave row and the acoustic and velocity results.
    ''' </summary>
    Private _Calculator As SlotDiffuserCalculator

    ''' <summary>
    ''' Resolved from the service locator when the instance is built; supplies the unit system that
    ''' every value-formatting step in this class uses.
    ''' </summary>
    Private _settingsService As Core.Settings.ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)()
    ''' <summary>
    ''' Translates every visible label and the media captions shown in the report.
    ''' </summary>
    Private _translatingService As Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
    ''' <summary>
    ''' Only read in DefineLayout, where it moves the second result table to the left column (17)
    ''' when True and to the right column (112) otherwise.
    ''' </summary>
    Private bIsOneResultTable As Boolean = False
    ''' <summary>
    ''' The product data behind every table, variable and picture here; set in the constructor and
    ''' cleared again in Dispose.
    ''' </summary>
    Private _DataObject As NozzleTubeDiffuserData

    ''' <summary>
    ''' Resolves the settings and translating services again to hand them to the base class, then
    ''' keeps the data object for the overrides.
    ''' </summary>
    Public Sub New(data As NozzleTubeDiffuserData)
        MyBase.New(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)(),
                      CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)())
        _DataObject = data
    End Sub
    ''' <summary>
    ''' Exposes the wrapped diffuser data through the product-data interface that the base report
    ''' works with; returns Nothing after Dispose.
    ''' </summary>
    Public Overrides ReadOnly Property DataObject As Core.Model.Positions.IProductData
        Get
            Return _DataObject
        End Get
    End Property

    ''' <summary>
    ''' Extends the base data table with 13 parameter rows describing room geometry and diffuser
    ''' layout, each a translated label and a formatted value in the Value1 column.
    ''' </summary>
    Protected Overrides Function CreateDataTable(LL As  Global.evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt = MyBase.CreateDataTable(LL, WizardDataAvailable)

        Dim dr As DataRow

        ' The converter is built from the unsaved unit settings, so values appear in the unit
        ' system currently selected even before it is saved.
        Dim x As New Tools.Interchange.clsUnits(_settingsService.GetUnsavedSettings(Of Core.Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)


        dr = dt.NewRow
        dr("Parameter") = _translatingService.Translate("Roomside 1") & " (l1):"
        ' The eUnit argument tags each value's unit: metres for the room and distance values,
        ' millimetres for tube length, diameter and nozzle spacing, and a count unit for numbers
        ' of items.
        dr("Value1") = x.valueWithUnitsToString(_DataObject.RoomSide1.Value, Tools.Interchange.clsUnits.eUnit.unit_m, " ")
        dt.Rows.Add(dr)
        dr = dt.NewRow
        dr("Parameter") = _translatingService.Translate("Roomside 2") & " (l2):"
        dr("Value1") = x.valueWithUnitsToString(_DataObject.RoomSide2.Value, Tools.Interchange.clsUnits.eUnit.unit_m, " ")
        dt.Rows.Add(dr)

        dr = dt.NewRow
        dr("Parameter") = _translatingService.Translate("Room height") & " h{R}:"
        dr("Value1") = x.valueWithUnitsToString(_DataObject.RoomHeight.Value, Tools.Interchange.clsUnits.eUnit.unit_m, " ")
        dt.Rows.Add(dr)


        dr = dt.NewRow
        dr("Parameter") = _translatingService.Translate("Height of residence") & " :"
        dr("Value1") = x.valueWithUnitsToString(_DataObject.ResidenceHeight.Value, Tools.Interchange.clsUnits.eUnit.unit_m, " ")
        dt.Rows.Add(dr)

        dr = dt.NewRow
        dr("Parameter") = _translatingService.Translate("Mounting height") & " h{D}:"
        dr("Value1") = x.valueWithUnitsToString(_DataObject.AssemblyHeight.Value, Tools.Interchange.clsUnits.eUnit.unit_m, " ")
        dt.Rows.Add(dr)

        dr = dt.NewRow
        dr("Parameter") = _translatingService.Translate("Diffusers amount") & " :"
        dr("Value1") = x.valueWithUnitsToString(_DataObject.NumberOfOutlets.Value, Tools.Interchange.clsUnits.eUnit.unit_count, " ")
        dt.Rows.Add(dr)

        dr = dt.NewRow
        dr("Parameter") = _translatingService.Translate("Diffuser length") & " :"
        dr("Value1") = x.valueWithUnitsToString(_DataObject.TubeLength.Value, Tools.Interchange.clsUnits.eUnit.unit_mm, " ")
        dt.Rows.Add(dr)


        dr = dt.NewRow
        dr("Parameter") = _translatingService.Translate("Distance betw. diff.") & " a:"
        dr("Value1") = x.valueWithUnitsToString(_DataObject.TubeDistance.Value, Tools.Interchange.clsUnits.eUnit.unit_m, " ")
        dt.Rows.Add(dr)

        dr = dt.NewRow
        dr("Parameter") = _translatingService.Translate("Distance from wall") & " x:"
        dr("Value1") = x.valueWithUnitsToString(_DataObject.DistanceX.Value, Tools.Interchange.clsUnits.eUnit.unit_m, " ")
        dt.Rows.Add(dr)

        dr = dt.NewRow
        dr("Parameter") = _translatingService.Translate("Blow-off direction") & " :"
        ' Only direction.down yields "down"; any other BlowDirection value is printed as "up".
        dr("Value1") = If(_DataObject.BlowDirection = direction.down, _translatingService.Translate("down"), _translatingService.Translate("up"))
        dt.Rows.Add(dr)

        dr = dt.NewRow
        dr("Parameter") = _translatingService.Translate("Diameter") & " :"
        dr("Value1") = x.valueWithUnitsToString(_DataObject.Diameter.Value, Tools.Interchange.clsUnits.eUnit.unit_mm, " ")
        dt.Rows.Add(dr)


        dr = dt.NewRow
        dr("Parameter") = _translatingService.Translate("Nozzle rows outer/inner") & " :"
        ' Outer and inner row counts are formatted separately and joined with a slash into a
        ' single cell.
        dr("Value1") = x.valueWithUnitsToString(_DataObject.RowsOuter.Value, Tools.Interchange.clsUnits.eUnit.unit_count, " ") & "/" & x.valueWithUnitsToString(_DataObject.RowsInner.Value, Tools.Interchange.clsUnits.eUnit.unit_count, " ")
        dt.Rows.Add(dr)

        dr = dt.NewRow
        dr("Parameter") = _translatingService.Translate("Distance of the nozzels") & " :"
        dr("Value1") = x.valueWithUnitsToString(_DataObject.NozzleDistance.Value, Tools.Interchange.clsUnits.eUnit.unit_mm, " ")
        dt.Rows.Add(dr)

        x = Nothing

        Return dt
    End Function

    ''' <summary>
    ''' Adds the sound power band row to the base octave table and then rewrites low or undefined
    ''' entries for display.
    ''' </summary>
    Protected Overrides Function CreateAcousticsOctaveTable() As DataTable
        Dim dt = MyBase.CreateAcousticsOctaveTable
        ' Reads the eight octave bands from 63 Hz to 8 kHz, clamps each at zero and formats it
        ' with no decimals; for example -3.2 becomes 0 and shows "0", later replaced by "<15".
        ' Throws if _Calculator has not been assigned yet.
        dt.Rows.Add(" L{W}[dB]", System.Math.Max(_Calculator.SchallleistungspegelOktaven.Hz0063, 0.0).ToString("n0"), System.Math.Max(_Calculator.SchallleistungspegelOktaven.Hz0125, 0.0).ToString("n0"), System.Math.Max(_Calculator.SchallleistungspegelOktaven.Hz0250, 0.0).ToString("n0"), System.Math.Max(_Calculator.SchallleistungspegelOktaven.Hz0500, 0.0).ToString("n0"), System.Math.Max(_Calculator.SchallleistungspegelOktaven.Hz1000, 0.0).ToString("n0"), System.Math.Max(_Calculator.SchallleistungspegelOktaven.Hz2000, 0.0).ToString("n0"), System.Math.Max(_Calculator.SchallleistungspegelOktaven.Hz4000, 0.0).ToString("n0"), System.Math.Max(_Calculator.SchallleistungspegelOktaven.Hz8000, 0.0).ToString("n0"))

        ' This relies on the band row added above sitting at index 1, so the base table must
        ' already hold exactly one row. Columns from index 1 on are rewritten.
        For lauf = 1 To dt.Rows(1).ItemArray.Length - 1
            ' DBNull cells are skipped because CInt cannot convert them.
            If Not IsDBNull(dt.Rows(1)(lauf)) Then
                ' OrElse stops the CInt call for the "n. def." text, which would not convert;
                ' numeric text such as "12" or "15" becomes "<15", while "16" stays as it is.
                If dt.Rows(1)(lauf).ToString = "n. def." OrElse CInt(dt.Rows(1)(lauf)) <= 15 Then
                    dt.Rows(1)(lauf) = "<15"
                End If
            End If
        Next

        Return dt
    End Function

    ''' <summary>
    ''' Appends one empty row to the base result table and, as a side effect, assigns _Calculator
    ''' for the side chosen in the data object.
    ''' </summary>
    Protected Overrides Function CreateResultDataTable(ll As  Global.evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt = MyBase.CreateResultDataTable(ll, WizardDataAvailable)
        dt.Rows.Add(dt.NewRow)

        ' Later overrides read _Calculator, so it must be set here before the octave and input
        ' tables are built.
        _Calculator = _DataObject.GetCalculator(_DataObject.SideOfCalculator)
        Return dt
    End Function

    ''' <summary>
    ''' Builds a separate two-column string table instead of extending the base one, listing
    ''' airflow, the two temperatures and the calculated acoustic, pressure and velocity results.
    ''' </summary>
    Protected Overrides Function CreateInputDataTable(LL As  Global.evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim resultTable As New DataTable("InputDataTable")

        Dim cols As DataColumnCollection = resultTable.Columns


        cols.Add("Parameter", Type.GetType("System.String"))
        cols.Add("Value", Type.GetType("System.String"))

        Dim dr As DataRow

        Dim x As New Tools.Interchange.clsUnits(_settingsService.GetUnsavedSettings(Of Core.Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        dr = resultTable.NewRow
        dr("Parameter") = _translatingService.Translate(" V{Room}") & ":"
        ' The airflow reads a calculator freshly returned by GetCalculator, while the rows below
        ' use the cached _Calculator.
        dr("Value") = x.valueWithUnitsToString(_DataObject.GetCalculator(_DataObject.SideOfCalculator).Volumenstrom, Tools.Interchange.clsUnits.eUnit.unit_m3perh, " ")
        resultTable.Rows.Add(dr)

        dr = resultTable.NewRow
        ' The tZ and tA labels are written as fixed text and are not passed through the
        ' translator.
        dr("Parameter") = "tZ" & ":"
        dr("Value") = x.valueWithUnitsToString(_DataObject.tZL.Value, Tools.Interchange.clsUnits.eUnit.unit_degC, " ")
        resultTable.Rows.Add(dr)

        dr = resultTable.NewRow
        dr("Parameter") = "tA" & ":"
        dr("Value") = x.valueWithUnitsToString(_DataObject.tAL.Value, Tools.Interchange.clsUnits.eUnit.unit_degC, " ")
        resultTable.Rows.Add(dr)

        dr = resultTable.NewRow
        dr("Parameter") = _translatingService.Translate("Sound power level") & " " & _translatingService.Translate(" L{WA}:")
        ' Reads _Calculator, so CreateResultDataTable must have run before this method or the call
        ' throws.
        dr("Value") = x.valueWithUnitsToString(_Calculator.Schallleistungspegel, Tools.Interchange.clsUnits.eUnit.unit_dBA, " ")
        resultTable.Rows.Add(dr)

        dr = resultTable.NewRow
        dr("Parameter") = _translatingService.Translate("L{WNC}:")
        ' LwNC is converted with CDbl because the formatter takes a Double value.
        dr("Value") = x.valueWithUnitsToString(CDbl(_Calculator.LwNC), Tools.Interchange.clsUnits.eUnit.unit_NC, " ")
        resultTable.Rows.Add(dr)


        dr = resultTable.NewRow
        dr("Parameter") = _translatingService.Translate("Pressure drop") & " " & _translatingService.Translate(" Δp{1}:")
        dr("Value") = x.valueWithUnitsToString(_Calculator.Druckabfall, Tools.Interchange.clsUnits.eUnit.unit_Pa, " ")
        resultTable.Rows.Add(dr)

        dr = resultTable.NewRow
        dr("Parameter") = _translatingService.Translate("Nozzle velocity") & " " & _translatingService.Translate(" v{D}:")
        dr("Value") = x.valueWithUnitsToString(_Calculator.VD, Tools.Interchange.clsUnits.eUnit.unit_mpers, " ")
        resultTable.Rows.Add(dr)

        dr = resultTable.NewRow
        dr("Parameter") = _translatingService.Translate("Room air velocity") & " " & _translatingService.Translate(" v{h1}:")
        dr("Value") = x.valueWithUnitsToString(_Calculator.VH1, Tools.Interchange.clsUnits.eUnit.unit_mpers, " ")
        resultTable.Rows.Add(dr)

        dr = resultTable.NewRow
        dr("Parameter") = _translatingService.Translate("Duct velocity") & " " & _translatingService.Translate(" v{R}:")
        dr("Value") = x.valueWithUnitsToString(_Calculator.VR, Tools.Interchange.clsUnits.eUnit.unit_mpers, " ")
        resultTable.Rows.Add(dr)

        dr = resultTable.NewRow
        dr("Parameter") = _translatingService.Translate("Room air velocity") & " " & _translatingService.Translate(" v{L}:")
        dr("Value") = x.valueWithUnitsToString(_Calculator.VL, Tools.Interchange.clsUnits.eUnit.unit_mpers, " ")
        resultTable.Rows.Add(dr)

        x = Nothing


        Return resultTable
    End Function
    ''' <summary>
    ''' Publishes positions, sizes and visibility flags for every report element as variables that
    ''' the report template reads.
    ''' </summary>
    Protected Overrides Sub DefineLayout(LL As  Global.evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean)
        Dim bDrawTable1 As Boolean = True
        With LL.Variables
            ' Passed to the template unchanged as the variable UEnlargeCeiling.
            Const UEnlargeCeiling = 15.0
            .Add("UEnlargeCeiling", UEnlargeCeiling)

            Const UOCoptionsMargin_Top = -17


            ' The OC options table grows downwards by 3.4 per row, but never rises above -17; for
            ' 5 rows 3.4*5-44 = -27 gives -17, for 10 rows it gives -10, so only 8 or more rows
            ' move the layout down.
            Dim UOCTableHeight As Double = New Double() {UOCoptionsMargin_Top, 3.4 * m_dtOCOptionsTable.Rows.Count - 44}.Max
            .Add("UOCTableHeight", UOCTableHeight)

            Const UPart1_TopMarginToOCTable = 90.0
            ' The four part tops are chained offsets; with 10 OC rows they come to 80, 145, 175
            ' and 215.
            Dim UPart1_Top As Double = UOCTableHeight + UPart1_TopMarginToOCTable
            Const UPart1_MarginToPart2 = 65
            Dim UPart2_Top As Double = UPart1_Top + UPart1_MarginToPart2
            Const UPart2_MarginToPart3 = 30
            Const UPart3_MarginToPart4 = 40

            Dim UPart3_Top As Double = UPart2_Top + UPart2_MarginToPart3
            Dim UPart4_Top As Double = UPart3_Top + UPart3_MarginToPart4

            .Add("UPart1_Top", UPart1_Top)
            .Add("UPart2_Top", UPart2_Top)
            .Add("UPart3_Top", UPart3_Top)
            .Add("UPart4_Top", UPart4_Top)

            .Add("Picture_1Titel.Left", 17)
            .Add("Picture_1Titel.Top", UPart1_Top - 5)
            .Add("Picture_1Titel.Width", 80)

            .Add("Picture_2Titel.Left", 112)
            .Add("Picture_2Titel.Top", UPart1_Top - 5)
            .Add("Picture_2Titel.Width", 80)
            .Add("Picture_2Titel.Height", 7)
            .Add("Picture_2Titel.Show", True)

            .Add("Picture_3Titel.Show", False)
            .Add("Picture_3Titel.Left", 112)
            .Add("Picture_3Titel.Top", UPart1_Top - 5)
            .Add("Picture_3Titel.Width", 80)

            .Add("Acoustics_Titel.Show", False)
            .Add("Acoustics_Titel.Left", 112)
            .Add("Acoustics_Titel.Top", UPart1_Top - 5)
            .Add("Acoustics_Titel.Width", 80)
            .Add("Acoustics_Titel.Height", 7)

            .Add("Picture_1.Left", 17)
            .Add("Picture_1.Top", UPart1_Top)
            .Add("Picture_1.Width", 80)
            .Add("Picture_1.Height", 60)
            .Add("Picture_1.DrawBitmap", False)

            .Add("Picture_2.Left", 112)
            .Add("Picture_2.Top", UPart1_Top)
            .Add("Picture_2.Width", 80)
            .Add("Picture_2.Height", 60)
            .Add("Picture_2.DrawBitmap", False)

            .Add("Picture_3.Left", 112)
            ' Without wizard data the third picture moves up into part 2, for example to 145
            ' instead of 175 in the 10-row case.
            .Add("Picture_3.Top", If(WizardDataAvailable, UPart3_Top, UPart2_Top))
            .Add("Picture_3.Width", 80)
            .Add("Picture_3.Height", 60)
            .Add("Picture_3.DrawBitmap", False)

            .Add("DataTable0.Show", True)
            .Add("DataTable0.Left", 17)
            .Add("DataTable0.Top", UPart2_Top)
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


            .Add("DataTable1.Show", True)
            .Add("DataTable1.Left", 112)
            ' UPart1_Top + 65 equals UPart2_Top only because UPart1_MarginToPart2 is also 65;
            ' changing that constant alone moves the two apart.
            .Add("DataTable1.Top", UPart1_Top + 65)
            .Add("DataTable1.Width", 80)
            .Add("DataTable1.Height", 60)
            .Add("DataTable1.ShowGrid", False)
            .Add("DataTable1.HeaderShow", True)
            .Add("DataTable1.HeaderAlign", 0)
            .Add("DataTable1.HeaderWidth", 80)
            .Add("DataTable1.NameWidth", 52)
            .Add("DataTable1.NameShow", True)
            .Add("DataTable1.ValueWidth", 30)
            .Add("DataTable1.ValueShow", True)

            .Add("DataTable2.Show", False)
            .Add("DataTable2.Left", 112)
            .Add("DataTable2.Top", UPart1_Top + 20)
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
            .Add("DataTable4.Top", UPart3_Top + 10)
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

            .Add("ResultFirstTable.Show", False)
            .Add("ResultFirstTable.ShowGrid", True)
            .Add("ResultFirstTable.Header", _translatingService.Translate("Acoustic Data - Supply air"))
            .Add("ResultFirstTable.Left", 17)
            .Add("ResultFirstTable.Top", UPart3_Top)
            .Add("ResultFirstTable.Width", 80)
            .Add("ResultFirstTable.NameWidth", 31)
            .Add("ResultFirstTable.par1Width", 12.0)
            .Add("ResultFirstTable.par1Show", True)
            .Add("ResultFirstTable.par2Width", 12.0)
            .Add("ResultFirstTable.par2Show", True)
            .Add("ResultFirstTable.par3Show", True)


            .Add("ResultSecondTable.Show", False)
            .Add("ResultSecondTable.ShowGrid", True)
            .Add("ResultSecondTable.Left", If(bIsOneResultTable, 17, 112))
            .Add("ResultSecondTable.Top", UPart3_Top)
            .Add("ResultSecondTable.Width", 80)
            .Add("ResultSecondTable.NameShow", True)
            .Add("ResultSecondTable.NameWidth", 31)
            ' First clears headers 1 to 9 and parameter columns 1 to 8 (the lauf < 9 test skips
            ' par9); the calls after the loop then give Header1 and par1 to par3 the values that
            ' are actually shown.
            For lauf = 1 To 9
                .Add($"ResultSecondTable.Header{lauf}", "")
                .Add($"ResultSecondTable.Header{lauf}Width", CInt(0))
                .Add($"ResultSecondTable.Header{lauf}Show", False)
                If lauf < 9 Then
                    .Add($"ResultSecondTable.par{lauf}Width", CInt(0))
                    .Add($"ResultSecondTable.par{lauf}Show", False)
                    .Add($"ResultSecondTable.par{lauf}Bold", False)
                End If
            Next
            .Add("ResultSecondTable.Header1", _translatingService.Translate("Acoustic Data - Extract air"))
            .Add("ResultSecondTable.Header1Width", 80)
            .Add("ResultSecondTable.Header1Show", True)
            .Add("ResultSecondTable.par1Width", 12.0)
            .Add("ResultSecondTable.par1Show", True)
            .Add("ResultSecondTable.par2Width", 12.0)
            .Add("ResultSecondTable.par2Show", True)
            .Add("ResultSecondTable.par3Width", 12.0)
            .Add("ResultSecondTable.par3Show", True)


            .Add("layout.Show", False)
            .Add("layout.Align", 2)
            .Add("layout.Left", 65)
            .Add("layout.Top", UPart1_Top)
            .Add("layout.Width", 42)
            .Add("layout.Height", 32)


            Dim bShowLayoutValues As Boolean
            ' Select Case True takes the first case that is True, so a cancelled data object hides
            ' the layout values before bDrawTable1 is checked; since bDrawTable1 is set to True
            ' above, the outcome here depends only on Cancel.
            Select Case True
                Case _DataObject.Cancel
                    bShowLayoutValues = False
                Case Not bDrawTable1
                    bShowLayoutValues = False
                Case Else
                    bShowLayoutValues = True
            End Select
            .Add("layoutValues.Show", bShowLayoutValues)

            .Add("layoutValues.Left", 112)
            .Add("layoutValues.Top", UPart2_Top)
            .Add("layoutValues.Width", 80)


            .Add("Specification.Show", True)
            .Add("Specification.Left", 17)
            .Add("Specification.Top", UPart4_Top)

            .Add("InfoText.Top", 0)
        End With


    End Sub

    ''' <summary>
    ''' Publishes the diffuser type, table headers and picture captions for the template, taking the
    ''' captions from the same media items that DefinePhotos draws.
    ''' </summary>
    Protected Overrides Sub DefineVariables(LL As  Global.evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean)
        Dim ProductType = _DataObject.OrderCode.ProductType
        With LL.Variables
            .Add("DiffuserType", CInt(ProductType))
            Dim AerodynamicDataHeader = _translatingService.Translate("Aerodynamic data")

            .Add("DataTable4.Header", AerodynamicDataHeader)

            .Add("DataTable4.HeaderValue", "")

            ' Picture_1Titel.Text is set again a few lines below with the diagram caption, and
            ' that later value is the one this method supplies last.
            .Add("Picture_1Titel.Text", AerodynamicDataHeader)

            'Picture_1
            Dim DiagrammItems = _DataObject.GetMedia.Where(Function(i) (i.Type = MediaType.Diagram AndAlso _DataObject.IsMediumValid(i) AndAlso i.PhotoKey = "DR-TopView"))
            .Add("Picture_1Titel.Text", _translatingService.Translate(DiagrammItems.First.Text))

            'Picture_2
            Dim Photo2Key = GetPhotoKeyByOutletNumber()
            Dim PhotoItems = _DataObject.GetMedia.Where(Function(i) (i.Type = MediaType.Diagram AndAlso _DataObject.IsMediumValid(i) AndAlso i.PhotoKey = Photo2Key))
            .Add("Picture_2Titel.Text", _translatingService.Translate(PhotoItems.First.Text))

            'Cube
            .Add("DataTableXCube1.Header", $"DataTableXCube1.Header")
            ' Each XCube header variable is given its own variable name as its text.
            .Add("DataTableXCube1.HeaderValue1", $"DataTableXCube1.HeaderValue1")
            .Add("DataTableXCube1.HeaderValue2", $"DataTableXCube1.HeaderValue2")
            .Add("DataTableXCube1.HeaderValue3", $"DataTableXCube1.HeaderValue3")

            LL.Variables.Add("layoutValues.Text", "")

            LL.Variables.Add("DataObject.Cancel", _DataObject.Cancel)

            LL.Variables.Add("ShowInfoText", False)
            LL.Variables.Add("InfoText", String.Empty)

            ' The title is switched on only when the Picture_2.Show variable already holds a value
            ' that reads as "1" here.
            If (LL.Variables.Item("Picture_2.Show")).ToString = "1" Then
                LL.Variables.Add("Picture_2Titel.Show", True)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Maps the number of outlets to a diagram photo key: 1 gives the single-row key, 2 the two-row
    ''' key, and any other value, including 0 or negative counts, the many-rows key.
    ''' </summary>
    Private Function GetPhotoKeyByOutletNumber() As String
        Dim returnValue As String

        Select Case CInt(_DataObject.NumberOfOutlets.Value)
            Case 1
                returnValue = "DR-Discharge-1-Row"
            Case 2
                returnValue = "DR-Discharge-2-Rows"
            Case Else
                returnValue = "DR-Discharge-Many-Rows"
        End Select

        Return returnValue
    End Function

    ''' <summary>
    ''' Supplies the logo path and three bitmaps for the template: the first valid product photo,
    ''' the top-view diagram, and the discharge diagram that matches the outlet count; Picture_3 is
    ''' turned off.
    ''' </summary>
    Protected Overrides Sub DefinePhotos(LL As Global.evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean)
        With LL.Variables
            'Picture_0
            Dim LogoPath As String = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.IEnvironmentService)().ApplicationStartupPath.FullName & "\Data\LOGO.wmf"
            .Add("LogoPath", LogoPath)

            Dim Picture_0_Items = _DataObject.GetMedia.Where(Function(i) (i.Type = MediaType.Photo AndAlso _DataObject.IsMediumValid(i)))

            .Add("Picture_0.Show", True)
            .Add("Picture_0.Path", String.Empty)
            ' Takes the small image of the first valid photo and converts it to a bitmap, so the
            ' product needs at least one valid photo for this line to succeed.
            .Add("Picture_0.Bitmap", New Drawing.Bitmap(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(Picture_0_Items(0).ImageSmall)))
            .Add("Picture_0.DrawBitmap", True)

            'Picture_1
            Dim DiagrammItems = _DataObject.GetMedia.Where(Function(i) (i.Type = MediaType.Diagram AndAlso _DataObject.IsMediumValid(i) AndAlso i.PhotoKey = "DR-TopView"))

            .Add("Picture_1.Show", True)
            .Add("Picture_1.Path", String.Empty)
            ' The large diagram image is converted and drawn onto a new 800 by 600 bitmap with the
            ' argument 10; First throws if no valid "DR-TopView" diagram exists.
            .Add("Picture_1.Bitmap", CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(DiagrammItems.First.GetLargeImage).DrawOnCanvas(New Drawing.Bitmap(800, 600), 10))
            .Add("Picture_1.DrawBitmap", True)

            'Picture_2
            Dim PhotoItems = _DataObject.GetMedia.Where(Function(i) (i.Type = MediaType.Diagram AndAlso _DataObject.IsMediumValid(i) AndAlso i.PhotoKey = GetPhotoKeyByOutletNumber()))

            .Add("Picture_2.Show", True)
            .Add("Picture_2.Path", String.Empty)
            .Add("Picture_2.Bitmap", CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(PhotoItems.First.GetLargeImage).DrawOnCanvas(New Drawing.Bitmap(800, 600), 10))
            .Add("Picture_2.DrawBitmap", True)

            'Picture_3
            .Add("Picture_3.Show", False)
            .Add("Picture_3.Path", String.Empty)
        End With
    End Sub

    ''' <summary>
    ''' Adds one blank row to the base first-column table; the four column names must already exist
    ''' there or the indexer throws ArgumentException.
    ''' </summary>
    Protected Overrides Function CreateDataTableFirst(LL As  Global.evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dtFirstColumn = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)
        Dim drFirstColumn As DataRow = dtFirstColumn.NewRow
        drFirstColumn("Parameter") = ""
        drFirstColumn("Value1") = ""
        drFirstColumn("Value2") = ""
        drFirstColumn("Value3") = ""
        dtFirstColumn.Rows.Add(drFirstColumn)
        Return dtFirstColumn
    End Function

    ''' <summary>
    ''' Appends one blank row like the other XCube overrides, and also sets its Underline column to
    ''' False.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube2(LL As  Global.evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dtTableXCube2 = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)
        Dim drTableXCube2 As DataRow = dtTableXCube2.NewRow
        drTableXCube2("Parameter") = ""
        drTableXCube2("Value1") = ""
        drTableXCube2("Value2") = ""
        drTableXCube2("Value3") = ""
        drTableXCube2("Underline") = False
        dtTableXCube2.Rows.Add(drTableXCube2)
        Return dtTableXCube2
    End Function

    ''' <summary>
    ''' Appends one blank row with empty Parameter and Value columns to the base XCube3 table.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube3(LL As  Global.evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dtTableXCube3 = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)
        Dim drTableXCube3 As DataRow = dtTableXCube3.NewRow
        drTableXCube3("Parameter") = ""
        drTableXCube3("Value1") = ""
        drTableXCube3("Value2") = ""
        drTableXCube3("Value3") = ""
        dtTableXCube3.Rows.Add(drTableXCube3)
        Return dtTableXCube3
    End Function

    ''' <summary>
    ''' Appends one blank row with empty Parameter and Value columns to the base XCube4 table.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube4(LL As  Global.evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dtTableXCube4 = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)
        Dim drTableXCube4 As DataRow = dtTableXCube4.NewRow
        drTableXCube4("Parameter") = ""
        drTableXCube4("Value1") = ""
        drTableXCube4("Value2") = ""
        drTableXCube4("Value3") = ""
        dtTableXCube4.Rows.Add(drTableXCube4)
        Return dtTableXCube4
    End Function

    ''' <summary>
    ''' Only Parameter and Value1 are filled here, unlike the other XCube tables, which also fill
    ''' Value2 and Value3.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube5(LL As  Global.evrilix.ListLabel23.ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dtTableXCube5 = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)
        Dim drTableXCube5 As DataRow = dtTableXCube5.NewRow
        drTableXCube5("Parameter") = ""
        drTableXCube5("Value1") = ""
        dtTableXCube5.Rows.Add(drTableXCube5)
        Return dtTableXCube5
    End Function

    ''' <summary>
    ''' Drops the reference to the data object before base cleanup, so DataObject returns Nothing
    ''' afterwards and any later table build fails.
    ''' </summary>
    Public Overrides Sub Dispose()
        _DataObject = Nothing

        MyBase.Dispose()
    End Sub

End Class
