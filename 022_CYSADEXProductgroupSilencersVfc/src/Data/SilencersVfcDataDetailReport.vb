' Builds a List & Label detail report for a SilencersVfcData object on top of
' ProductDataDetailReportBase, overriding the base hooks that supply tables, layout, photos and
' variables. The options table comes from the wrapped data object, and the data, input and result
' tables from the base class get fixed placeholder rows added. DefineLayout derives four vertical
' anchors from the row count of m_dtOCOptionsTable and publishes them, together with the position,
' size and visibility of each picture, table and text block, as report variables. DefineVariables
' picks at most one matching schematic image for Picture_0 and fills the remaining texts and flags
' with fixed values.
Imports CommonServiceLocator
Imports evrilix.ListLabel23
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings

Namespace Data
    Public Class SilencersVfcDataDetailReport
        Inherits ProductDataDetailReportBase

        ''' <summary>
        ''' Set once in the constructor and read by the options table hook and by DefineVariables
        ''' for its media and order code.
        ''' </summary>
        Private _DataObject As SilencersVfcData

        ''' <summary>
        ''' Exposes the wrapped SilencersVfcData through the base class's IProductData-typed
        ''' property.
        ''' </summary>
        Public Overloads Overrides ReadOnly Property DataObject As Core.Model.Positions.IProductData
            Get
                Return Me._DataObject
            End Get
        End Property

        Public Sub New(value As SilencersVfcData)
            ' Both services are resolved from ServiceLocator.Current, so the locator must be
            ' configured before a report is constructed; otherwise resolution fails here.
            MyBase.New(ServiceLocator.Current.GetInstance(Of ISettingsService)(),
                               ServiceLocator.Current.GetInstance(Of ITranslatingService)())
            Me._DataObject = value
        End Sub

        ''' <summary>
        ''' The target argument is ignored: every caller gets the data object's table built with the
        ''' argument 1.
        ''' </summary>
        Protected Overloads Overrides Function CreateOptionsTable(Optional ByVal target As EOptionTableTarget = EOptionTableTarget.DetailReport) As DataTable
            Return Me._DataObject.CreateOptionsTable(1)
        End Function

        Protected Overrides Function CreateDataTable(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
            Dim table As DataTable = MyBase.CreateDataTable(LL, WizardDataAvailable)
            ' Appends one row of three empty strings to the base table; Rows.Add throws if that
            ' table has fewer than three columns.
            table.Rows.Add("", "", "")
            Return table
        End Function

        Protected Overrides Function CreateInputDataTable(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
            Dim table As DataTable =
                MyBase.CreateInputDataTable(LL, WizardDataAvailable)
            ' A single empty two-value row is added only when the base returned no rows, so the
            ' report always receives at least one input row.
            If table.Rows.Count = 0 Then
                table.Rows.Add("", "")
            End If
            Return table
        End Function

        Protected Overrides Function CreateResultDataTable(ByVal ll As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
            Dim table As DataTable = MyBase.CreateResultDataTable(ll, WizardDataAvailable)
            ' The appended row carries five values with True last, so the base result table needs
            ' at least five columns whose fifth accepts a Boolean.
            table.Rows.Add("Result", "", "", "", True)
            Return table
        End Function

        Protected Overrides Sub DefineLayout(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)
            Dim yPart1_Top As Double
            Dim yPart2_Top As Double
            Dim yPart4_Top As Double
            Dim yPart3_Top As Double
            ' Both flags start False and are not changed below; they only feed the choice of
            ' Specification.Top.
            Dim hasx_solutions_mit_erg2_spalten As Boolean = False
            Dim hasx_solutions_ohne_erg2_spalten As Boolean = False
            With LL.Variables
                ' Amount subtracted from picture sizes when wizard data is available; it is also
                ' published as UEnlargeCeiling.
                Dim YHW_Enlarge_Ceiling As Double = 15
                ' Grows by 3.4 per options row beyond a floor of -17, e.g. 0 rows gives Max(-17,
                ' -44) = -17, 8 rows gives 27.2 - 44 = -16.8, and 10 rows gives -10; the floor
                ' holds up to 7 rows.
                Dim yHW_OCTableHeight As Double = Math.Max(-17, m_dtOCOptionsTable.Rows.Count * 3.4 - 44)
                ' Each part top stacks on the previous one, e.g. with 10 rows: part1 = -10 + 90 =
                ' 80, part2 = 115, part3 = 140, part4 = 165; with 0 rows they are 73, 108, 133 and
                ' 158.
                yPart1_Top = yHW_OCTableHeight + 90
                yPart2_Top = yPart1_Top + 35
                yPart3_Top = yPart2_Top + 25
                yPart4_Top = yPart3_Top + 25
                ' The computed anchors are published as U* variables so the report layout can
                ' reference the same positions.
                .Add("UEnlargeCeiling", YHW_Enlarge_Ceiling)
                .Add("UOCTableHeight", yHW_OCTableHeight)
                .Add("UPart1_Top", yPart1_Top)
                .Add("UPart2_Top", yPart2_Top)
                .Add("UPart3_Top", yPart3_Top)
                .Add("UPart4_Top", yPart4_Top)

                .Add("Picture_1Titel.Show", False)
                .Add("Picture_1Titel.Left", 17)
                .Add("Picture_1Titel.Top", yPart3_Top - 5)
                .Add("Picture_1Titel.Width", 80)
                .Add("Picture_1Titel.Height", 60)
                .Add("Picture_1.Left", 17)
                .Add("Picture_1.Top", yPart3_Top)
                ' With wizard data the 80 by 60 box shrinks to 80 - 15*4/3 = 60 by 60 - 15 = 45,
                ' keeping the 4:3 ratio; without it the full 80 by 60 is used.
                .Add("Picture_1.Width", 80.0# - (If(WizardDataAvailable, YHW_Enlarge_Ceiling * 4.0# / 3.0#, 0.0#)))
                .Add("Picture_1.Height", 60.0# - (If(WizardDataAvailable, YHW_Enlarge_Ceiling, 0.0#)))
                .Add("Picture_1.DrawBitmap", False)

                .Add("Picture_2Titel.Show", False)
                .Add("Picture_2Titel.Left", 112)
                .Add("Picture_2Titel.Top", yPart3_Top - 5)
                .Add("Picture_2Titel.Width", 80)
                .Add("Picture_2Titel.Height", 60)
                .Add("Picture_2.Left", 112)
                .Add("Picture_2.Top", yPart1_Top)
                .Add("Picture_2.Width", 80)
                .Add("Picture_2.Height", 60)
                .Add("Picture_2.DrawBitmap", False)

                .Add("Picture_3Titel.Show", False)
                .Add("Picture_3Titel.Left", 112)
                .Add("Picture_3Titel.Top", yPart4_Top)
                .Add("Picture_3Titel.Width", 80)
                .Add("Picture_3Titel.Height", 60)
                .Add("Picture_3.Left", 112)
                ' With wizard data Picture_3 moves down to the part 3 anchor and shrinks the same
                ' way as Picture_1; otherwise it sits at the part 2 anchor at full size.
                .Add("Picture_3.Top", If(WizardDataAvailable, yPart3_Top, yPart2_Top))
                .Add("Picture_3.Width", 80.0# - (If(WizardDataAvailable, YHW_Enlarge_Ceiling * 4.0# / 3.0#, 0.0#)))
                .Add("Picture_3.Height", 60.0# - (If(WizardDataAvailable, YHW_Enlarge_Ceiling, 0.0#)))
                .Add("Picture_3.DrawBitmap", False)

                ' Places Picture_1 at the part 1 anchor with a fixed 80 by 60 box and bitmap
                ' drawing switched on.
                .Add("Picture_1.Left", 17)
                .Add("Picture_1.Top", yPart1_Top)
                .Add("Picture_1.Width", 80)
                .Add("Picture_1.Height", 60)
                .Add("Picture_1.DrawBitmap", True)

                .Add("Acoustics_Titel.Show", False)
                .Add("Acoustics_Titel.Left", 112)
                .Add("Acoustics_Titel.Top", yPart4_Top)
                .Add("Acoustics_Titel.Width", 80)
                .Add("Acoustics_Titel.Height", 60)
                ' DataTable0 and DataTable4 share the wide 240-unit, gridded layout with name and
                ' value columns shown; DataTable1 to DataTable3 are 80 units wide without grid or
                ' columns, and all five are hidden.
                .Add("DataTable0.Show", False)
                .Add("DataTable0.Left", 17)
                .Add("DataTable0.Top", yPart1_Top)
                .Add("DataTable0.Width", 240)
                .Add("DataTable0.Height", 60)
                .Add("DataTable0.ShowGrid", True)

                .Add("DataTable0.HeaderShow", False)
                .Add("DataTable0.HeaderAlign", 0)
                .Add("DataTable0.HeaderWidth", 240)
                .Add("DataTable0.NameWidth", 80)
                .Add("DataTable0.NameShow", True)
                .Add("DataTable0.ValueWidth", 40)
                .Add("DataTable0.ValueShow", True)

                .Add("DataTable1.Show", False)
                .Add("DataTable1.Left", 112)
                .Add("DataTable1.Top", yPart1_Top)
                .Add("DataTable1.Width", 80)
                .Add("DataTable1.Height", 40)
                .Add("DataTable1.ShowGrid", False)

                .Add("DataTable1.HeaderShow", False)
                .Add("DataTable1.HeaderAlign", 0)
                .Add("DataTable1.HeaderWidth", 80)
                .Add("DataTable1.NameWidth", 52)
                .Add("DataTable1.NameShow", False)
                .Add("DataTable1.ValueWidth", 30)
                .Add("DataTable1.ValueShow", False)

                .Add("DataTable2.Show", False)
                .Add("DataTable2.Left", 17)
                .Add("DataTable2.Top", yPart2_Top)
                .Add("DataTable2.Width", 80)
                .Add("DataTable2.Height", 40)
                .Add("DataTable2.ShowGrid", False)

                .Add("DataTable2.HeaderShow", False)
                .Add("DataTable2.HeaderAlign", 0)
                .Add("DataTable2.HeaderWidth", 80)
                .Add("DataTable2.NameWidth", 52)
                .Add("DataTable2.NameShow", False)
                .Add("DataTable2.ValueWidth", 30)
                .Add("DataTable2.ValueShow", False)

                .Add("DataTable3.Show", False)
                .Add("DataTable3.Left", 112)
                .Add("DataTable3.Top", yPart2_Top)
                .Add("DataTable3.Width", 80)
                .Add("DataTable3.Height", 40)
                .Add("DataTable3.ShowGrid", False)

                .Add("DataTable3.HeaderShow", False)
                .Add("DataTable3.HeaderAlign", 0)
                .Add("DataTable3.HeaderWidth", 80)
                .Add("DataTable3.NameWidth", 52)
                .Add("DataTable3.NameShow", False)
                .Add("DataTable3.ValueWidth", 30)
                .Add("DataTable3.ValueShow", False)

                .Add("DataTable4.Show", False)
                .Add("DataTable4.Left", 17)
                .Add("DataTable4.Top", yPart2_Top)
                .Add("DataTable4.Width", 240)
                .Add("DataTable4.Height", 60)
                .Add("DataTable4.ShowGrid", True)

                .Add("DataTable4.HeaderShow", False)
                .Add("DataTable4.HeaderAlign", 0)
                .Add("DataTable4.HeaderWidth", 240)
                .Add("DataTable4.NameWidth", 55)
                .Add("DataTable4.NameShow", True)
                .Add("DataTable4.ValueWidth", 10)
                .Add("DataTable4.ValueShow", True)

                ' The first result table is hidden with its first three parameter columns off, and
                ' it is anchored at part 4 like the second one.
                .Add("ResultFirstTable.Show", False)
                .Add("ResultFirstTable.ShowGrid", False)
                .Add("ResultFirstTable.Header", "ResultTableHeader")
                .Add("ResultFirstTable.Left", 17)
                .Add("ResultFirstTable.Top", yPart4_Top)
                .Add("ResultFirstTable.Width", 80)

                .Add("ResultFirstTable.NameWidth", 52)

                .Add("ResultFirstTable.par1Width", 12.0)
                .Add("ResultFirstTable.par1Show", False)
                .Add("ResultFirstTable.par2Width", 12.0)
                .Add("ResultFirstTable.par2Show", False)
                .Add("ResultFirstTable.par3Show", False)
                .Add("ResultSecondTable.Show", False)
                .Add("ResultSecondTable.ShowGrid", False)
                .Add("ResultSecondTable.Left", 17)
                .Add("ResultSecondTable.Top", yPart4_Top)
                .Add("ResultSecondTable.Width", 80)
                .Add("ResultSecondTable.NameShow", True)
                .Add("ResultSecondTable.NameWidth", 31)
                ' Defines all nine header slots but only eight parameter slots (par only while i <
                ' 9), each empty, zero-width and hidden, so every name the layout may query
                ' exists.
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
                ' After the blanket reset, only the first three parameter columns are widened to
                ' 12 and shown.
                .Add("ResultSecondTable.par1Width", 12.0)
                .Add("ResultSecondTable.par1Show", True)
                .Add("ResultSecondTable.par2Width", 12.0)
                .Add("ResultSecondTable.par2Show", True)
                .Add("ResultSecondTable.par3Width", 12.0)
                .Add("ResultSecondTable.par3Show", True)

                ' The layout block is right of the defaults here: it is shown, aligned with value
                ' 2, at the part 2 anchor in a 42 by 32 box, with its values text 80 units wide at
                ' the same top.
                .Add("layout.Show", True)
                .Add("layout.Align", 2)
                .Add("layout.Left", 17)
                .Add("layout.Top", yPart2_Top)
                .Add("layout.Width", 42)
                .Add("layout.Height", 32)
                .Add("layoutValues.Show", True)
                .Add("layoutValues.Left", 17)
                .Add("layoutValues.Top", yPart2_Top)
                .Add("layoutValues.Width", 80)
                .Add("Specification.Show", True)
                .Add("Specification.Left", 17)
                ' The ohne flag picks part 3, else the mit flag picks part 2, else part 1; with
                ' both flags False as set above, Specification.Top is yPart1_Top.
                Dim countrySolutionSpecific_SpecificationTop As Double = If(hasx_solutions_ohne_erg2_spalten, yPart3_Top + 0,
                    If(hasx_solutions_mit_erg2_spalten, yPart2_Top, yPart1_Top))
                .Add("Specification.Top", countrySolutionSpecific_SpecificationTop)

                .Add("InfoText.Top", 0)

            End With
        End Sub

        Protected Overrides Sub DefinePhotos(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)
            ' Joins the startup directory's full path with a fixed relative file name; the path is
            ' passed on as a string without checking that the file exists.
            Dim logoPath As String = ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName & "\Data\LOGO.wmf"
            LL.Variables.Add("LogoPath", logoPath)
        End Sub

        Protected Overrides Sub DefineVariables(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)
            ' Resolved again from the service locator rather than taken from the base class, and
            ' used only for the schematic title.
            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            ' SingleOrDefault yields Nothing when no valid schematic matches the series alias of
            ' the new order code and throws if more than one matches.
            Dim schematic As Core.Model.Media.MediaItem =
                Aggregate medium In _DataObject.GetMedia()
                    Where medium.Type = Core.Model.Media.MediaType.Schematic _
                    AndAlso medium.IsValid _
                    AndAlso medium.PhotoKey = _DataObject.NewOrdercode.SerieAlias
                    Into SingleOrDefault()

            With LL.Variables
                ' Only a matching schematic makes Picture_0 visible with a translated title and a
                ' bitmap converted from its small image; otherwise it is hidden with an empty
                ' title and no Picture_0.Bitmap variable is defined.
                If Not schematic Is Nothing Then
                    .Add("Picture_0.Show", True)
                    .Add("Picture_0.DrawBitmap", True)
                    .Add("Picture_0Titel.Text", translator.Translate(schematic.Text))
                    .Add("Picture_0.Bitmap", New Bitmap(New CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb().ConvertToBitmap(schematic.ImageSmall)))
                Else
                    .Add("Picture_0.Show", False)
                    .Add("Picture_0.DrawBitmap", False)
                    .Add("Picture_0Titel.Text", String.Empty)
                End If
                ' Picture_0.Path is always empty, since the image is supplied as a bitmap.
                .Add("Picture_0.Path", String.Empty)


                ' Pictures 1 to 3 are hidden with no path, and their title texts are fixed
                ' placeholder strings.
                .Add("Picture_1.Show", False)
                .Add("Picture_1.DrawBitmap", False)
                .Add("Picture_1.Path", String.Empty)
                .Add("Picture_1Titel.Text", "Titel1")
                .Add("Picture_2.Show", False)
                .Add("Picture_2.DrawBitmap", False)
                .Add("Picture_2.Path", String.Empty)
                .Add("Picture_2Titel.Text", "Titel2")
                .Add("Picture_3.Show", False)
                .Add("Picture_3.DrawBitmap", False)
                .Add("Picture_3.Path", String.Empty)
                .Add("Picture_3Titel.Text", "Titel3")

                .Add("DiffuserType", 8192)
                .Add("Acoustics_Titel.Text", "Acoustics_Titel")
                ' The header texts are fixed strings that repeat their own variable names.
                .Add("DataTable0.Header", "DataTable0.Header")
                .Add("DataTable1.Header", "DataTable1.Header")
                .Add("DataTable1.HeaderValue", "DataTable1.HeaderValue")
                .Add("DataTable2.Header", "DataTable2.Header")
                .Add("DataTable2.HeaderValue", "DataTable2.HeaderValue")
                .Add("DataTable3.Header", "DataTable3.Header")
                .Add("DataTable3.HeaderValue", "DataTable3.HeaderValue")
                .Add("DataTable4.Header", "DataTable4.Header")
                .Add("DataTable4.HeaderValue", "DataTable4.HeaderValue")
                .Add("ResultFirstTable.Header", "ResultFirstTable.Header")
                .Add("InfoText", "")
            End With

            ' Wizard text, layout values text and the three DataObject flags get fixed empty or
            ' False values rather than values read from the wrapped data object.
            LL.Variables.Add("Wizard.Text", "")
            LL.Variables.Add("layoutValues.Text", String.Empty)

            LL.Variables.Add("DataObject.Cancel", False)
            LL.Variables.Add("DataObject.IsCooling", False)
            LL.Variables.Add("DataObject.IsHeating", False)

        End Sub
    End Class
End Namespace
