' Builds a detail report for one XCubeData product on top of ProductDataDetailReportBase and the
' ListLabel engine. Each Create… override takes the table the base class builds and lets the data
' object fill it, often appending a blank spacer row. This happens only on the main sheet; when
' IsAdditionalSite is true, only CreateDataTableFirst is filled and the other tables stay as the
' base class built them. DefineLayout turns row counts of the base-class tables into stacked top
' positions. DefineVariables sets captions, texts and bitmaps, taking images from the product's
' media and from the media repository. CreateOptionsTableInternal appends quantity and price rows
' to the options table.
Imports System.Data
Imports System.IO
Imports evrilix.ListLabel23
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.SkiaSharp.Helper.Vb
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports SkiaSharp

''' <summary>
''' Services are resolved through ServiceLocator.Current in the constructor and again inside several
''' overrides, so a locator must be configured before an instance is created or a report is run.
''' </summary>
Public Class XCubeDetailReport
    Inherits ProductDataDetailReportBase

    ''' <summary>
    ''' Keeps the product as the concrete XCubeData type so the overrides can call its Fill…
    ''' methods, while the base class sees it only through the IProductData DataObject property.
    ''' </summary>
    Private _DataObject As XCubeData

    ''' <summary>
    ''' Hands the settings and translating services from the locator to the base constructor and
    ''' stores value as given; a Nothing value is not rejected here and only fails when a fill or
    ''' layout override first dereferences it.
    ''' </summary>
    Public Sub New(value As XCubeData)
        MyBase.New(ServiceLocator.Current.GetInstance(Of ISettingsService)(), ServiceLocator.Current.GetInstance(Of ITranslatingService)())
        _DataObject = value
    End Sub

    Public Overrides ReadOnly Property DataObject() As IProductData
        Get
            Return _DataObject
        End Get
    End Property

    ''' <summary>
    ''' The target argument is ignored, so every target gets the same table from the data object;
    ''' CreateOptionsTableInternal uses this table as its starting point.
    ''' </summary>
    Protected Overrides Function CreateOptionsTable(Optional target As EOptionTableTarget = EOptionTableTarget.REPORT) As DataTable
        Return _DataObject.CreateOptionsTable()
    End Function

    ''' <summary>
    ''' On the main sheet the data object fills the base table and a three-value blank row is
    ''' appended as a spacer. DataRowCollection.Add throws when given more values than the table has
    ''' columns, so the table needs at least three columns; on the additional sheet the base table
    ''' is returned as built.
    ''' </summary>
    Protected Overrides Function CreateDataTable(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim ResultTable As DataTable = MyBase.CreateDataTable(LL, WizardDataAvailable)

        If IsAdditionalSite() = False Then
            _DataObject.FillDataTable(ResultTable)
            ResultTable.Rows.Add("", "", "")
        End If
        Return ResultTable
    End Function

    ''' <summary>
    ''' This is the only table filled on both sheets: FillDataTableFirst on the main sheet,
    ''' FillDataTableFirstAddition on the additional one, each followed by a four-value blank row.
    ''' That blank row counts in Rows.Count like any filled row.
    ''' </summary>
    Protected Overrides Function CreateDataTableFirst(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim ResultTable As DataTable = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)

        If IsAdditionalSite() = False Then
            _DataObject.FillDataTableFirst(ResultTable)
            ResultTable.Rows.Add("", "", "", "")
        Else
            _DataObject.FillDataTableFirstAddition(ResultTable)
            ResultTable.Rows.Add("", "", "", "")
        End If
        Return ResultTable
    End Function

    ''' <summary>
    ''' Filled only on the main sheet and, unlike XCube3 and XCube4, without a trailing blank row,
    ''' so its row count is exactly what the base class and FillDataTableXCube1 put in.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube1(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim ResultTable As DataTable = MyBase.CreateDataTableXCube1(LL, WizardDataAvailable)

        If IsAdditionalSite() = False Then
            _DataObject.FillDataTableXCube1(ResultTable)
        End If
        Return ResultTable
    End Function

    ''' <summary>
    ''' Same pattern as XCube1: fill on the main sheet only, no spacer row.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube2(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim ResultTable As DataTable = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)

        If IsAdditionalSite() = False Then
            _DataObject.FillDataTableXCube2(ResultTable)
        End If
        Return ResultTable
    End Function

    ''' <summary>
    ''' Four-value spacer after the fill, so the base table must have at least four columns.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube3(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim ResultTable As DataTable = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)

        If IsAdditionalSite() = False Then
            _DataObject.FillDataTableXCube3(ResultTable)
            ResultTable.Rows.Add("", "", "", "")
        End If
        Return ResultTable
    End Function

    Protected Overrides Function CreateDataTableXCube4(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim ResultTable As DataTable = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)

        If IsAdditionalSite() = False Then
            _DataObject.FillDataTableXCube4(ResultTable)
            ResultTable.Rows.Add("", "", "", "")
        End If
        Return ResultTable
    End Function

    ''' <summary>
    ''' The spacer row here has only two values, so two columns are enough for this table.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube5(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim ResultTable As DataTable = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)

        If IsAdditionalSite() = False Then
            _DataObject.FillDataTableXCube5(ResultTable)
            ResultTable.Rows.Add("", "")
        End If
        Return ResultTable
    End Function

    ''' <summary>
    ''' Calls MyBase.CreateAcousticsOctaveTable directly, bypassing the override further down, so
    ''' this table gets the octave fill but never the nine-value placeholder row and can stay empty.
    ''' LL and WizardDataAvailable are not used.
    ''' </summary>
    Protected Overrides Function CreateDatatable4(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim DataTable As DataTable = MyBase.CreateAcousticsOctaveTable()

        If IsAdditionalSite() = False Then
            _DataObject.FillAcousticsOctaveTable(DataTable, False)
        End If
        Return DataTable
    End Function

    ''' <summary>
    ''' Adds one blank Parameter/Value row on the main sheet without asking the data object; the
    ''' string indexers throw if the base table lacks either column name.
    ''' </summary>
    Protected Overrides Function CreateInputDataTable(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim ResultTable As DataTable = MyBase.CreateInputDataTable(LL, WizardDataAvailable)

        If IsAdditionalSite() = False Then
            Dim row As DataRow = ResultTable.NewRow()
            row("Parameter") = ""
            row("Value") = ""
            ResultTable.Rows.Add(row)
        End If
        Return ResultTable
    End Function

    ''' <summary>
    ''' Result rows come straight from FillResultTable with no spacer; on the additional sheet the
    ''' base table is returned unfilled.
    ''' </summary>
    Protected Overrides Function CreateResultDataTable(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim ResultTable As DataTable = MyBase.CreateResultDataTable(ll, WizardDataAvailable)

        If IsAdditionalSite() = False Then
            _DataObject.FillResultTable(ResultTable)
        End If
        Return ResultTable
    End Function

    ''' <summary>
    ''' When the octave fill adds no rows, a nine-value blank row is added, so on the main sheet
    ''' this table always has at least one row; that Add needs nine or more columns. On the
    ''' additional sheet nothing is added and the table may be empty.
    ''' </summary>
    Protected Overrides Function CreateAcousticsOctaveTable() As DataTable
        Dim ResultTable As DataTable = MyBase.CreateAcousticsOctaveTable()
        If IsAdditionalSite() = False Then
            _DataObject.FillAcousticsOctaveTable(ResultTable, False)
            If ResultTable.Rows.Count = 0 Then
                ResultTable.Rows.Add("", "", "", "", "", "", "", "", "")
            End If
        End If

        Return ResultTable
    End Function

    'calculate dynamic positions
    Protected Overrides Sub DefineLayout(LL As ListLabel, WizardDataAvailable As Boolean)
        ' Writes only LL.Variables entries: positions, sizes, column widths and show flags for the
        ' report objects. Vertical positions come from the row counts of base-class tables
        ' (m_dtOCOptionsTable, m_dtDataTableFirst, m_dtDataTableXCube1 to 5, m_dtDataTable4), so
        ' those tables must hold their rows before this runs. Each table row adds 4.5 to the tops
        ' of the objects below it.
        Dim TS As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        'voreingestellte Spaltenweiten des Reports
        Dim DataTable3_0ValueWidth As Double = 64
        ' These three values are used well beyond their names. DataTable3_0ValueWidth (64) sets
        ' the width of many objects. DataTable3_0NameWidth * 1.5 = 72 is the picture height and
        ' also enters several tops. Picture_1TitelHeight (7) is added into several tops as well.
        Dim DataTable3_0NameWidth As Double = 48
        Dim Picture_1TitelHeight As Double = 7

        ' UEnlargeCeiling is a fixed 15.0 handed to the template.
        LL.Variables.Add("UEnlargeCeiling", 15.0)

        'Höhe der DataTable2_data in Zeilen = mm
        Dim UOCTableHeight As Double = Math.Max(-17, 3.4 * m_dtOCOptionsTable.Rows.Count - 44)
        ' Worked: 10 option rows give 3.4*10-44 = -10. 5 rows give -27, which is clamped to -17.
        ' The value can be negative; everything below is placed from UPart1_Top = this + 82, so a
        ' short options table moves the rest of the page up.
        LL.Variables.Add("UOCTableHeight", UOCTableHeight)

        'Oberkante der Part1-Controls = Oberkante der immer gefüllten layout und layoutValues
        'Unterkante der Controls = UPart1_Top + Picture1_Value1.Height + UpartGap
        Dim UPart1_Top As Double = UOCTableHeight + 82
        ' With 10 option rows, UPart1_Top = 72 and UPart2_Top = 72+48+7+2 = 129. Parts 3 and 4
        ' share that top, and SupplementText_Top becomes 169. With 7 or fewer option rows, the
        ' clamp fixes UPart1_Top at 65.
        Dim UPart2_Top As Double = UPart1_Top + DataTable3_0NameWidth + Picture_1TitelHeight + 2
        Dim UPart3_Top As Double = UPart2_Top
        Dim UPart4_Top As Double = UPart3_Top
        Dim SupplementText_Top As Double = UPart4_Top + 40

        LL.Variables.Add("UPart1_Top", UPart1_Top)
        LL.Variables.Add("UPart2_Top", UPart2_Top)
        LL.Variables.Add("UPart3_Top", UPart3_Top)
        LL.Variables.Add("UPart4_Top", UPart4_Top)

        ' First data table, Luftstrom etc.
        LL.Variables.Add("DataTable1.Show", IsAdditionalSite() = False)
        ' DataTable1 is shown only on the main sheet; it shares its left edge and top with
        ' DataTable0, which is always hidden.
        LL.Variables.Add("DataTable1.Left", 17)
        LL.Variables.Add("DataTable1.Top", UPart1_Top)
        LL.Variables.Add("DataTable1.Width", DataTable3_0ValueWidth)
        LL.Variables.Add("DataTable1.Height", 45)

        LL.Variables.Add("DataTable1.ShowGrid", False)
        LL.Variables.Add("DataTable1.HeaderShow", False)
        LL.Variables.Add("DataTable1.HeaderAlign", 0)
        LL.Variables.Add("DataTable1.HeaderWidth", DataTable3_0ValueWidth)
        LL.Variables.Add("DataTable1.NameWidth", 40)
        LL.Variables.Add("DataTable1.NameShow", True)
        LL.Variables.Add("DataTable1.ValueWidth", 38)
        LL.Variables.Add("DataTable1.ValueShow", True)

        ' bitmap Titel
        LL.Variables.Add("Picture_1Titel.Left", 110)
        LL.Variables.Add("Picture_1Titel.Top", UPart1_Top)
        LL.Variables.Add("Picture_1Titel.Width", DataTable3_0ValueWidth + 20)
        LL.Variables.Add("Picture_1Titel.Height", Picture_1TitelHeight)
        'Masse
        ' Bitmap 
        If XCubeOrderCodeHelper.GetHeatRecoveryOption(_DataObject.OrderCode).CurrentPresentation = "P" Then
            ' Taken when the option that GetHeatRecoveryOption returns for the order code has
            ' CurrentPresentation "P". Width is Round(64*1.3)+3 = 86 and height is CInt(48*1.5) =
            ' 72. The picture starts at UPart1_Top + 5.5, just under the 7-unit title.
            LL.Variables.Add("Picture_1.Left", 109)
            LL.Variables.Add("Picture_1.Top", UPart1_Top + Picture_1TitelHeight - 1.5)

            '13.05.2019 Bild größer
            LL.Variables.Add("Picture_1.Width", CInt(Math.Round(DataTable3_0ValueWidth * 1.3) + 3))
            LL.Variables.Add("Picture_1.Height", CInt(DataTable3_0NameWidth * 1.5))

        Else
            ' Width here is Round(64*1.5)-10 = 86, height 72, same top as the other branch.
            LL.Variables.Add("Picture_1.Left", 109)
            LL.Variables.Add("Picture_1.Top", UPart1_Top + Picture_1TitelHeight - 1.5)

            '29.05.2019 Bild größer
            LL.Variables.Add("Picture_1.Width", CInt(Math.Round(DataTable3_0ValueWidth * 1.5) - 10))
            LL.Variables.Add("Picture_1.Height", CInt(DataTable3_0NameWidth * 1.5))

        End If
        ' DefineVariables adds Picture_1.DrawBitmap = False again when there is no application
        ' image.
        LL.Variables.Add("Picture_1.DrawBitmap", True)

        ' DataTable0 "Daten"
        LL.Variables.Add("DataTable0.Show", False)
        ' DataTable0 is placed but hidden on both sheets.
        LL.Variables.Add("DataTable0.Left", 17)
        LL.Variables.Add("DataTable0.Top", UPart1_Top)
        LL.Variables.Add("DataTable0.Width", DataTable3_0ValueWidth)
        LL.Variables.Add("DataTable0.Height", 30)

        LL.Variables.Add("DataTable0.ShowGrid", False)
        LL.Variables.Add("DataTable0.HeaderShow", False)
        LL.Variables.Add("DataTable0.HeaderAlign", 0)
        LL.Variables.Add("DataTable0.HeaderWidth", DataTable3_0ValueWidth)

        LL.Variables.Add("DataTable0.NameWidth", 48)

        LL.Variables.Add("DataTable0.NameShow", True)
        LL.Variables.Add("DataTable0.ValueWidth", 30)

        LL.Variables.Add("DataTable0.ValueShow", True)

        ' Acoustics_Titel
        LL.Variables.Add("Acoustics_Titel.Show", False)
        ' Acoustics_Titel is hidden; its text is still set in DefineVariables.
        LL.Variables.Add("Acoustics_Titel.Left", 112)
        LL.Variables.Add("Acoustics_Titel.Top", UPart1_Top)
        LL.Variables.Add("Acoustics_Titel.Width", DataTable3_0ValueWidth)
        LL.Variables.Add("Acoustics_Titel.Height", Picture_1TitelHeight)

        ' Picture_2 and Picture_3 share one fixed 20 by 20 box at 174.8/26.5 that does not move
        ' with UPart1_Top; DefineVariables sets Picture_3.Show to False in both of its branches.
        LL.Variables.Add("Picture_2.Left", 174.8)
        LL.Variables.Add("Picture_2.Top", 26.5)

        '29.05.2019 Bild kleiner
        LL.Variables.Add("Picture_2.Width", 20)
        LL.Variables.Add("Picture_2.Height", 20)

        LL.Variables.Add("Picture_3.Left", 174.8)
        LL.Variables.Add("Picture_3.Top", 26.5)

        '29.05.2019 Bild kleiner
        LL.Variables.Add("Picture_3.Width", 20)
        LL.Variables.Add("Picture_3.Height", 20)

        ' Acoustics Table 3
        LL.Variables.Add("DataTable3.Show", True)
        ' DataTable3 starts 9 below UPart3_Top, under a title of height 7 plus 2.
        LL.Variables.Add("DataTable3.Left", 112)
        LL.Variables.Add("DataTable3.Top", UPart3_Top + Picture_1TitelHeight + 2)
        LL.Variables.Add("DataTable3.Width", DataTable3_0ValueWidth)
        LL.Variables.Add("DataTable3.Height", 45)

        LL.Variables.Add("DataTable3.ShowGrid", False)
        LL.Variables.Add("DataTable3.HeaderShow", False)
        LL.Variables.Add("DataTable3.HeaderAlign", 0)
        LL.Variables.Add("DataTable3.HeaderWidth", DataTable3_0ValueWidth)

        LL.Variables.Add("DataTable3.NameWidth", 48)

        LL.Variables.Add("DataTable3.NameShow", True)
        LL.Variables.Add("DataTable3.ValueWidth", 30)

        LL.Variables.Add("DataTable3.ValueShow", True)

        ' Supplement
        LL.Variables.Add("Specification.Show", False)
        ' The specification block is hidden and placed at SupplementText_Top.
        LL.Variables.Add("Specification.Left", 17)
        LL.Variables.Add("Specification.Top", SupplementText_Top)

        ' Second Data table Produktschlüssel
        LL.Variables.Add("DataTable2.Show", False)
        ' DataTable2 is hidden, with its name and value columns also switched off.
        LL.Variables.Add("DataTable2.Left", 17)
        LL.Variables.Add("DataTable2.Top", UPart4_Top)
        LL.Variables.Add("DataTable2.Width", DataTable3_0ValueWidth)
        LL.Variables.Add("DataTable2.Height", 30)

        LL.Variables.Add("DataTable2.ShowGrid", False)
        LL.Variables.Add("DataTable2.HeaderShow", False)
        LL.Variables.Add("DataTable2.HeaderAlign", 0)
        LL.Variables.Add("DataTable2.HeaderWidth", DataTable3_0ValueWidth)

        LL.Variables.Add("DataTable2.NameWidth", 48)

        LL.Variables.Add("DataTable2.NameShow", False)
        LL.Variables.Add("DataTable2.ValueWidth", 30)

        LL.Variables.Add("DataTable2.ValueShow", False)

        ' Layout
        LL.Variables.Add("layout.Show", False)
        ' The layout object is hidden with zero size.
        LL.Variables.Add("layout.Align", 0)
        LL.Variables.Add("layout.Left", 17)
        LL.Variables.Add("layout.Top", 0)
        LL.Variables.Add("layout.Width", 0)
        LL.Variables.Add("layout.Height", 0)

        ' Layout-Werte
        LL.Variables.Add("layoutValues.Show", False)
        ' These first layoutValues entries use a fixed top of 330 and a hidden flag; the same
        ' names are added again near the end of this method with a top derived from DataTable4.
        LL.Variables.Add("layoutValues.Left", 17)
        LL.Variables.Add("layoutValues.Top", 330)
        LL.Variables.Add("layoutValues.Width", DataTable3_0ValueWidth)
        LL.Variables.Add("layoutValues.Height", Picture_1TitelHeight)

        'ResultDaten Tabelle 2
        LL.Variables.Add("ResultSecondTable.Show", True)
        LL.Variables.Add("ResultSecondTable.ShowGrid", True)

        LL.Variables.Add("ResultSecondTable.Left", 18)
        ' Worked: UPart3_Top + 25 + 7 - 2 + 72 + 5 = UPart3_Top + 107, for example 236 when
        ' UPart3_Top is 129.
        LL.Variables.Add("ResultSecondTable.Top", UPart3_Top + 25 + Picture_1TitelHeight - 2 + CInt(DataTable3_0NameWidth * 1.5) + 5)
        LL.Variables.Add("ResultSecondTable.Width", 175)

        LL.Variables.Add("ResultSecondTable.NameShow", False)
        LL.Variables.Add("ResultSecondTable.NameWidth", 0)

        ' Defaults for nine header slots and eight par columns (par1 to par8, because of i < 9),
        ' all hidden with zero width. DefineVariables supplies visible values for the same names
        ' when the data object has a result table.
        For i As Integer = 1 To 9
            LL.Variables.Add(String.Format("ResultSecondTable.Header{0}", i), "")
            LL.Variables.Add(String.Format("ResultSecondTable.Header{0}Width", i), 0)
            LL.Variables.Add(String.Format("ResultSecondTable.Header{0}Show", i), False)

            If i < 9 Then
                LL.Variables.Add(String.Format("ResultSecondTable.par{0}Width", i), 0)
                LL.Variables.Add(String.Format("ResultSecondTable.par{0}Show", i), False)
                ' 16.08.2021 11357
                LL.Variables.Add(String.Format("ResultSecondTable.par{0}Bold", i), False)

            End If
        Next

        ' Infotext abhängig von der Region
        Dim pos As Double
        ' The additional sheet uses a fixed 210. On the main sheet, with UPart1_Top 72 and 6
        ' XCube1 rows, 72+142.4+27+10 = 251.4 is raised to the floor of 255; with 8 rows the
        ' result is 260.4.
        If IsAdditionalSite() Then
            pos = 210
        Else
            pos = Math.Max(255, UPart1_Top + 142.4 + m_dtDataTableXCube1.Rows.Count * 4.5 + 10)
        End If
        LL.Variables.Add("InfoText.Top", pos)

        ' IsXCube is always True for this report, and the remark text is translated by its key.
        LL.Variables.Add("IsXCube", True)
        LL.Variables.Add("XCubeCofiguratorRemark", TS.Translate("XCubeCofiguratorRemark"))

        LL.Variables.Add("DataTableFirst.Show", True)
        ' The main sheet puts this table at UPart1_Top, 92 wide and 46 high. The additional sheet
        ' uses a fixed top of 120 at 180 by 159, with wider header (80) and value (30) columns.
        LL.Variables.Add("DataTableFirst.Left", 17)
        LL.Variables.Add("DataTableFirst.Top", If(IsAdditionalSite(), 120, UPart1_Top))
        LL.Variables.Add("DataTableFirst.Width", If(IsAdditionalSite() = False, 92, 180))
        LL.Variables.Add("DataTableFirst.Height", If(IsAdditionalSite(), 159, 46))

        LL.Variables.Add("DataTableFirst.ShowGrid", True)
        LL.Variables.Add("DataTableFirst.HeaderShow", True)
        LL.Variables.Add("DataTableFirst.HeaderAlign", 0)
        LL.Variables.Add("DataTableFirst.HeaderWidth", If(IsAdditionalSite() = False, 38, 80))
        LL.Variables.Add("DataTableFirst.NameWidth", 13)

        LL.Variables.Add("DataTableFirst.NameShow", True)
        LL.Variables.Add("DataTableFirst.ValueWidth", If(IsAdditionalSite() = False, 21, 30))

        LL.Variables.Add("DataTableFirst.ValueShow", True)
        LL.Variables.Add("DataTableFirst.ValueAlign", 1)

        ' Worked: UPart1_Top 72 with 8 rows in the first table gives 72 + 36 - 1 = 107.
        Dim DataTableXCube2Top As Double = UPart1_Top + m_dtDataTableFirst.Rows.Count * 4.5 - 1

        ' On the additional sheet the alternative widths and heights below are set but the table
        ' is hidden.
        LL.Variables.Add("DataTableXCube2.Show", IsAdditionalSite() = False)
        LL.Variables.Add("DataTableXCube2.Left", 17)
        LL.Variables.Add("DataTableXCube2.Top", DataTableXCube2Top)
        LL.Variables.Add("DataTableXCube2.Width", If(IsAdditionalSite() = True, 105, 92))
        LL.Variables.Add("DataTableXCube2.Height", If(IsAdditionalSite() = True, 90, 75))

        LL.Variables.Add("DataTableXCube2.ShowGrid", True)
        LL.Variables.Add("DataTableXCube2.HeaderShow", True)
        LL.Variables.Add("DataTableXCube2.HeaderAlign", 0)
        LL.Variables.Add("DataTableXCube2.HeaderWidth", If(IsAdditionalSite() = True, 50, 38))
        LL.Variables.Add("DataTableXCube2.NameWidth", If(IsAdditionalSite() = True, 50, 13))

        LL.Variables.Add("DataTableXCube2.NameShow", True)
        LL.Variables.Add("DataTableXCube2.ValueWidth", 21)

        LL.Variables.Add("DataTableXCube2.ValueShow", True)
        LL.Variables.Add("DataTableXCube2.ValueAlign", 1)

        ' One row more than the XCube2 table holds is reserved, so 5 rows under a top of 107 give
        ' 107 + 27 = 134.
        Dim DataTableXCube3Top As Double = DataTableXCube2Top + (m_dtDataTableXCube2.Rows.Count + 1) * 4.5

        LL.Variables.Add("DataTableXCube3.Show", IsAdditionalSite() = False)
        LL.Variables.Add("DataTableXCube3.Left", 17)
        LL.Variables.Add("DataTableXCube3.Top", DataTableXCube3Top)
        LL.Variables.Add("DataTableXCube3.Width", 92)
        LL.Variables.Add("DataTableXCube3.Height", 24)

        LL.Variables.Add("DataTableXCube3.HeaderShow", True)
        LL.Variables.Add("DataTableXCube3.HeaderAlign", 0)
        LL.Variables.Add("DataTableXCube3.HeaderWidth", 38)
        LL.Variables.Add("DataTableXCube3.NameWidth", 13)
        LL.Variables.Add("DataTableXCube3.ValueWidth", 21)
        LL.Variables.Add("DataTableXCube3.ValueAlign", 1)

        ' XCube4 follows XCube3 directly, with no extra row reserved.
        Dim DataTableXCube4Top As Double = DataTableXCube3Top + m_dtDataTableXCube3.Rows.Count * 4.5

        LL.Variables.Add("DataTableXCube4.Show", IsAdditionalSite() = False)
        LL.Variables.Add("DataTableXCube4.Left", 17)
        LL.Variables.Add("DataTableXCube4.Top", DataTableXCube4Top)
        LL.Variables.Add("DataTableXCube4.Width", 92)
        LL.Variables.Add("DataTableXCube4.Height", 50)

        LL.Variables.Add("DataTableXCube4.HeaderShow", True)
        LL.Variables.Add("DataTableXCube4.HeaderAlign", 0)
        LL.Variables.Add("DataTableXCube4.HeaderWidth", 38)
        LL.Variables.Add("DataTableXCube4.NameWidth", 13)
        LL.Variables.Add("DataTableXCube4.ValueWidth", 21)
        LL.Variables.Add("DataTableXCube4.ValueAlign", 1)

        ' XCube1 is stacked below XCube4, so the page order down the left column is First, XCube2,
        ' XCube3, XCube4, XCube1.
        Dim DataTableXCube1Top As Double = DataTableXCube4Top + m_dtDataTableXCube4.Rows.Count * 4.5

        LL.Variables.Add("DataTableXCube1.Show", IsAdditionalSite() = False)
        LL.Variables.Add("DataTableXCube1.Left", 17)
        LL.Variables.Add("DataTableXCube1.Top", DataTableXCube1Top)
        LL.Variables.Add("DataTableXCube1.Width", 92)
        LL.Variables.Add("DataTableXCube1.Height", 155)

        LL.Variables.Add("DataTableXCube1.ShowGrid", True)
        LL.Variables.Add("DataTableXCube1.HeaderShow", True)
        LL.Variables.Add("DataTableXCube1.HeaderAlign", 0)
        LL.Variables.Add("DataTableXCube1.HeaderWidth", 38)
        LL.Variables.Add("DataTableXCube1.NameWidth", 13)

        LL.Variables.Add("DataTableXCube1.NameShow", True)
        LL.Variables.Add("DataTableXCube1.ValueWidth", 21)

        LL.Variables.Add("DataTableXCube1.ValueShow", True)
        LL.Variables.Add("DataTableXCube1.ValueAlign", 1)

        'Ergebnistabelle 1. Zahl
        Dim ResultFirstTable_HeaderWidth As Double = 38
        ' These four widths are used both for the header columns and for the matching name and par
        ' columns further down.
        Dim ResultFirstTable_Header1Width As Double = 21
        Dim ResultFirstTable_Header2Width As Double = 21
        Dim ResultFirstTable_Header3Width As Double = 13
        ' The damper result table starts right after the XCube1 rows.
        Dim ResultFirstTalbeTop = DataTableXCube1Top + m_dtDataTableXCube1.Rows.Count * 4.5

        LL.Variables.Add("ResultFirstTable.Show", IsAdditionalSite() = False)

        LL.Variables.Add("ResultFirstTable.ShowGrid", True)
        LL.Variables.Add("ResultFirstTable.Header", TS.Translate("XCubeDamper"))
        LL.Variables.Add("ResultFirstTable.HeaderPar1", TS.Translate("Supply air"))
        LL.Variables.Add("ResultFirstTable.HeaderPar2", TS.Translate("Extract air"))
        LL.Variables.Add("ResultFirstTable.HeaderPar3", String.Empty)

        LL.Variables.Add("ResultFirstTable.HeaderWidth", ResultFirstTable_HeaderWidth)
        LL.Variables.Add("ResultFirstTable.Header1Width", ResultFirstTable_Header1Width)
        LL.Variables.Add("ResultFirstTable.Header2Width", ResultFirstTable_Header2Width)
        LL.Variables.Add("ResultFirstTable.Header3Width", ResultFirstTable_Header3Width)
        LL.Variables.Add("ResultFirstTable.Left", 17)

        ' The fixed top of 45 applies to the additional sheet, where ResultFirstTable.Show is
        ' False.
        LL.Variables.Add("ResultFirstTable.Top", If(IsAdditionalSite() = True, 45, ResultFirstTalbeTop))
        LL.Variables.Add("ResultFirstTable.Width", 92)
        LL.Variables.Add("ResultFirstTable.NameWidth", ResultFirstTable_HeaderWidth)
        LL.Variables.Add("ResultFirstTable.par1Width", ResultFirstTable_Header1Width)
        LL.Variables.Add("ResultFirstTable.par1Show", True)
        LL.Variables.Add("ResultFirstTable.par2Width", ResultFirstTable_Header2Width)
        LL.Variables.Add("ResultFirstTable.par2Show", True)
        LL.Variables.Add("ResultFirstTable.par3Width", ResultFirstTable_Header3Width)
        LL.Variables.Add("ResultFirstTable.par3Show", True)

        LL.Variables.Add("DataTableXCube5.Show", IsAdditionalSite() = False)
        LL.Variables.Add("DataTableXCube5.Left", 110)
        ' XCube5 sits in the right column at UPart1_Top + 78, just below the picture, which ends
        ' at UPart1_Top + 5.5 + 72 = UPart1_Top + 77.5.
        LL.Variables.Add("DataTableXCube5.Top", 60 + UPart1_Top + 18)

        LL.Variables.Add("DataTableXCube5.Width", DataTable3_0ValueWidth + 20)
        LL.Variables.Add("DataTableXCube5.Height", 200)
        LL.Variables.Add("DataTableXCube5.HeaderShow", False)
        LL.Variables.Add("DataTableXCube5.HeaderAlign", 0)

        LL.Variables.Add("DataTableXCube5.HeaderWidth", 15)
        LL.Variables.Add("DataTableXCube5.ValueWidth", 100)
        LL.Variables.Add("DataTableXCube5.ValueAlign", 1)

        ' XCube6 is at a fixed offset of 150 below UPart1_Top and is shown only on the main sheet.
        LL.Variables.Add("DataTableXCube6.Show", IsAdditionalSite() = False)
        LL.Variables.Add("DataTableXCube6.Left", 17)
        LL.Variables.Add("DataTableXCube6.Top", UPart1_Top + 150)
        LL.Variables.Add("DataTableXCube6.Width", 91)
        LL.Variables.Add("DataTableXCube6.Height", 55)
        LL.Variables.Add("DataTableXCube6.ShowGrid", True)
        LL.Variables.Add("DataTableXCube6.HeaderShow", True)
        LL.Variables.Add("DataTableXCube6.HeaderAlign", 0)
        LL.Variables.Add("DataTableXCube6.HeaderWidth", 40)
        LL.Variables.Add("DataTableXCube6.NameWidth", 15)
        LL.Variables.Add("DataTableXCube6.NameShow", True)
        LL.Variables.Add("DataTableXCube6.ValueWidth", 20)

        LL.Variables.Add("DataTableXCube6.ValueShow", True)
        LL.Variables.Add("DataTableXCube6.ValueAlign", 1)

        ' XCube7 is shown on both sheets, 60 below UPart1_Top.
        LL.Variables.Add("DataTableXCube7.Show", True)
        LL.Variables.Add("DataTableXCube7.Left", 17)
        LL.Variables.Add("DataTableXCube7.Top", UPart1_Top + 60)
        LL.Variables.Add("DataTableXCube7.Width", 91)
        LL.Variables.Add("DataTableXCube7.Height", 55)
        LL.Variables.Add("DataTableXCube7.ShowGrid", True)
        LL.Variables.Add("DataTableXCube7.HeaderShow", True)
        LL.Variables.Add("DataTableXCube7.HeaderAlign", 0)
        LL.Variables.Add("DataTableXCube7.HeaderWidth", 40)
        LL.Variables.Add("DataTableXCube7.NameWidth", 15)
        LL.Variables.Add("DataTableXCube7.NameShow", True)
        LL.Variables.Add("DataTableXCube7.ValueWidth", 20)

        LL.Variables.Add("DataTableXCube7.ValueShow", True)
        LL.Variables.Add("DataTableXCube7.ValueAlign", 1)

        LL.Variables.Add("DataTable4.Show", IsAdditionalSite() = False)
        LL.Variables.Add("DataTable4.Left", 110)
        Dim DataTable4Top As Double
        ' Worked: the picture height 72 plus the picture top (UPart1_Top + 7 - 1.5) plus (XCube5
        ' rows + 1) * 4.5. With UPart1_Top 72 and 9 rows, that is 72 + 77.5 + 45 = 194.5.
        If (m_dtDataTableXCube5.Rows.Count = 9) Then
            DataTable4Top = CInt(DataTable3_0NameWidth * 1.5) + (UPart1_Top + Picture_1TitelHeight - 1.5) + (m_dtDataTableXCube5.Rows.Count + 1) * 4.5 '09.07.2019
        Else
            DataTable4Top = CInt(DataTable3_0NameWidth * 1.5) + (UPart1_Top + Picture_1TitelHeight - 1.5) + (m_dtDataTableXCube5.Rows.Count + 1) * 4.5
        End If
        LL.Variables.Add("DataTable4.Top", DataTable4Top)
        LL.Variables.Add("DataTable4.Width", DataTable3_0ValueWidth + 20)
        LL.Variables.Add("DataTable4.Height", 100)
        LL.Variables.Add("DataTable4.ShowGrid", True)
        LL.Variables.Add("DataTable4.HeaderShow", Not IsAdditionalSite())
        LL.Variables.Add("DataTable4.HeaderAlign", 1)
        LL.Variables.Add("DataTable4.HeaderWidth", 84.1)
        LL.Variables.Add("DataTable4.NameWidth", 10.5)

        LL.Variables.Add("DataTable4.NameShow", True)
        LL.Variables.Add("DataTable4.ValueWidth", 6.75)

        LL.Variables.Add("DataTable4.ValueShow", True)

        ' Second set of layoutValues entries: on the main sheet it is shown at left 112, starting
        ' 7 below the DataTable4 rows. On the additional sheet it is hidden, with left 17 and a
        ' top of 70.
        LL.Variables.Add("layoutValues.Show", IsAdditionalSite = False)
        LL.Variables.Add("layoutValues.Left", If(IsAdditionalSite = False, 112, 17))
        Dim layoutValuesTop As Double = DataTable4Top + Picture_1TitelHeight + m_dtDataTable4.Rows.Count * 4.5
        LL.Variables.Add("layoutValues.Top", If(IsAdditionalSite() = False, layoutValuesTop, 70))
        LL.Variables.Add("layoutValues.Width", DataTable3_0ValueWidth + 20)

        ' SupplementText is placed but hidden.
        LL.Variables.Add("SupplementText.Show", False)
        LL.Variables.Add("SupplementText.Left", 17)
        LL.Variables.Add("SupplementText.Top", 75)
        LL.Variables.Add("SupplementText.Width", 160)
        LL.Variables.Add("SupplementText.Height", 50)

    End Sub

    ''' <summary>
    ''' LogoPath is the startup directory joined by plain concatenation with "\Data\LOGO.wmf".
    ''' Whether that file exists is not checked here.
    ''' </summary>
    Protected Overrides Sub DefinePhotos(LL As ListLabel, WizardDataAvailable As Boolean)

        Dim Full_DLL_Name = ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName + "\Data\LOGO.wmf"

        LL.Variables.Add("LogoPath", Full_DLL_Name)

    End Sub

    ''' <summary>
    ''' Fills captions, texts and bitmaps. Product and application images come from
    ''' _DataObject.GetMedia(). The Eurovent and energy label images come from IMediumRepository,
    ''' matched on PhotoKey and Serie "XCUBE". Every bitmap reaches the template through
    ''' SkiaSharpHelperVb.ConvertToBitmap, and SetSupplement runs after all other variables.
    ''' </summary>
    Protected Overrides Sub DefineVariables(LL As ListLabel, WizardDataAvailable As Boolean)

        Dim TS As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim sh As SkiaSharpHelperVb = ServiceLocator.Current.GetInstance(Of SkiaSharpHelperVb)()

        ' Each filter accepts only a valid medium of one type; FirstOrDefault later picks the
        ' first such medium in GetMedia order.
        Dim ProductMediaFilter = Function(medium As MediaItem) medium.Type = MediaType.Product AndAlso medium.IsValid
        Dim ApplicationMediaFilter = Function(medium As MediaItem) medium.Type = MediaType.Application AndAlso medium.IsValid

        ' The lookup keys are built from the current result selection. An Eurovent label "A",
        ' for example, looks for PhotoKey "Label_Eurovent__A" with Serie "XCUBE"; the energy
        ' label key is "Efficiency" followed by the label.
        Dim EuroventLabelValue = $"Label_Eurovent__{_DataObject.XCubeResultData.CurrentResultSelection.EuroventLabel}"
        Dim condEuroveneMedia = New AndCondition(
            New EqualCondition(MediumLegacy.Column.PhotoKey, EuroventLabelValue),
            New EqualCondition(MediumLegacy.Column.Serie, "XCUBE")
            )
        ' Where yields every matching record; the Eurovent image is used only when exactly one
        ' record matches.
        Dim currenMedia = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IMediumRepository)().
                   Where(condEuroveneMedia)

        Dim EnergyLabelValue = $"Efficiency{_DataObject.XCubeResultData.CurrentResultSelection.EnergyLabel}"

        Dim condEnergyMedia = New AndCondition(
            New EqualCondition(MediumLegacy.Column.PhotoKey, EnergyLabelValue),
            New EqualCondition(MediumLegacy.Column.Serie, "XCUBE")
            )
        Dim currenEnergyMedia = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IMediumRepository)().
                   Where(condEnergyMedia)

        '09.03.2021
        Dim InfoText As String = TS.Translate("Unit details") & ":" & vbCrLf & String.Format(TS.Translate("XCubeInfoText"), _DataObject.XCubeOptionsData.FilterClass.ToString())

        ' A product picture is shown only when the first valid product medium has an ImageSmall;
        ' its title is the translated Text. Without one, the picture and its bitmap drawing are
        ' switched off and the title is empty.
        Dim ProductMedium As MediaItem = _DataObject.GetMedia().FirstOrDefault(ProductMediaFilter)
        If ProductMedium IsNot Nothing AndAlso ProductMedium.ImageSmall IsNot Nothing Then
            LL.Variables.Add("Picture_0.Show", True)
            LL.Variables.Add("Picture_0.DrawBitmap", True)
            LL.Variables.Add("Picture_0Titel.Text", TS.Translate(ProductMedium.Text))
            LL.Variables.Add("Picture_0.Bitmap", sh.ConvertToBitmap(ProductMedium.ImageSmall))
        Else
            LL.Variables.Add("Picture_0.Show", False)
            LL.Variables.Add("Picture_0.DrawBitmap", False)
            LL.Variables.Add("Picture_0Titel.Text", String.Empty)
        End If
        LL.Variables.Add("Picture_0.Path", String.Empty)

        Dim ApplicationMedium As MediaItem = _DataObject.GetMedia().FirstOrDefault(ApplicationMediaFilter)
        If ApplicationMedium IsNot Nothing AndAlso ApplicationMedium.ImageSmall IsNot Nothing Then
            ' The application image title is hidden even though its text is set, and the picture
            ' itself shows only on the main sheet.
            LL.Variables.Add("Picture_1Titel.Show", False)
            LL.Variables.Add("Picture_1Titel.Text", TS.Translate(ApplicationMedium.Text))
            LL.Variables.Add("Picture_1.Show", IsAdditionalSite() = False)
            ' The image is drawn at offset (10,10) on a new 800 by 686 bitmap, so any part beyond
            ' 790 by 676 pixels is clipped.
            Using bitmap As SKBitmap = New SKBitmap(800, 686)
                Using canvas As SKCanvas = New SKCanvas(bitmap)
                    canvas.DrawImage(ApplicationMedium.ImageSmall, New SKPoint(10, 10))
                End Using
                LL.Variables.Add("Picture_1.Bitmap", sh.ConvertToBitmap(bitmap))
            End Using
        Else
            LL.Variables.Add("Picture_1.Show", False)
            LL.Variables.Add("Picture_1.DrawBitmap", False)
            ' Fallback title text is the literal "Titel1".
            LL.Variables.Add("Picture_1Titel.Text", "Titel1")
        End If
        LL.Variables.Add("Picture_1.Path", String.Empty)

        ' With zero or several matching Eurovent records, no Picture_2 content variables are
        ' added; only the box from DefineLayout remains. Otherwise the record's FileSmall name is
        ' combined with MediaSmallDirectory, loaded through ProductDataDetailReportPicture and
        ' drawn at (10,10) onto a 500 by 565 bitmap.
        If Not IsNothing(currenMedia) AndAlso currenMedia.Count = 1 Then
            Dim pathFull = Path.Combine(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService)().MediaSmallDirectory.FullName, currenMedia.ElementAtOrDefault(0).FileSmall)
            Dim File_1 = New ProductDataDetailReportPicture("Eurovent", True, Nothing, New FileInfo(pathFull))
            LL.Variables.Add("Picture_2.Show", True)
            LL.Variables.Add("Picture_2Titel.Show", False)
            LL.Variables.Add("Picture_2Titel", String.Empty)

            '09.07.2019 Bitmap auf der gewüschten Breite drucken
            LL.Variables.Add("Picture_2.DrawBitmap", True)
            Dim bitmap_Width As Integer = 500
            Dim bitmap_Height As Integer = 565
            Using bitmap As SKBitmap = New SKBitmap(bitmap_Width, bitmap_Height)
                Using canvas As SKCanvas = New SKCanvas(bitmap)
                    canvas.DrawBitmap(File_1.Bitmap, New SKPoint(10, 10))
                End Using
                LL.Variables.Add("Picture_2.Bitmap", sh.ConvertToBitmap(bitmap))
            End Using

            LL.Variables.Add("Picture_2.Path", String.Empty)
            ' Picture_2.Path is added twice with the same empty value.
            LL.Variables.Add("Picture_2.Path", String.Empty)
        End If

        ' Same one-match rule as the Eurovent image, but the energy label always gets a bitmap. A
        ' single match loads its FileSmall; otherwise "missing.png" from the same directory is
        ' used. Picture_3.Show is False on both branches, so only the bitmap content differs.
        If Not IsNothing(currenEnergyMedia) AndAlso currenEnergyMedia.Count = 1 Then

            Dim pathFull = Path.Combine(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService)().MediaSmallDirectory.FullName, currenEnergyMedia.ElementAtOrDefault(0).FileSmall)
            Dim File_1 = New ProductDataDetailReportPicture("RLT", True, Nothing, New FileInfo(pathFull))
            LL.Variables.Add("Picture_3.Show", False)

            LL.Variables.Add("Picture_3Titel.Show", False)

            LL.Variables.Add("Picture_3.DrawBitmap", True)
            Dim bitmap_Width As Integer = 500
            Dim bitmap_Height As Integer = 565
            Using bitmap As SKBitmap = New SKBitmap(bitmap_Width, bitmap_Height)
                Using canvas As SKCanvas = New SKCanvas(bitmap)
                    canvas.DrawBitmap(File_1.Bitmap, New SKPoint(10, 10))
                End Using
                LL.Variables.Add("Picture_3.Bitmap", sh.ConvertToBitmap(bitmap))
            End Using
            LL.Variables.Add("Picture_3.Path", String.Empty)
        Else
            Dim pathFull = Path.Combine(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService)().MediaSmallDirectory.FullName, "missing.png")
            Dim File_1 = New ProductDataDetailReportPicture("RLT", True, Nothing, New FileInfo(pathFull))
            LL.Variables.Add("Picture_3.Show", False)

            LL.Variables.Add("Picture_3Titel.Show", False)

            LL.Variables.Add("Picture_3.DrawBitmap", True)
            Dim bitmap_Width As Integer = 500
            Dim bitmap_Height As Integer = 565
            Using bitmap As SKBitmap = New SKBitmap(bitmap_Width, bitmap_Height)
                Using canvas As SKCanvas = New SKCanvas(bitmap)
                    canvas.DrawBitmap(File_1.Bitmap, New SKPoint(10, 10))
                End Using
                LL.Variables.Add("Picture_3.Bitmap", sh.ConvertToBitmap(bitmap))
            End Using
            LL.Variables.Add("Picture_3.Path", String.Empty)
        End If
        ' DiffuserType is the constant 1 << 24 = 16777216.
        LL.Variables.Add("DiffuserType", 1 << 24)

        LL.Variables.Add("Acoustics_Titel.Text", TS.Translate("Acoustic results for one diffuser"))

        'Titel der Hoechsten Tabelle 0 
        LL.Variables.Add("DataTable0.Header", "DataTable0.Header")

        ' The DataTable0 to DataTable3 header variables receive their own variable names as
        ' literal text, not translations.
        LL.Variables.Add("DataTable0.HeaderValue", "DataTable0HeaderValue")

        'Titel der Hoechsten Tabelle 1 
        LL.Variables.Add("DataTable1.Header", "DataTable1.Header")

        LL.Variables.Add("DataTable1.HeaderValue", "DataTable1.HeaderValue")

        'Titel der Tabelle ResultSecondTable
        LL.Variables.Add("DataTable2.Header", "DataTable2.Header")

        LL.Variables.Add("DataTable2.HeaderValue", "DataTable2.HeaderValue")

        'Titel der Anlage
        LL.Variables.Add("DataTable3.Header", "DataTable3.Header")

        LL.Variables.Add("DataTable3.HeaderValue", "DataTable3.HeaderValue")

        ' On the main sheet the first table is titled "Performance data" with supply and extract
        ' columns. On the additional sheet the title is empty and the columns read "Total" and
        ' "Supply/Extract air".
        LL.Variables.Add("DataTableFirst.Header", If(IsAdditionalSite() = False, TS.Translate("Performance data"), String.Empty))
        LL.Variables.Add("DataTableFirst.HeaderValue1", If(IsAdditionalSite() = False, TS.Translate("Supply air"), TS.Translate("Total")))
        LL.Variables.Add("DataTableFirst.HeaderValue2", If(IsAdditionalSite() = False, TS.Translate("Extract air"), TS.Translate("Supply/Extract air")))
        LL.Variables.Add("DataTableFirst.HeaderValue3", "")

        ' The XCube table captions are translated on both sheets, although these tables are hidden
        ' on the additional sheet.
        LL.Variables.Add("DataTableXCube1.Header", TS.Translate("Heater/Cooler"))
        LL.Variables.Add("DataTableXCube1.HeaderValue1", TS.Translate("Supply air"))
        LL.Variables.Add("DataTableXCube1.HeaderValue2", "")

        LL.Variables.Add("DataTableXCube2.Header", TS.Translate("Heat recovery"))
        LL.Variables.Add("DataTableXCube2.HeaderValue1", TS.Translate("Supply air"))
        LL.Variables.Add("DataTableXCube2.HeaderValue2", TS.Translate("Extract air"))
        LL.Variables.Add("DataTableXCube2.HeaderValue3", "")

        LL.Variables.Add("DataTableXCube3.Header", TS.Translate("Filters"))
        LL.Variables.Add("DataTableXCube3.HeaderValue1", TS.Translate("Supply air"))
        LL.Variables.Add("DataTableXCube3.HeaderValue2", TS.Translate("Extract air"))
        LL.Variables.Add("DataTableXCube3.HeaderValue3", "")

        LL.Variables.Add("DataTableXCube4.Header", TS.Translate("Fan"))
        LL.Variables.Add("DataTableXCube4.HeaderValue1", TS.Translate("Supply air"))
        LL.Variables.Add("DataTableXCube4.HeaderValue2", TS.Translate("Extract air"))
        ' The third XCube4 header is the untranslated literal "*1) *2)".
        LL.Variables.Add("DataTableXCube4.HeaderValue3", "*1) *2)")

        LL.Variables.Add("DataTableXCube5.Header", TS.Translate("Controller"))
        LL.Variables.Add("DataTableXCube5.HeaderValue1", "")

        LL.Variables.Add("DataTable4.Header", TS.Translate("Acoustic Data"))
        LL.Variables.Add("DataTable4.HeaderValue", "")

        ' Replaces the hidden defaults from DefineLayout with visible columns. GetResultHeaders
        ' must return at least nine entries, since headers are read at indexes 0 to 8. Widths are
        ' 55 for the first header and 15 for each of the other eight: 55 + 8*15 = 175, the
        ' ResultSecondTable width set in DefineLayout. Bold flags are asked per par column with
        ' the 1-based index 1 to 8.
        If _DataObject.HasResultTable() Then
            LL.Variables.Add("ResultSecondTable.Show", True)
            LL.Variables.Add("ResultSecondTable.NameWidth", 55)
            LL.Variables.Add("ResultSecondTable.NameShow", True)

            Dim ResultHeader_X = _DataObject.GetResultHeaders()
            For i As Integer = 1 To 9
                Dim width As Integer = If(i = 1, 55, 15)

                LL.Variables.Add(String.Format("ResultSecondTable.Header{0}", i), ResultHeader_X(i - 1))
                LL.Variables.Add(String.Format("ResultSecondTable.Header{0}Width", i), width)
                LL.Variables.Add(String.Format("ResultSecondTable.Header{0}Show", i), True)

                If i < 9 Then
                    LL.Variables.Add(String.Format("ResultSecondTable.par{0}Width", i), 15)
                    LL.Variables.Add(String.Format("ResultSecondTable.par{0}Show", i), True)

                    '16.08.2021 11357
                    LL.Variables.Add(String.Format("ResultSecondTable.par{0}Bold", i), _DataObject.IsResultColumnBold(i)) ' 65 mm
                End If
            Next
        End If
        LL.Variables.Add("Wizard.Text", "")
        ' infoText3 stays empty, so the specification text ends with a trailing line break.
        Dim infoText3 As String = String.Empty

        Dim specificationText As String = String.Empty

        ' Main sheet only: three lines (casing variant X-CUBE and two translated remarks). The
        ' additional sheet gets an empty layoutValues text, matching its hidden layoutValues
        ' object.
        If IsAdditionalSite() = False Then
            specificationText = $"{TS.Translate("Casing variant")}: X-CUBE" & vbCrLf &
                         $"{TS.Translate("XCubeRemark2")}" & vbCrLf &
                         $"{TS.Translate("XCubeRemark3")}" & vbCrLf & infoText3
        End If
        LL.Variables.Add("layoutValues.Text", specificationText)

        ' DataObject.Cancel is always added as False.
        LL.Variables.Add("DataObject.Cancel", False)
        ' ShowInfoText is True only on the additional sheet. The InfoText value added next is the
        ' translated "Unit details", a colon and a line break, followed by the translated
        ' XCubeInfoText with {0} replaced by the filter class. String.Format throws a
        ' FormatException if that translation uses a placeholder index above 0.
        LL.Variables.Add("ShowInfoText", If(IsAdditionalSite() = True, True, False))
        '09.03.2021 11329
        LL.Variables.Add("InfoText", InfoText)

        ' Runs after every variable above has been added.
        SetSupplement(LL)
    End Sub

    ''' <summary>
    ''' Starts from CreateOptionsTable and returns Nothing unchanged when that table is Nothing.
    ''' Rows are appended in order: the total amount from Quantity, then price rows, but only when
    ''' ShowPrices is set and the product has a Price.
    ''' </summary>
    Protected Overrides Function CreateOptionsTableInternal() As DataTable
        Dim translation = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim OptionsTable As DataTable = Nothing
        OptionsTable = CreateOptionsTable()

        If OptionsTable IsNot Nothing Then
            ' Quantity is written with ToString, so its format follows the current culture.
            AddOptionsTableRow(translation.Translate("Total amount"), String.Empty, DataObject.Quantity.ToString(), Nothing, OptionsTable)

            If settings.GetSettings(Of SettingsPricesData)().ShowPrices AndAlso DataObject.Price IsNot Nothing Then
                ' The price type is "net" when ApplyRebate is set and "gross" otherwise,
                ' translated inside the label, for example "Unit price (net)". The complete price
                ' row is added only for a value above zero, and its last column holds the currency
                ' plus the price info text.
                Dim priceTypeText = If(settings.GetSettings(Of SettingsPricesData)().ApplyRebate, "net", "gross")

                If DataObject.Price.PriceValueComplete > 0.0 Then
                    AddOptionsTableRow($"{translation.Translate("Unit price")} ({translation.Translate(priceTypeText)})", DataObject.Price.GetPriceDisplayString(PriceType.Complete), $"{DataObject.Price.Currency} ({DataObject.Price.GetPriceInfoText()})", Nothing, OptionsTable)
                End If

                ' For composite prices each part gets its own row, only when its value is above
                ' zero. The base product comes first. Next come either two attachment rows
                ' (HasDoubleAttachments) or one combined row, and the accessories row comes last.
                ' Zero or negative parts are left out of the table.
                If DataObject.Price.IsCompositePrice Then
                    If DataObject.Price.PriceValueBaseProduct > 0.0 Then
                        AddOptionsTableRow($"{translation.Translate("Unit price")}: {translation.Translate("Base Product")}", DataObject.Price.GetPriceDisplayString(PriceType.BaseProduct), DataObject.Price.Currency, Nothing, OptionsTable)
                    End If

                    If DataObject.Price.HasDoubleAttachments Then
                        If DataObject.Price.PriceValueAttachements1Only > 0.0 Then
                            AddOptionsTableRow($"{translation.Translate("Unit price")}: {translation.Translate("Accessory")} 1", DataObject.Price.GetPriceDisplayString(PriceType.Attachments1), DataObject.Price.Currency, Nothing, OptionsTable)
                        End If

                        If DataObject.Price.PriceValueAttachements2Only > 0.0 Then
                            AddOptionsTableRow($"{translation.Translate("Unit price")}: {translation.Translate("Accessory")} 2", DataObject.Price.GetPriceDisplayString(PriceType.Attachments2), DataObject.Price.Currency, Nothing, OptionsTable)
                        End If
                    Else
                        If DataObject.Price.PriceValueAttachementsOnly > 0.0 Then
                            AddOptionsTableRow($"{translation.Translate("Unit price")}: {translation.Translate("Accessory")}", DataObject.Price.GetPriceDisplayString(PriceType.Attachments), DataObject.Price.Currency, Nothing, OptionsTable)
                        End If
                    End If

                    If DataObject.Price.PriceValueAccessoriesOnly > 0.0 Then
                        AddOptionsTableRow($"{translation.Translate("Unit price")}: {translation.Translate("Attachment")}", DataObject.Price.GetPriceDisplayString(PriceType.Accessories), DataObject.Price.Currency, Nothing, OptionsTable)
                    End If
                End If
            End If
        End If

        Return OptionsTable
    End Function
End Class
