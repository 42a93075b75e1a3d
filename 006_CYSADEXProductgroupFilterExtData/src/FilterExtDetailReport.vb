' Builds a ListLabel detail report for one FilterExtData object by supplying the report's data
' tables, layout variables, pictures and text variables. Every table method starts from the base
' class's table, lets the data object add its rows where it has them, and then appends a blank
' row, except the octave table, which gets one only when it is empty. DefineLayout derives all
' vertical positions from the row count of the inherited octave options table. DefineVariables
' then fills in pictures, titles and result-table headers, which depend on what the data object
' actually contains.
Imports System.Drawing
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports evrilix.ListLabel23

Public Class FilterExtDetailReport
    Inherits ProductDataDetailReportBase

#Region "Private members"

    ''' <summary>
    ''' The data object set once in the constructor; every data, variable and header method reads
    ''' from it.
    ''' </summary>
    Private _DataObject As FilterExtData

#End Region

#Region "Public properties"

    Public Overrides ReadOnly Property DataObject As IProductData
        Get
            ' Exposes the concrete FilterExtData through the base class's IProductData contract.
            Return _DataObject
        End Get
    End Property

#End Region

#Region "Construction"

    Public Sub New(value As FilterExtData)
        ' Both services are resolved from ServiceLocator.Current, so the locator must be
        ' configured before any report is constructed.
        MyBase.New(ServiceLocator.Current.GetInstance(Of ISettingsService)(), ServiceLocator.Current.GetInstance(Of ITranslatingService)())

        _DataObject = value
    End Sub

#End Region

#Region "ListLabel"

    Protected Overloads Overrides Function CreateOptionsTable(Optional target As EOptionTableTarget = EOptionTableTarget.Default) As DataTable
        ' The target argument is ignored: every target gets the same options table from the data
        ' object.
        Return _DataObject.CreateOptionsTable()
    End Function

    ''' <summary>
    ''' Create the DataTable used for the Data-Region of a CADLine ListLabel layout.
    ''' </summary>
    ''' <returns>Prepared DataTable for the Data-Region of a CADLine ListLabel report layout.</returns>
    Protected Overloads Overrides Function CreateDataTable(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        ' The base call supplies the column schema, and FillDataTable then adds the data object's
        ' rows to it.
        Dim dt As DataTable = MyBase.CreateDataTable(LL, WizardDataAvailable)
        _DataObject.FillDataTable(dt)
        ' Appends a row of three empty strings after the filled rows, so the table holds at least
        ' one row even when FillDataTable adds none; this Add throws if the table has fewer than
        ' three columns.
        dt.Rows.Add(New String() {"", "", ""})

        Return dt
    End Function

    Protected Overrides Function CreateInputDataTable(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt As DataTable = MyBase.CreateInputDataTable(LL, WizardDataAvailable)

        ' NewRow gives a row with the table's schema, so only the named columns are set and the
        ' others keep their defaults; a column name the base table lacks makes the indexer throw.
        Dim dr As DataRow = dt.NewRow()
        dr("Parameter") = ""
        dr("Value") = ""
        dt.Rows.Add(dr)

        Return dt
    End Function

    Protected Overrides Function CreateDataTableFirst(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt As DataTable = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)

        ' Same single blank row as in the input table, here across one parameter column and three
        ' value columns.
        Dim dr As DataRow = dt.NewRow()
        dr("Parameter") = ""
        dr("Value1") = ""
        dr("Value2") = ""
        dr("Value3") = ""
        dt.Rows.Add(dr)

        Return dt
    End Function

    Protected Overrides Function CreateDataTableXCube2(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt As DataTable = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)

        ' Unlike the other XCube tables, this row also needs the Underline flag, set to False so
        ' the blank row is not underlined.
        Dim dr As DataRow = dt.NewRow()
        dr("Parameter") = ""
        dr("Value1") = ""
        dr("Value2") = ""
        dr("Value3") = ""
        dr("Underline") = False
        dt.Rows.Add(dr)

        Return dt
    End Function
    Protected Overrides Function CreateDataTableXCube3(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt As DataTable = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)

        ' Adds one blank row with the same four columns as the first table.
        Dim dr As DataRow = dt.NewRow()
        dr("Parameter") = ""
        dr("Value1") = ""
        dr("Value2") = ""
        dr("Value3") = ""
        dt.Rows.Add(dr)

        Return dt
    End Function
    Protected Overrides Function CreateDataTableXCube4(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt As DataTable = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)

        ' Adds the same four-column blank row again.
        Dim dr As DataRow = dt.NewRow()
        dr("Parameter") = ""
        dr("Value1") = ""
        dr("Value2") = ""
        dr("Value3") = ""
        dt.Rows.Add(dr)

        Return dt
    End Function
    Protected Overrides Function CreateDataTableXCube5(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim dt As DataTable = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)

        ' This table's blank row sets only Parameter and Value1.
        Dim dr As DataRow = dt.NewRow()
        dr("Parameter") = ""
        dr("Value1") = ""
        dt.Rows.Add(dr)

        Return dt
    End Function
    Protected Overrides Function CreateResultDataTable(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim table As DataTable = MyBase.CreateResultDataTable(ll, WizardDataAvailable)
        ' FillResultTable adds the data object's result rows before the blank terminator row.
        _DataObject.FillResultTable(table)
        ' The trailing row has ten empty strings and True in the eleventh position, so the base
        ' table must have at least eleven columns.
        table.Rows.Add(New Object() {"", "", "", "", "", "", "", "", "", "", True})
        Return table
    End Function

    ''' <summary>
    ''' Create a new DataTable cot the CADLine oktave values
    ''' </summary>
    ''' <returns>DataTable representation of the Oktave value</returns>
    Protected Overrides Function CreateAcousticsOctaveTable() As DataTable
        Dim dt As DataTable = MyBase.CreateAcousticsOctaveTable()
        ' Unlike the other tables, a blank nine-column row is added only when the base returns no
        ' octave rows, so real data never gains a trailing blank.
        If dt.Rows.Count = 0 Then
            dt.Rows.Add(New String() {"", "", "", "", "", "", "", "", ""})
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Define all viarbale report positions in a special changing report layout
    ''' </summary>
    Protected Overrides Sub DefineLayout(LL As ListLabel, WizardDataAvailable As Boolean)
        ' Only the language of the unsaved unit settings is used here, to widen the DataTable1
        ' name column for Russian.
        Dim language As String = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetUnsavedSettings(Of SettingsUnitsData)(Nothing).Language

        ' Shared sizes reused across the layout: the column width, the height of one picture, and
        ' the gap between a picture title and its picture.
        Dim colWidthes As Double = 64
        Dim OnePictureHeight As Double = 48
        Dim OnPictureOffset As Double = 7

        With LL.Variables
            Dim uEnlargeCeiling As Double = 15
            .Add("UEnlargeCeiling", uEnlargeCeiling)

            ' Position der Oktav-Tabelle
            Dim uOCTableHeight As Double = Math.Max(-17, 3.4 * m_dtOCOptionsTable.Rows.Count - 44)
            .Add("UOCTableHeight", uOCTableHeight)

            ' Studien
            Dim uPart1_Top As Double = uOCTableHeight + 85
            ' Places part 2 one picture height plus title gap plus 2 below part 1, for example
            ' 68+48+7+2 = 125.
            Dim uPart2_Top As Double = uPart1_Top + OnePictureHeight + OnPictureOffset + 2
            ' Parts 2, 3 and 4 share one top, so their elements are separated horizontally or by
            ' extra offsets rather than by distinct tops.
            Dim uPart3_Top As Double = uPart2_Top
            Dim uPart4_Top As Double = uPart3_Top
            ' The specification top is used only for the Specification element and is not
            ' published as a U variable; with part 4 at 125 it is 165.
            Dim uSpecification_Top As Double = uPart4_Top + 40
            .Add("UPart1_Top", uPart1_Top)
            .Add("UPart2_Top", uPart2_Top)
            .Add("UPart3_Top", uPart3_Top)
            .Add("UPart4_Top", uPart4_Top)

            '--------------------------------------------------------------------------------------------------------
            ' Part 1 - Input values
            ' 1a - Datatable mit den Input-Werten
            .Add("DataTable1.Show", True)
            .Add("DataTable1.Left", 17)
            .Add("DataTable1.Top", uPart1_Top)
            ' DataTable1 is 40 wider than the common column width, that is 104.
            .Add("DataTable1.Width", colWidthes + 40)
            .Add("DataTable1.Height", 80)

            .Add("DataTable1.ShowGrid", False)
            .Add("DataTable1.HeaderShow", False)
            .Add("DataTable1.HeaderAlign", 0)
            .Add("DataTable1.HeaderWidth", colWidthes)
            ' Name column width is 52 for Russian and 45 for any other language.
            .Add("DataTable1.NameWidth", 40 + If(language.Equals("Russian"), 12, 5))
            .Add("DataTable1.NameShow", True)
            .Add("DataTable1.ValueWidth", 58)
            .Add("DataTable1.ValueShow", True)

            ' 1b - Bild 1 Darstellung hinzufügen
            .Add("Picture_1Titel.Left", 97)
            .Add("Picture_1Titel.Top", uPart1_Top)
            ' The title and picture are 1.5 column widths wide, CInt(96) = 96.
            .Add("Picture_1Titel.Width", CInt(colWidthes * 1.5))
            .Add("Picture_1Titel.Height", OnPictureOffset)

            .Add("Picture_1.Left", 97)
            ' The picture starts 2 above the bottom of its title, so the two slightly overlap.
            .Add("Picture_1.Top", uPart1_Top + OnPictureOffset - 2)
            .Add("Picture_1.Width", CInt(colWidthes * 1.5))
            ' Height is 1.5 picture heights, CInt(72) = 72.
            .Add("Picture_1.Height", CInt(OnePictureHeight * 1.5))
            .Add("Picture_1.DrawBitmap", True)

            '---------------------------------------------------------------------------------------------------------
            ' Part 2 - Output values Calculation
            ' 2a - Datatable mit den Input-Werten
            .Add("DataTable0.Show", False)
            ' DataTable0 is hidden but still given full geometry, so the layout finds every
            ' variable it references.
            .Add("DataTable0.Left", 17)
            .Add("DataTable0.Top", uPart1_Top)
            .Add("DataTable0.Width", colWidthes)
            .Add("DataTable0.Height", 30)

            .Add("DataTable0.ShowGrid", False)
            .Add("DataTable0.HeaderShow", False)
            .Add("DataTable0.HeaderAlign", 0)
            .Add("DataTable0.HeaderWidth", colWidthes)
            .Add("DataTable0.NameWidth", 48)
            .Add("DataTable0.NameShow", True)
            .Add("DataTable0.ValueWidth", 30)
            .Add("DataTable0.ValueShow", True)

            ' 2b - Akustik results
            .Add("Acoustics_Titel.Show", False)
            .Add("Acoustics_Titel.Left", 112)
            .Add("Acoustics_Titel.Top", uPart1_Top)
            .Add("Acoustics_Titel.Width", colWidthes)
            .Add("Acoustics_Titel.Height", OnPictureOffset)

            .Add("ResultFirstTable.Show", False)
            .Add("ResultFirstTable.ShowGrid", False)
            .Add("ResultFirstTable.Header", "")
            .Add("ResultFirstTable.Left", 112)
            ' Sits 9 below the part 1 top, one title gap plus 2.
            .Add("ResultFirstTable.Top", uPart1_Top + OnPictureOffset + 2)
            .Add("ResultFirstTable.Width", colWidthes)
            .Add("ResultFirstTable.NameWidth", 31)
            .Add("ResultFirstTable.par1Width", 12.0)
            .Add("ResultFirstTable.par1Show", True)
            .Add("ResultFirstTable.par2Width", 12.0)
            .Add("ResultFirstTable.par2Show", False)
            .Add("ResultFirstTable.par3Width", 12.0)
            .Add("ResultFirstTable.par3Show", False)

            ' 2c - 4. Datatable mit Übersicht der wichtigesten Eingabeparameter
            .Add("DataTable4.Show", False)
            .Add("DataTable4.Left", 112)
            ' Sits 26 below the part 1 top, under the result table area.
            .Add("DataTable4.Top", uPart1_Top + OnPictureOffset + 15 + 4)
            .Add("DataTable4.Width", colWidthes)
            .Add("DataTable4.Height", 30)

            .Add("DataTable4.ShowGrid", True)
            .Add("DataTable4.HeaderShow", True)
            .Add("DataTable4.HeaderAlign", 1)
            .Add("DataTable4.HeaderWidth", colWidthes)
            .Add("DataTable4.NameWidth", 10)
            .Add("DataTable4.NameShow", True)
            .Add("DataTable4.ValueWidth", 6.75)
            .Add("DataTable4.ValueShow", True)

            '----------------------------------------------------------------------------------------------
            ' Part 3 - Diffusor Geometry

            ' 3a 
            .Add("Picture_2Titel.Show", False)
            .Add("Picture_2Titel.Left", 17)
            .Add("Picture_2Titel.Top", uPart3_Top)
            .Add("Picture_2Titel.Width", colWidthes)
            .Add("Picture_2Titel.Height", OnPictureOffset)

            .Add("Picture_2.Left", 17)
            .Add("Picture_2.Top", uPart3_Top + OnPictureOffset - 2)
            .Add("Picture_2.Width", colWidthes)
            .Add("Picture_2.Height", OnePictureHeight)
            .Add("Picture_2.DrawBitmap", False)

            ' 3b 
            .Add("Picture_3Titel.Show", False)
            .Add("Picture_3Titel.Left", 97)
            ' Picture 3 and its title are pushed 25 below the part 3 top; with part 3 at 125 the
            ' title is at 150 and the picture at 155.
            .Add("Picture_3Titel.Top", uPart3_Top + 25)
            .Add("Picture_3Titel.Width", CInt(colWidthes * 1.5))
            .Add("Picture_3Titel.Height", OnPictureOffset)

            .Add("Picture_3.Left", 97)
            .Add("Picture_3.Top", uPart3_Top + 25 + OnPictureOffset - 2)
            .Add("Picture_3.Width", CInt(colWidthes * 1.5))
            .Add("Picture_3.Height", CInt(OnePictureHeight * 1.5))
            .Add("Picture_3.DrawBitmap", True)

            '----------------------------------------------------------------------------------------------
            ' Part 4 - Diffusor Geometry

            ' 4a - Output
            .Add("DataTable3.Show", True)
            .Add("DataTable3.Left", 112)
            ' DataTable3 sits to the right of Picture_2 at the same height as the part 3 picture
            ' area.
            .Add("DataTable3.Top", uPart3_Top + OnPictureOffset + 2)
            .Add("DataTable3.Width", colWidthes)
            .Add("DataTable3.Height", 45)

            .Add("DataTable3.ShowGrid", False)
            .Add("DataTable3.HeaderShow", False)
            .Add("DataTable3.HeaderAlign", 0)
            .Add("DataTable3.HeaderWidth", colWidthes)
            .Add("DataTable3.NameWidth", 48)
            .Add("DataTable3.NameShow", True)
            .Add("DataTable3.ValueWidth", 30)
            .Add("DataTable3.ValueShow", True)

            ' 4b - Specification
            .Add("Specification.Show", _DataObject.HasSpecificationText())
            .Add("Specification.Left", 17)
            .Add("Specification.Top", uSpecification_Top)

            .Add("DataTable2.Show", False)
            .Add("DataTable2.Left", 17)
            .Add("DataTable2.Top", uPart4_Top)
            .Add("DataTable2.Width", colWidthes)
            .Add("DataTable2.Height", 30)

            .Add("DataTable2.ShowGrid", False)
            .Add("DataTable2.HeaderShow", False)
            .Add("DataTable2.HeaderAlign", 0)
            .Add("DataTable2.HeaderWidth", colWidthes)
            .Add("DataTable2.NameWidth", 48)
            .Add("DataTable2.NameShow", False)
            .Add("DataTable2.ValueWidth", 30)
            .Add("DataTable2.ValueShow", False)

            .Add("layout.Show", False)
            .Add("layout.Align", 0)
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
            .Add("ResultSecondTable.ShowGrid", True)
            .Add("ResultSecondTable.Left", 18)
            ' Placed 5 below the bottom of Picture_3; with part 3 at 125 that is 125+25+7-2+72+5 =
            ' 232.
            .Add("ResultSecondTable.Top", uPart3_Top + 25 + OnPictureOffset - 2 + CInt(OnePictureHeight * 1.5) + 5)
            .Add("ResultSecondTable.Width", 175)
            .Add("ResultSecondTable.NameShow", False)
            .Add("ResultSecondTable.NameWidth", 0)

            ' Defaults for nine headers but only eight value columns (par1 to par8), all hidden
            ' and zero-width; DefineVariables adds these same names with visible values when the
            ' data object has a result table.
            For i As Integer = 1 To 9
                .Add($"ResultSecondTable.Header{i}", "")
                .Add($"ResultSecondTable.Header{i}Width", 0)
                .Add($"ResultSecondTable.Header{i}Show", False)
                If i < 9 Then
                    .Add($"ResultSecondTable.par{i}Width", 0)
                    .Add($"ResultSecondTable.par{i}Show", False)
                    .Add($"ResultSecondTable.par{i}Bold", False)
                End If
            Next

            .Add("InfoText.Top", 0)

            ' Turns off the base report's space optimisation for this fixed layout.
            .Add("NoSpaceOptimization", True)
        End With
    End Sub

    Protected Overrides Sub DefinePhotos(LL As ListLabel, WizardDataAvailable As Boolean)
        ' The logo path is the application startup folder plus Data\LOGO.wmf, joined with a
        ' backslash.
        Dim logoPath As String = String.Format("{0}\Data\LOGO.wmf", ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName)
        LL.Variables.Add("LogoPath", logoPath)
    End Sub

    Protected Overrides Sub DefineVariables(LL As ListLabel, WizardDataAvailable As Boolean)
        Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' Converts the data object's images into bitmaps for the report's Picture variables.
        Dim skiaSharpHelper = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)()

        With LL.Variables
            ' Variable for the Medium
            Dim titleIcon As MediaItem = _DataObject.GetMedia().FirstOrDefault(Function(medium) medium.Type = MediaType.Icon AndAlso medium.IsValid)
            ' Both an icon and its small image are needed; otherwise the title picture is hidden
            ' and its title is empty.
            If titleIcon IsNot Nothing AndAlso titleIcon.ImageSmall IsNot Nothing Then
                .Add("Picture_0.Show", True)
                .Add("Picture_0.DrawBitmap", True)
                .Add("Picture_0Titel.Text", translationService.Translate(titleIcon.Text))
                .Add("Picture_0.Bitmap", skiaSharpHelper.ConvertToBitmap(titleIcon.ImageSmall))
            Else
                .Add("Picture_0.Show", False)
                .Add("Picture_0.DrawBitmap", False)
                .Add("Picture_0Titel.Text", String.Empty)
            End If

            ' Images are passed as bitmaps, so every picture's file path stays empty.
            .Add("Picture_0.Path", String.Empty)

            ' Variable for the Medium
            Dim pressureDropImage = _DataObject.GetPressureDropImage
            If pressureDropImage IsNot Nothing Then
                .Add("Picture_1Titel.Show", True)
                .Add("Picture_1Titel.Text", _DataObject.GetPressureDropImageTitle())
                .Add("Picture_1.Show", True)
                .Add("Picture_1.Bitmap", skiaSharpHelper.ConvertToBitmap(pressureDropImage))
            Else
                .Add("Picture_1.Show", False)
                .Add("Picture_1.DrawBitmap", False)
                .Add("Picture_1Titel.Text", "Titel1")
            End If
            .Add("Picture_1.Path", String.Empty)

            ' Variable for the Medium
            .Add("Picture_2.Show", False)
            .Add("Picture_2.DrawBitmap", False)
            .Add("Picture_2.Path", String.Empty)
            .Add("Picture_2Titel.Text", "Titel3")

            ' Follows the same rule as Picture_1: a missing image hides Picture_3 and sets the
            ' placeholder Titel2.
            Dim degreeOfPermeabilityImage = _DataObject.GetDegreeOfPermeabilityImage
            If degreeOfPermeabilityImage IsNot Nothing Then
                .Add("Picture_3Titel.Show", True)
                .Add("Picture_3Titel.Text", _DataObject.GetDegreeOfPermeabilityImageTitle)
                .Add("Picture_3.Show", True)
                .Add("Picture_3.Bitmap", skiaSharpHelper.ConvertToBitmap(degreeOfPermeabilityImage))
            Else
                .Add("Picture_3.Show", False)
                .Add("Picture_3.DrawBitmap", False)
                .Add("Picture_3Titel.Text", "Titel2")
            End If
            .Add("Picture_3.Path", String.Empty)

            ' DiffuserType
            .Add("DiffuserType", 16777216)

            ' Grundtitel - Acoustic
            .Add("Acoustics_Titel.Text", translationService.Translate("Acoustic results for one diffuser"))

            ' DataTable
            .Add("DataTable0.Header", "DataTable0.Header")
            .Add("DataTable0.HeaderValue", "DataTable0HeaderValue")
            .Add("DataTable1.Header", "DataTable1.Header")
            .Add("DataTable1.HeaderValue", "DataTable1.HeaderValue")
            .Add("DataTable2.Header", "DataTable2.Header")
            .Add("DataTable2.HeaderValue", "DataTable2.HeaderValue")
            .Add("DataTable3.Header", "DataTable3.Header")
            .Add("DataTable3.HeaderValue", "DataTable3.HeaderValue")
            .Add("DataTable4.Header", "DataTable4.Header")
            .Add("DataTable4.HeaderValue", "DataTable4.HeaderValue")

            ' Without a result table, the hidden zero-width defaults from DefineLayout stay in
            ' force.
            If _DataObject.HasResultTable() Then
                .Add("ResultSecondTable.Show", True)
                .Add("ResultSecondTable.NameWidth", 55)
                .Add("ResultSecondTable.NameShow", True)
                ' The array must have at least nine entries, or headers(i - 1) throws for the
                ' missing index.
                Dim headers As String() = _DataObject.GetResultHeaders()

                For i As Integer = 1 To 9
                    ' Header 1 is 55 wide, matching the name column, and headers 2 to 9 are 15
                    ' each over par1 to par8, totalling 55+8*15 = 175, the table width.
                    Dim width = 55
                    If i > 1 Then
                        width = 15
                    End If
                    .Add($"ResultSecondTable.Header{i}", headers(i - 1))
                    .Add($"ResultSecondTable.Header{i}Width", width)
                    .Add($"ResultSecondTable.Header{i}Show", True)

                    If i < 9 Then
                        .Add($"ResultSecondTable.par{i}Width", 15)
                        .Add($"ResultSecondTable.par{i}Show", True)
                        ' IsResultColumnBold is asked with the one-based column number 1 to 8.
                        .Add($"ResultSecondTable.par{i}Bold", _DataObject.IsResultColumnBold(i))
                    End If
                Next
            End If

            ' Single spaces rather than empty strings for the XCube1 header texts.
            .Add("DataTableXCube1.Header", " ")
            .Add("DataTableXCube1.HeaderValue1", " ")
            .Add("DataTableXCube1.HeaderValue2", " ")
            .Add("DataTableXCube1.HeaderValue3", " ")
        End With

        LL.Variables.Add("Wizard.Text", "")
        LL.Variables.Add("layoutValues.Text", String.Empty)

        ' Reset flags and texts that the layout reads; the info text stays hidden and empty.
        LL.Variables.Add("DataObject.Cancel", False)
        LL.Variables.Add("ShowInfoText", False)
        LL.Variables.Add("InfoText", String.Empty)
    End Sub

    Protected Overrides Function BuildProductHeader(data As Core.ProductData.Services.AbstractProductData) As Object
        ' The cast throws InvalidCastException if data is not a FilterExtData; the header itself
        ' comes from the data object.
        Return CType(data, FilterExtData).GetProductHeader()
    End Function

#End Region

End Class
