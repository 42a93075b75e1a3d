' Supplies the report layer with data and layout for one accessory position held in an
' XCubeAccessoryData object, by overriding hooks of ProductDataDetailReportBase. The table
' builders start from the base tables and append rows from the data object's ReportDataTables,
' skipping the first row of each source table. They pad empty tables with a blank row and, when
' more than one row exists, put translated header texts on LL.Variables. DefineLayout turns the
' options-table row count into stacked vertical offsets and places every table, picture and text
' block. DefineVariables and DefinePhotos fill in pictures, the logo path and fixed texts, while
' CreateOptionsTableInternal builds the quantity and price rows for the options dialog.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Core.SkiaSharp.Helper.Vb
Namespace Accessories
    ''' <summary>
    ''' Every data-dependent decision reads the stored accessory data. The settings and translation
    ''' services are looked up again through ServiceLocator inside each method instead of being kept
    ''' in fields.
    ''' </summary>
    Public Class XCubeAccessoryDataDetailReport
        Inherits ProductDataDetailReportBase
        ''' <summary>
        ''' Assigned only by the constructor. Every property and table builder below reads through
        ''' it, so each hook sees the data object's state at the moment the hook runs.
        ''' </summary>
        Private _DataObject As XCubeAccessoryData

        ''' <summary>
        ''' Returns the same object as _DataObject under the common product-data interface, so
        ''' DataObject.X and _DataObject.X below read identical values.
        ''' </summary>
        Public Overrides ReadOnly Property DataObject As Model.Positions.IProductData
            Get
                Return _DataObject
            End Get
        End Property

        ''' <summary>
        ''' True only when ReportDataTables exists and holds at least one entry. Callers test this
        ''' before ContainsKey, so a Nothing dictionary is never indexed.
        ''' </summary>
        Public ReadOnly Property HasExtendedReportData As Boolean
            Get
                Return _DataObject.ReportDataTables IsNot Nothing AndAlso _DataObject.ReportDataTables.Count > 0
            End Get
        End Property

        ''' <summary>
        ''' Same guard for ReportDataPictures: Nothing or empty gives False, and DefineLayout and
        ''' DefineVariables check it before looking up Picture_1.
        ''' </summary>
        Public ReadOnly Property HasExtendedReportPictures As Boolean
            Get
                Return _DataObject.ReportDataPictures IsNot Nothing AndAlso _DataObject.ReportDataPictures.Count > 0
            End Get
        End Property

        ''' <summary>
        ''' Same guard for ReportDataPictureTitles. Both layout and variables check it before
        ''' reading the Picture_1Titel entry.
        ''' </summary>
        Public ReadOnly Property HasExtendedReportPictureTitles As Boolean
            Get
                Return _DataObject.ReportDataPictureTitles IsNot Nothing AndAlso _DataObject.ReportDataPictureTitles.Count > 0
            End Get
        End Property

        ''' <summary>
        ''' False for any series whose text starts with XCC: XCC-HM gives False, while a series
        ''' without that prefix gives True. DefineVariables passes the result to the report as
        ''' ShowInfoText.
        ''' </summary>
        Private ReadOnly Property showInfoText As Boolean
            Get
                Return Not _DataObject.OrderCode.Serie.ToString().StartsWith("XCC")
            End Get
        End Property

        Public ReadOnly Property showAdditionalReportMedia As Boolean
            Get
                Return _DataObject.ShowAdditionalReportMedia
            End Get
        End Property

        ''' <summary>
        ''' Serves as Picture_1's top in DefineVariables. In DefineLayout a value above zero is only
        ''' a switch: it pushes DataTableXCube5 down by 85, and the info and specification blocks by
        ''' 20 in two of their cases.
        ''' </summary>
        Public ReadOnly Property AdditionalReportMediaTop As Double
            Get
                Return _DataObject.AdditionalReportMediaTop
            End Get
        End Property

        ''' <summary>
        ''' Chooses between the compact Picture_2/Picture_3 placement and the full one in
        ''' DefineLayout, and is passed to the report as IsXCube.
        ''' </summary>
        Public ReadOnly Property IsProductSubItem As Boolean
            Get
                Return _DataObject.IsProductSubItem
            End Get
        End Property

        Private ReadOnly Property HasTextRuleSpecification As Boolean
            Get
                Try
                    ' Resolves the specification-text service registered under the data object's
                    ' plug-in name. Only a service that also implements
                    ' ISpecificationTextServiceTextRule counts as a text-rule specification.
                    Dim service = ServiceLocator.Current.GetInstance(Of ISpecificationTextService)(DataObject.PlugInName)

                    If TypeOf service Is ISpecificationTextServiceTextRule Then
                        Return True
                    End If
                Catch ex As Exception
                End Try

                ' Reached when the service is of another type, or when the lookup throws, because
                ' the catch block discards the exception.
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Inverse of HasTextRuleSpecification. A plug-in without a text-rule service, including
        ''' one whose lookup threw, reports that it supplies its own text through
        ''' GetSpecificationText.
        ''' </summary>
        Public Overrides Function HasSpezificSpecificationText() As Boolean
            Return Not HasTextRuleSpecification
        End Function

        ''' <summary>
        ''' Override to provide specific specification text.
        ''' </summary>
        Public Overrides Function GetSpecificationText() As String
            ' The text comes entirely from the data object; this class neither edits nor
            ' translates it.
            Return _DataObject.GetSpecificationText()
        End Function

        ''' <summary>
        ''' _DataObject is assigned only after MyBase.New returns, so DataObject is still Nothing
        ''' while the base constructor runs.
        ''' </summary>
        Public Sub New(ByVal value As XCubeAccessoryData)
            MyBase.New(ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)(),
                       ServiceLocator.Current.GetInstance(Of ITranslatingService)())

            _DataObject = value
        End Sub

        ''' <summary>
        ''' The data object builds the options table for the requested target. Both the Report
        ''' default and the OptionDialog call in CreateOptionsTableInternal end up here.
        ''' </summary>
        Protected Overrides Function CreateOptionsTable(Optional target As EOptionTableTarget = EOptionTableTarget.Report) As DataTable
            Return _DataObject.CreateOptionsTable(target)
        End Function

        ''' <summary>
        ''' Builds the options-dialog table from the data object's rows plus a total-amount row.
        ''' Price rows are added only when prices are switched on and a price is present, one row
        ''' per price part above zero. If the data object returns Nothing, the method returns
        ''' Nothing and adds no rows.
        ''' </summary>
        Protected Overrides Function CreateOptionsTableInternal() As DataTable
            Dim lang = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim _
                settingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
            Dim result As DataTable = Nothing

            result = CreateOptionsTable(EOptionTableTarget.OptionDialog)

            If result IsNot Nothing Then
                ' Quantity is added whatever the price setting is.
                AddOptionsTableRow(lang.Translate("Total amount"), String.Empty, DataObject.Quantity.ToString(), -1,
                                   result)

                ' Settings are read fresh on each call, so a change of ShowPrices applies the next
                ' time the table is built.
                If settingsService.GetSettings(Of Settings.Data.SettingsPricesData)().ShowPrices Then
                    If DataObject.Price IsNot Nothing Then
                        ' The XCC-Comm-Costs series is always labelled net. Other series are net
                        ' when ApplyRebate is set and gross otherwise, so with ApplyRebate off and
                        ' series XCC-HM the label is the translation of Unit price (gross).
                        Dim sNetGross As String = If(DataObject.Code.Serie = "XCC-Comm-Costs", "net",
                                                     If(settingsService.GetSettings(Of Settings.Data.SettingsPricesData) _
                                .ApplyRebate, "net", "gross"))

                        ' Only a positive complete price gets this row; a value of zero or less
                        ' shows no unit-price line. The composite part rows below are still
                        ' checked one by one either way.
                        If DataObject.Price.PriceValueComplete > 0 Then
                            ' The third column joins the currency with the price info text.
                            ' GetPriceInfoText receives True as its second argument only for the
                            ' XCC-Comm-Costs series, matching the net label chosen above.
                            AddOptionsTableRow(
                                String.Format("{0} ({1})", lang.Translate("Unit price"), lang.Translate(sNetGross)),
                                DataObject.Price.GetPriceDisplayString(PriceType.StandardPrice),
                                String.Format(
                                    "{0} ({1})", DataObject.Price.Currency,
                                    DataObject.Price.GetPriceInfoText(False, DataObject.Code.Serie = "XCC-Comm-Costs")),
                                -1, result)
                        End If

                        ' Composite prices add breakdown rows, each only when its part is above
                        ' zero. The order is base product, then either two separate accessory
                        ' parts or one combined part, then the attachment part.
                        If DataObject.Price.IsCompositePrice Then
                            If DataObject.Price.PriceValueBaseProduct > 0 Then
                                AddOptionsTableRow(
                                    String.Format("{0}: {1}", lang.Translate("Unit price"), lang.Translate("Base Product")),
                                    DataObject.Price.GetPriceDisplayString(PriceType.BaseProduct), DataObject.Price.Currency, -1,
                                    result)
                            End If

                            ' With double attachments the two parts get rows numbered 1 and 2 and
                            ' the combined part is not shown. Without double attachments only the
                            ' combined part can appear.
                            If DataObject.Price.HasDoubleAttachments Then
                                If DataObject.Price.PriceValueAttachements1Only > 0 Then
                                    AddOptionsTableRow(
                                        String.Format(
                                            "{0}: {1}", lang.Translate("Unit price"), lang.Translate("Accessory") & " 1"),
                                        DataObject.Price.GetPriceDisplayString(PriceType.Accessories1),
                                        DataObject.Price.Currency, -1, result)
                                End If

                                If DataObject.Price.PriceValueAttachements2Only > 0 Then
                                    AddOptionsTableRow(
                                        String.Format(
                                            "{0}: {1}", lang.Translate("Unit price"), lang.Translate("Accessory") & " 2"),
                                        DataObject.Price.GetPriceDisplayString(PriceType.Accessories2),
                                        DataObject.Price.Currency, -1, result)
                                End If
                            ElseIf DataObject.Price.PriceValueAttachementsOnly > 0 Then
                                AddOptionsTableRow(
                                    String.Format("{0}: {1}", lang.Translate("Unit price"), lang.Translate("Accessory")),
                                    DataObject.Price.GetPriceDisplayString(PriceType.AttachedAccessoires),
                                    DataObject.Price.Currency, -1, result)
                            End If

                            ' Tested independently of the attachment branch above, so this row can
                            ' appear together with either variant.
                            If DataObject.Price.PriceValueAccessoriesOnly > 0 Then
                                AddOptionsTableRow(
                                    String.Format(
                                        "{0}: {1}", lang.Translate("Unit price"), lang.Translate("Attachment")),
                                    DataObject.Price.GetPriceDisplayString(PriceType.Accessories),
                                    DataObject.Price.Currency, -1, result)
                            End If
                        End If
                    End If
                End If
            End If

            Return result
        End Function

        ''' <summary>
        ''' Appends one row of three blanks to whatever the base builds, even a table that already
        ''' has rows. The values fill the first three columns in order, so Rows.Add throws if the
        ''' base table has fewer than three columns.
        ''' </summary>
        Protected Overrides Function CreateDataTable(ByVal LL As evrilix.ListLabel23.ListLabel,
                                                     ByVal WizardDataAvailable As Boolean) As DataTable
            Dim result As DataTable = MyBase.CreateDataTable(LL, WizardDataAvailable)

            result.Rows.Add(" ", " ", " ")

            Return result
        End Function

        Protected Overrides Function CreateInputDataTable(ByVal LL As evrilix.ListLabel23.ListLabel,
                                                          ByVal WizardDataAvailable As Boolean) As DataTable
            Dim result As DataTable = MyBase.CreateInputDataTable(LL, WizardDataAvailable)

            ' Pads only an empty table, so the report always receives at least one row. The two
            ' blanks fill the first two columns.
            If result.Rows.Count = 0 Then
                result.Rows.Add(" ", " ")
            End If

            Return result
        End Function

        Protected Overrides Function CreateResultDataTable(ByVal ll As evrilix.ListLabel23.ListLabel,
                                                           ByVal WizardDataAvailable As Boolean) As DataTable
            Dim result As DataTable = MyBase.CreateResultDataTable(ll, WizardDataAvailable)

            ' Always appends this row, even when the base already returned rows: the label Result,
            ' three blanks and True as the fifth column value.
            result.Rows.Add("Result", " ", " ", " ", True)

            Return result
        End Function

        Protected Overrides Function CreateDataTableXCube1(ByVal LL As evrilix.ListLabel23.ListLabel,
                                                           ByVal WizardDataAvailable As Boolean) As DataTable
            Dim result As DataTable = MyBase.CreateDataTableXCube1(LL, WizardDataAvailable)

            ' The header of this block is blanked and hidden whatever the base supplied, and
            ' DefineLayout also sets DataTableXCube1.Show to False.
            With LL.Variables
                .Add("DataTableXCube1.Header", " ")
                .Add("DataTableXCube1.HeaderValue1", " ")
                .Add("DataTableXCube1.HeaderValue2", " ")
                .Add("DataTableXCube1.HeaderValue3", " ")
                .Add("DataTableXCube1.HeaderShow", False)
            End With

            ' Adds a blank row, with Underline set to False, only when the table is empty.
            If result.Rows.Count = 0 Then
                Dim row As DataRow = result.NewRow()
                row("Parameter") = " "
                row("Value1") = " "
                row("Value2") = " "
                row("Value3") = " "
                row("Underline") = False
                result.Rows.Add(row)
            End If

            Return result
        End Function

        Protected Overrides Function CreateDataTableFirst(ByVal LL As evrilix.ListLabel23.ListLabel,
                                                          ByVal WizardDataAvailable As Boolean) As DataTable
            ' The base rows come first. Rows from ReportDataTables are appended after them, and a
            ' Filter entry can still replace the whole table further down.
            Dim result As DataTable = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)

            Dim lang = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            ' Extended Report Data ----------------------------------------------------------------
            If HasExtendedReportData AndAlso _DataObject.ReportDataTables.ContainsKey("DataTableFirst") Then
                Dim dt As DataTable = _DataObject.ReportDataTables("DataTableFirst")
                ' Starts at -1 so the first iteration sees 0 and skips the source's first row. A
                ' source of 4 rows adds 3 rows to result.
                Dim index As Integer = -1
                For Each r As DataRow In dt.Rows
                    index += 1
                    If index <> 0 Then
                        result.ImportRow(r)
                    End If
                Next
            End If

            ' An empty result still gets one blank row, so this block never reaches the report
            ' with zero rows.
            If result.Rows.Count = 0 Then
                Dim row As DataRow = result.NewRow()
                row("Parameter") = " "
                row("Value1") = " "
                row("Value2") = " "
                row("Value3") = " "
                result.Rows.Add(row)
            End If

            ' Headers are set only when there is more than one row, so a single imported row or
            ' the blank placeholder leaves them unset. With an empty base table, a source of 3
            ' rows gives 2 imported rows and sets the Heater heading.
            If result.Rows.Count > 1 Then
                With LL.Variables
                    .Add("DataTableFirst.Header", lang.Translate("Heater"))
                    .Add("DataTableFirst.HeaderValue1", lang.Translate("Supply air"))
                    .Add("DataTableFirst.HeaderValue2", "")
                    .Add("DataTableFirst.HeaderValue3", "")
                End With
            End If

            ' The Filter table replaces the whole result, including any rows and placeholder built
            ' above. The header variables set above still stay on LL. This check goes through
            ' HasExtendedReportData, so a missing ReportDataTables skips it.
            If HasExtendedReportData AndAlso _DataObject.ReportDataTables.ContainsKey("Filter") Then
                Dim dataTable As DataTable = _DataObject.ReportDataTables("Filter")

                ' Renames and widens the stored table itself, not a copy, so the ReportDataTables
                ' entry keeps the new name and columns afterwards. The Contains checks stop
                ' repeated builds from adding Value2 and Value3 twice.
                dataTable.TableName = "DataTableFirst"
                If Not dataTable.Columns.Contains("Value2") Then
                    dataTable.Columns.Add("Value2")
                End If
                If Not dataTable.Columns.Contains("Value3") Then
                    dataTable.Columns.Add("Value3")
                End If
                Return dataTable ' Overwrite and skip method.
            End If


            Return result
        End Function

        Protected Overrides Function CreateDataTableXCube2(ByVal LL As evrilix.ListLabel23.ListLabel,
                                                           ByVal WizardDataAvailable As Boolean) As DataTable
            ' Same steps as CreateDataTableFirst, applied to the DataTableXCube2 entry with the
            ' Cooler heading. The placeholder row also sets Underline, and no Filter replacement
            ' follows.
            Dim result As DataTable = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)

            Dim lang = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            ' Extended Report Data ----------------------------------------------------------------
            If HasExtendedReportData AndAlso _DataObject.ReportDataTables.ContainsKey("DataTableXCube2") Then
                Dim dt As DataTable = _DataObject.ReportDataTables("DataTableXCube2")
                Dim index As Integer = -1
                For Each r As DataRow In dt.Rows
                    index += 1
                    If index <> 0 Then
                        result.ImportRow(r)
                    End If
                Next
            End If

            If result.Rows.Count = 0 Then
                Dim row As DataRow = result.NewRow()
                row("Parameter") = " "
                row("Value1") = " "
                row("Value2") = " "
                row("Value3") = " "
                row("Underline") = False
                result.Rows.Add(row)
            End If

            If result.Rows.Count > 1 Then
                With LL.Variables
                    .Add("DataTableXCube2.Header", lang.Translate("Cooler"))
                    .Add("DataTableXCube2.HeaderValue1", lang.Translate("Supply air"))
                    .Add("DataTableXCube2.HeaderValue2", "")
                    .Add("DataTableXCube2.HeaderValue3", "")
                End With
            End If

            Return result
        End Function

        Protected Overrides Function CreateDataTableXCube3(ByVal LL As evrilix.ListLabel23.ListLabel,
                                                           ByVal WizardDataAvailable As Boolean) As DataTable
            ' Same steps again for the DataTableXCube3 entry with the Electric heater heading. Its
            ' placeholder sets no Underline column.
            Dim result As DataTable = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)

            Dim lang = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            ' Extended Report Data ----------------------------------------------------------------
            If HasExtendedReportData AndAlso _DataObject.ReportDataTables.ContainsKey("DataTableXCube3") Then
                Dim dt As DataTable = _DataObject.ReportDataTables("DataTableXCube3")
                Dim index As Integer = -1
                For Each r As DataRow In dt.Rows
                    index += 1
                    If index <> 0 Then
                        result.ImportRow(r)
                    End If
                Next
            End If

            If result.Rows.Count = 0 Then
                Dim row As DataRow = result.NewRow()
                row("Parameter") = " "
                row("Value1") = " "
                row("Value2") = " "
                row("Value3") = " "
                result.Rows.Add(row)
            End If

            If result.Rows.Count > 1 Then
                With LL.Variables
                    .Add("DataTableXCube3.Header", lang.Translate("Electric heater"))
                    .Add("DataTableXCube3.HeaderValue1", lang.Translate("Supply air"))
                    .Add("DataTableXCube3.HeaderValue2", "")
                    .Add("DataTableXCube3.HeaderValue3", "")
                End With
            End If

            Return result
        End Function

        Protected Overrides Function CreateDataTableXCube4(ByVal LL As evrilix.ListLabel23.ListLabel,
                                                           ByVal WizardDataAvailable As Boolean) As DataTable
            ' Unlike the other builders, this one always appends a blank row, even to a table that
            ' already has rows.
            Dim result As DataTable = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)

            Dim row As DataRow = result.NewRow()
            row("Parameter") = " "
            row("Value1") = " "
            row("Value2") = " "
            row("Value3") = " "
            result.Rows.Add(row)

            Return result
        End Function

        Protected Overrides Function CreateDataTableXCube5(ByVal LL As evrilix.ListLabel23.ListLabel,
                                                           ByVal WizardDataAvailable As Boolean) As DataTable
            ' Follows the shared pattern for the DataTableXCube5 entry. Its placeholder fills only
            ' Parameter and Value1 and leaves the other columns at their defaults.
            Dim result As DataTable = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)

            Dim lang = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            ' Extended Report Data ----------------------------------------------------------------
            If HasExtendedReportData AndAlso _DataObject.ReportDataTables.ContainsKey("DataTableXCube5") Then
                Dim dt As DataTable = _DataObject.ReportDataTables("DataTableXCube5")
                Dim index As Integer = -1
                For Each r As DataRow In dt.Rows
                    index += 1
                    If index <> 0 Then
                        result.ImportRow(r)
                    End If
                Next
            End If

            If result.Rows.Count = 0 Then
                Dim row As DataRow = result.NewRow()
                row("Parameter") = " "
                row("Value1") = " "
                result.Rows.Add(row)
            End If

            If result.Rows.Count > 1 Then
                With LL.Variables
                    Dim type As String = String.Empty
                    ' XCC-HM and XCC-HD give the heading MSR (CB-1), and XCC-HCM gives MSR (CB-2).
                    ' Any other series leaves type empty, so the text translated is MSR followed
                    ' by a space.
                    Select Case _DataObject.OrderCode.Serie
                        Case "XCC-HM", "XCC-HD"
                            type = "(CB-1)"
                        Case "XCC-HCM"
                            type = "(CB-2)"
                    End Select
                    .Add("DataTableXCube5.Header", lang.Translate("MSR " & type))
                    .Add("DataTableXCube5.HeaderValue1", " ")
                    .Add("DataTableXCube5.HeaderValue2", " ")
                    .Add("DataTableXCube5.HeaderValue3", " ")
                End With
            End If


            Return result
        End Function

        Protected Overrides Function CreateDatatable4(ByVal LL As evrilix.ListLabel23.ListLabel,
                                                      ByVal WizardDataAvailable As Boolean) As DataTable
            ' Pads an empty table with one blank row that covers Parameter, the eight value
            ' columns and LWA.
            Dim result As DataTable = MyBase.CreateDatatable4(LL, WizardDataAvailable)

            If result.Rows.Count = 0 Then
                Dim row As DataRow = result.NewRow()
                row("Parameter") = " "
                row("Value1") = " "
                row("Value2") = " "
                row("Value3") = " "
                row("Value4") = " "
                row("Value5") = " "
                row("Value6") = " "
                row("Value7") = " "
                row("Value8") = " "
                row("LWA") = " "
                result.Rows.Add(row)
            End If

            Return result
        End Function

        Protected Overrides Function CreateAeroDynamicsTable() As DataTable
            Return MyBase.CreateAeroDynamicsTable()
        End Function

        ''' <summary>
        ''' Writes positions, sizes and show flags for every block onto LL.Variables. All vertical
        ''' offsets hang off UPart1_Top, which moves with the options table, while horizontal
        ''' positions sit mostly at 17 or 112.
        ''' </summary>
        Protected Overrides Sub DefineLayout(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean)
            Dim lang = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

#Region "Verticals"
            ' ListLabel Layout ----------------------------------------------------------------------
            ' Vertical Positions (Vert...):
            Dim UpperLineTextBox As Boolean
            ' UpperLineTextBox and NoAdjAero both stay False in this method, so the If expressions
            ' that read them below always take their last branch.
            Dim NoAdjAero As Boolean = False

            With LL.Variables
                Dim UEnlargeCeiling As Double = 15
                ' The options table counts only once it outgrows the floor of -17: 3.4 × rows − 44
                ' exceeds -17 from 8 rows on. With 0 rows the height is -17; with 20 rows it is 68
                ' − 44 = 24.
                Dim UOCTableHeight As Double = CDbl({-17D, 3.4D * m_dtOCOptionsTable.Rows.Count - 44D}.Max())
                ' The sections stack at fixed gaps of 35, 25 and 25. With 0 option rows, Part1 to
                ' Part4 tops are 73, 108, 133 and 158; with 20 rows they are 114, 149, 174 and
                ' 199.
                Dim UPart1_Top As Double = UOCTableHeight + 90
                Dim UPart2_Top As Double = UPart1_Top + 35
                Dim UPart3_Top As Double = UPart2_Top + 25
                Dim UPart4_Top As Double = UPart3_Top + 25

                .Add("UEnlargeCeiling", UEnlargeCeiling)
                .Add("UOCTableHeight", UOCTableHeight)

                .Add("UPart1_Top", UPart1_Top)
                .Add("UPart2_Top", UPart2_Top)
                .Add("UPart3_Top", UPart3_Top)
                .Add("UPart4_Top", UPart4_Top)

                ' The title is shown only when both the title entry and the data object's
                ' additional-media flag allow it. Otherwise it is hidden, and the same geometry is
                ' written in both cases.
                If HasExtendedReportPictureTitles AndAlso DataObject.ReportDataPictureTitles.ContainsKey("Picture_1Titel") Then
                    Dim title = DataObject.ReportDataPictureTitles("Picture_1Titel")
                    .Add("Picture_1Titel.Show", showAdditionalReportMedia AndAlso title.Show)
                    .Add("Picture_1Titel.Left", 112)
                    .Add("Picture_1Titel.Top", UPart1_Top)
                    .Add("Picture_1Titel.Width", 80)
                Else
                    .Add("Picture_1Titel.Show", False)
                    .Add("Picture_1Titel.Left", 112)
                    .Add("Picture_1Titel.Top", UPart1_Top)
                    .Add("Picture_1Titel.Width", 80)
                End If

                ' Sub items get small 20 × 20 pictures at fixed tops of 46 and 26.5. Other
                ' positions get 80 × 60 areas tied to the section tops.
                If IsProductSubItem Then
                    .Add("Picture_2Titel.Show", False)
                    .Add("Picture_2.Left", 175.2)
                    .Add("Picture_2.Top", 46)
                    .Add("Picture_2.Width", 20)
                    .Add("Picture_2.Height", 20)

                    .Add("Picture_3.Left", 175.2)
                    .Add("Picture_3.Top", 26.5)
                    .Add("Picture_3.Width", 20)
                    .Add("Picture_3.Height", 20)
                Else
                    .Add("Picture_2Titel.Show", False)
                    .Add("Picture_2Titel.Left", 112)
                    .Add("Picture_2Titel.Top", UPart3_Top - 5)
                    .Add("Picture_2Titel.Width", 80)
                    .Add("Picture_2Titel.Height", 60)

                    .Add("Picture_2.Left", 112)
                    .Add("Picture_2.Top", UPart1_Top)
                    .Add("Picture_2.Width", 80)
                    .Add("Picture_2.Height", 60)
                    .Add("Picture_2.DrawBitmap", False)

                    .Add("Picture_3Titel.Show", False)
                    .Add("Picture_3Titel.Left", 112)
                    .Add("Picture_3Titel.Top", UPart4_Top)
                    .Add("Picture_3Titel.Width", 80)
                    .Add("Picture_3Titel.Height", 60)

                    .Add("Picture_3.Left", 112)
                    ' With wizard data, Picture_3 moves down to Part3 and shrinks by 15 × 4 / 3 =
                    ' 20 in width and by 15 in height, giving 60 × 45 instead of 80 × 60.
                    .Add("Picture_3.Top", If(WizardDataAvailable, UPart3_Top, UPart2_Top))
                    .Add("Picture_3.Width", 80 - If(WizardDataAvailable, UEnlargeCeiling * 4 / 3, 0))
                    .Add("Picture_3.Height", 60 - If(WizardDataAvailable, UEnlargeCeiling, 0))
                    .Add("Picture_3.DrawBitmap", False)
                End If

                .Add("Acoustics_Titel.Show", False)
                .Add("Acoustics_Titel.Left", 112)
                .Add("Acoustics_Titel.Top", UPart4_Top)
                .Add("Acoustics_Titel.Width", 80)
                .Add("Acoustics_Titel.Height", 60)

                'DATA-Table(s) ---------------------------------------------------------------------
                If HasExtendedReportData AndAlso _DataObject.ReportDataTables.ContainsKey("Filter") AndAlso
                   _DataObject.ReportDataTables("Filter").Rows.Count > 1 Then
                    ' This wide Filter layout applies only when the stored Filter table has more
                    ' than one row: width 110, no grid, name width 54 − 17 = 37, value width 176 −
                    ' 91 = 85, and a row height of 10.
                    .Add("DataTableFirst.Show", True)
                    .Add("DataTableFirst.Left", 17)
                    .Add("DataTableFirst.Top", UPart1_Top)
                    .Add("DataTableFirst.Width", 110)
                    .Add("DataTableFirst.Height", 60)
                    .Add("DataTableFirst.ShowGrid", False)
                    .Add("DataTableFirst.HeaderShow", False)
                    .Add("DataTableFirst.HeaderAlign", 0)
                    .Add("DataTableFirst.HeaderWidth", 25)
                    .Add("DataTableFirst.NameWidth", 54 - 17)
                    .Add("DataTableFirst.NameShow", False)
                    .Add("DataTableFirst.ValueWidth", 176 - 91)
                    .Add("DataTableFirst.ValueShow", False)
                    .Add("DataTableFirst.ValueAlign", 0)
                    .Add("DataTableFirst.URowHeight", 10)
                Else
                    ' Otherwise the gridded layout is used, shown only when a DataTableFirst entry
                    ' exists. A Filter table of one row or none still replaces the data in
                    ' CreateDataTableFirst but is drawn with this layout.
                    .Add("DataTableFirst.Show", HasExtendedReportData AndAlso
                                                _DataObject.ReportDataTables.ContainsKey("DataTableFirst"))
                    .Add("DataTableFirst.Left", 17)
                    .Add("DataTableFirst.Top", UPart1_Top)
                    .Add("DataTableFirst.Width", 80)
                    .Add("DataTableFirst.Height", 85)
                    .Add("DataTableFirst.ShowGrid", True)
                    .Add("DataTableFirst.HeaderShow", False)
                    .Add("DataTableFirst.HeaderAlign", 0)
                    .Add("DataTableFirst.HeaderWidth", 46)
                    .Add("DataTableFirst.NameWidth", 17)
                    .Add("DataTableFirst.NameShow", False)
                    .Add("DataTableFirst.ValueWidth", 21)
                    .Add("DataTableFirst.ValueShow", False)
                    .Add("DataTableFirst.ValueAlign", 1)
                End If

                ' Hidden in every case, matching the blanked header from CreateDataTableXCube1.
                .Add("DataTableXCube1.Show", False)
                .Add("DataTableXCube1.Left", 17)
                .Add("DataTableXCube1.Top", UPart1_Top + 23)
                .Add("DataTableXCube1.Width", 91)
                .Add("DataTableXCube1.Height", 155)
                .Add("DataTableXCube1.ShowGrid", False)
                .Add("DataTableXCube1.HeaderShow", False)
                .Add("DataTableXCube1.HeaderAlign", 0)
                .Add("DataTableXCube1.HeaderWidth", 40)
                .Add("DataTableXCube1.NameWidth", 32 - 17)
                .Add("DataTableXCube1.NameShow", False)
                .Add("DataTableXCube1.ValueWidth", 52 - 32)
                .Add("DataTableXCube1.ValueShow", False)
                .Add("DataTableXCube1.ValueAlign", 1)

                ' Sits 85 below Part1, under DataTableFirst, and is shown only when the data
                ' object supplies a DataTableXCube2 entry.
                .Add("DataTableXCube2.Show", HasExtendedReportData AndAlso
                                             _DataObject.ReportDataTables.ContainsKey("DataTableXCube2"))
                .Add("DataTableXCube2.Left", 17)
                .Add("DataTableXCube2.Top", UPart1_Top + 85)
                .Add("DataTableXCube2.Width", 80)
                .Add("DataTableXCube2.Height", 120)
                .Add("DataTableXCube2.ShowGrid", False)
                .Add("DataTableXCube2.HeaderShow", False)
                .Add("DataTableXCube2.HeaderAlign", 0)
                .Add("DataTableXCube2.HeaderWidth", 46)
                .Add("DataTableXCube2.NameWidth", 17)
                .Add("DataTableXCube2.NameShow", False)
                .Add("DataTableXCube2.ValueWidth", 21)
                .Add("DataTableXCube2.ValueShow", False)
                .Add("DataTableXCube2.ValueAlign", 1)

                .Add("DataTableXCube3.Show", HasExtendedReportData AndAlso
                                             _DataObject.ReportDataTables.ContainsKey("DataTableXCube3"))
                .Add("DataTableXCube3.Left", 17)
                ' Shares Part1's top and left edge with DataTableFirst.
                .Add("DataTableXCube3.Top", UPart1_Top)
                .Add("DataTableXCube3.Width", 80)
                .Add("DataTableXCube3.Height", 120)
                .Add("DataTableXCube3.ShowGrid", False)
                .Add("DataTableXCube3.HeaderShow", False)
                .Add("DataTableXCube3.HeaderAlign", 0)
                .Add("DataTableXCube3.HeaderWidth", 48)
                .Add("DataTableXCube3.NameWidth", 17)
                .Add("DataTableXCube3.NameShow", False)
                .Add("DataTableXCube3.ValueWidth", 19)
                .Add("DataTableXCube3.ValueShow", False)
                .Add("DataTableXCube3.ValueAlign", 1)

                .Add("DataTableXCube5.Show", HasExtendedReportData AndAlso
                                             _DataObject.ReportDataTables.ContainsKey("DataTableXCube5"))
                .Add("DataTableXCube5.Left", 112)
                ' Drops by 85 when AdditionalReportMediaTop is positive, which leaves room for
                ' Picture_1 placed at that top in the right column.
                .Add("DataTableXCube5.Top",
                     UPart1_Top + If(AdditionalReportMediaTop > 0, 85, 0))
                .Add("DataTableXCube5.Width", 80)
                .Add("DataTableXCube5.Height", 100)
                .Add("DataTableXCube5.ShowGrid", False)
                .Add("DataTableXCube5.HeaderShow", False)
                .Add("DataTableXCube5.HeaderAlign", 0)
                .Add("DataTableXCube5.HeaderWidth", 18)
                .Add("DataTableXCube5.NameWidth", 15)
                .Add("DataTableXCube5.NameShow", False)
                .Add("DataTableXCube5.ValueWidth", 80 - 18)
                .Add("DataTableXCube5.ValueShow", False)
                .Add("DataTableXCube5.ValueAlign", 1)

                'DATA-Table(s) ---------------------------------------------------------------------
                .Add("DataTable0.Show", False)
                ' The generic tables 0 to 4 are all hidden but still receive geometry. For tables
                ' 1 to 3 the name width is 32 + 20 = 52 and the value width is 82 − 52 = 30.
                .Add("DataTable0.Left", 17)
                .Add("DataTable0.Top", UPart1_Top)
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
                .Add("DataTable1.Top", UPart1_Top)
                .Add("DataTable1.Width", 80)
                .Add("DataTable1.Height", 40)
                .Add("DataTable1.ShowGrid", False)
                .Add("DataTable1.HeaderShow", False)
                .Add("DataTable1.HeaderAlign", 0)
                .Add("DataTable1.HeaderWidth", 80)
                .Add("DataTable1.NameWidth", 32 + 20)
                .Add("DataTable1.NameShow", False)
                .Add("DataTable1.ValueWidth", 82 - (32 + 20))
                .Add("DataTable1.ValueShow", False)

                .Add("DataTable2.Show", False)
                .Add("DataTable2.Left", 17)
                .Add("DataTable2.Top", UPart2_Top)
                .Add("DataTable2.Width", 80)
                .Add("DataTable2.Height", 40)
                .Add("DataTable2.ShowGrid", False)
                .Add("DataTable2.HeaderShow", False)
                .Add("DataTable2.HeaderAlign", 0)
                .Add("DataTable2.HeaderWidth", 80)
                .Add("DataTable2.NameWidth", 32 + 20)
                .Add("DataTable2.NameShow", False)
                .Add("DataTable2.ValueWidth", 82 - (32 + 20))
                .Add("DataTable2.ValueShow", False)

                .Add("DataTable3.Show", False)
                .Add("DataTable3.Left", 112)
                .Add("DataTable3.Top", UPart2_Top)
                .Add("DataTable3.Width", 80)
                .Add("DataTable3.Height", 40)
                .Add("DataTable3.ShowGrid", False)
                .Add("DataTable3.HeaderShow", False)
                .Add("DataTable3.HeaderAlign", 0)
                .Add("DataTable3.HeaderWidth", 80)
                .Add("DataTable3.NameWidth", 32 + 20)
                .Add("DataTable3.NameShow", False)
                .Add("DataTable3.ValueWidth", 82 - (32 + 20))
                .Add("DataTable3.ValueShow", False)

                .Add("DataTable4.Show", False)
                .Add("DataTable4.Left", 17)
                .Add("DataTable4.Top", UPart2_Top)
                .Add("DataTable4.Width", 240)
                .Add("DataTable4.Height", 60)
                .Add("DataTable4.ShowGrid", True)
                .Add("DataTable4.HeaderShow", False)
                .Add("DataTable4.HeaderAlign", 0)
                .Add("DataTable4.HeaderWidth", 240)
                .Add("DataTable4.NameWidth", 17 + 38)
                .Add("DataTable4.NameShow", True)
                .Add("DataTable4.ValueWidth", 10)
                .Add("DataTable4.ValueShow", True)

                'RESULT-TABLE(S) -------------------------------------------------------------------
                .Add("ResultFirstTable.Show", False)
                ' Both result tables are hidden; their widths and parameter flags are still
                ' defined.
                .Add("ResultFirstTable.ShowGrid", False)
                .Add("ResultFirstTable.Header", "ResultTableHeader")
                .Add("ResultFirstTable.Left", 17)
                .Add("ResultFirstTable.Top", UPart4_Top)
                .Add("ResultFirstTable.Width", 80)
                .Add("ResultFirstTable.NameWidth", 32 + 20)
                .Add("ResultFirstTable.par1Width", 10.0 + 2)
                .Add("ResultFirstTable.par1Show", False)
                .Add("ResultFirstTable.par2Width", 10.0 + 2)
                .Add("ResultFirstTable.par2Show", False)
                .Add("ResultFirstTable.par3Show", False)

                .Add("ResultSecondTable.Show", False)
                .Add("ResultSecondTable.ShowGrid", False)
                .Add("ResultSecondTable.Left", 17)
                .Add("ResultSecondTable.Top", UPart4_Top)
                .Add("ResultSecondTable.Width", 80)
                .Add("ResultSecondTable.NameShow", True)
                .Add("ResultSecondTable.NameWidth", 31)
                ' Resets Header1 to Header9, and par1 to par8, to empty, zero width and hidden.
                ' The i < 9 test leaves out a ninth par entry.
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
                ' par1 to par3 are added again here with width 12 after the loop set them to 0.
                .Add("ResultSecondTable.par1Width", 12.0)
                .Add("ResultSecondTable.par1Show", False)
                .Add("ResultSecondTable.par2Width", 12.0)
                .Add("ResultSecondTable.par2Show", False)
                .Add("ResultSecondTable.par3Width", 12.0)
                .Add("ResultSecondTable.par3Show", False)

                .Add("layout.Show", True)
                .Add("layout.Align", 2)
                .Add("layout.Left", 17)
                .Add("layout.Top", UPart2_Top)
                .Add("layout.Width", 42)
                .Add("layout.Height", 32)

                .Add("layoutValues.Show", True)
                .Add("layoutValues.Left", 17)
                .Add("layoutValues.Top", UPart3_Top)
                .Add("layoutValues.Width", 80)

                ' With both flags False this yields UPart1_Top + 50, which is 123 with an empty
                ' options table. The extended-data branch below adds InfoText.Top again with fixed
                ' values.
                .Add("InfoText.Top",
                     If(UpperLineTextBox, UPart3_Top + 50, If(NoAdjAero, UPart2_Top, UPart1_Top + 50)))

                ' Fixed tops are chosen in priority order. DataTableFirst and DataTableXCube2 both
                ' above one row give 245 and 255. Otherwise DataTableFirst alone gives 160 and
                ' 170, then DataTableXCube3 gives 160 and 190, then Filter gives 80 and 110, then
                ' Picture_1 gives 160 and 170, else 70 and 80.
                If HasExtendedReportData Then
                    If _DataObject.ReportDataTables.ContainsKey("DataTableFirst") AndAlso
                       _DataObject.ReportDataTables("DataTableFirst").Rows.Count > 1 AndAlso
                       _DataObject.ReportDataTables.ContainsKey("DataTableXCube2") AndAlso
                       _DataObject.ReportDataTables("DataTableXCube2").Rows.Count > 1 Then
                        .Add("InfoText.Top", 245)
                        .Add("Specification.Top", 255)
                    ElseIf _DataObject.ReportDataTables.ContainsKey("DataTableFirst") AndAlso
                       _DataObject.ReportDataTables("DataTableFirst").Rows.Count > 1 Then
                        ' AdditionalReportMediaTop only acts as a switch here: any positive value
                        ' moves both blocks down 20, giving 180 and 190.
                        .Add("InfoText.Top", 160 + If(AdditionalReportMediaTop > 0, 20, 0))
                        .Add("Specification.Top", 170 + If(AdditionalReportMediaTop > 0, 20, 0))
                    ElseIf _DataObject.ReportDataTables.ContainsKey("DataTableXCube3") AndAlso
                       _DataObject.ReportDataTables("DataTableXCube3").Rows.Count > 1 Then
                        .Add("InfoText.Top", 160)
                        .Add("Specification.Top", 190)
                    ElseIf _DataObject.ReportDataTables.ContainsKey("Filter") AndAlso
                       _DataObject.ReportDataTables("Filter").Rows.Count > 1 Then
                        .Add("InfoText.Top", 80)
                        .Add("Specification.Top", 110)
                    ElseIf HasExtendedReportPictures AndAlso
                       DataObject.ReportDataPictures.ContainsKey("Picture_1") Then
                        .Add("InfoText.Top", 160 + If(AdditionalReportMediaTop > 0, 20, 0))
                        .Add("Specification.Top", 170 + If(AdditionalReportMediaTop > 0, 20, 0))
                    Else
                        .Add("InfoText.Top", 70)
                        .Add("Specification.Top", 80)
                    End If
                Else
                    ' Without extended data the specification follows the section grid; with both
                    ' flags False it sits at UPart2_Top, which is 108 for an empty options table.
                    .Add("Specification.Top",
                         If(UpperLineTextBox, UPart4_Top + 0, If(NoAdjAero, UPart3_Top, UPart2_Top)))
                End If
                .Add("Specification.Show", True)
                .Add("Specification.Left", 17)
                .Add("IsXCube", IsProductSubItem)
                .Add("XCubeCofiguratorRemark", lang.Translate("XCubeCofiguratorRemark"))

            End With

#End Region
        End Sub


        Protected Overrides Sub DefinePhotos(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean)
            ' The logo path is built by plain concatenation under the application's startup folder
            ' and is not checked for existence here.
            Dim logoPath As String = ServiceLocator.Current.GetInstance(Of IEnvironmentService)() _
                                                   .ApplicationStartupPath.FullName & "\Data\LOGO.wmf"

            LL.Variables.Add("LogoPath", logoPath)
        End Sub

        ''' <summary>
        ''' Fills picture bitmaps and texts, fixed header placeholders and info-text flags.
        ''' Picture_1 comes from the report pictures when present and otherwise falls back to the
        ''' first valid product medium.
        ''' </summary>
        Protected Overrides Sub DefineVariables(ByVal LL As evrilix.ListLabel23.ListLabel,
                                                ByVal WizardDataAvailable As Boolean)
            Dim lang = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim _
                skiaSharpHelper As SkiaSharpHelperVb =
                    ServiceLocator.Current.GetInstance(Of SkiaSharpHelperVb)()

            With LL.Variables
                ' Takes the first media item that is both of type Product and valid. Nothing means
                ' the product picture and its title stay empty.
                Dim medium As Model.Media.MediaItem = _DataObject.GetMedia() _
                    .FirstOrDefault(Function(ByVal _medium As Model.Media.MediaItem) As Boolean
                                        Return (_medium.Type = Model.Media.MediaType.Product) AndAlso
                                           _medium.IsValid
                                    End Function)

                If medium IsNot Nothing Then
                    .Add("Picture_0.Show", True)
                    .Add("Picture_0.DrawBitmap", True)
                    .Add("Picture_0Titel.Text", lang.Translate(medium.Text))
                    ' The small image of the medium is converted to a bitmap through the SkiaSharp
                    ' helper before it is handed to the report.
                    .Add("Picture_0.Bitmap", skiaSharpHelper.ConvertToBitmap(medium.ImageSmall))
                Else
                    .Add("Picture_0.Show", False)
                    .Add("Picture_0.DrawBitmap", False)
                    .Add("Picture_0Titel.Text", String.Empty)
                End If

                .Add("Picture_0.Path", String.Empty)

                If HasExtendedReportPictures AndAlso DataObject.ReportDataPictures.ContainsKey("Picture_1") Then
                    Dim bitmapPath = DataObject.ReportDataPictures("Picture_1").BitmapPath
                    ' Wraps the stored bitmap path in a report picture with an empty rectangle.
                    ' Its DrawBitmap flag and converted bitmap feed the variables below.
                    Dim pic As IProductDataDetailReportPicture = New ProductDataDetailReportPicture("Eurovent", True, New SkiaSharp.SKRect(), bitmapPath)

                    .Add("Picture_1.Left", 112)
                    ' Uses AdditionalReportMediaTop directly as the top, the same value that
                    ' pushes DataTableXCube5 down in DefineLayout.
                    .Add("Picture_1.Top", AdditionalReportMediaTop)
                    .Add("Picture_1.Width", 80)
                    .Add("Picture_1.Height", 78)
                    .Add("Picture_1.Show", True)
                    .Add("Picture_1.DrawBitmap", pic.DrawBitmap)
                    .Add("Picture_1.Path", String.Empty)
                    .Add("Picture_1.Bitmap", skiaSharpHelper.ConvertToBitmap(pic.Bitmap))
                    ' IsPreliminarySite is added only in this branch; the fallback branch does not
                    ' set it.
                    .Add("IsPreliminarySite", False)
                Else
                    .Add("Picture_1.Show", False)
                    ' The picture stays hidden, but its DrawBitmap flag follows the
                    ' additional-media setting. A bitmap is supplied only when a product medium
                    ' was found.
                    .Add("Picture_1.DrawBitmap", showAdditionalReportMedia)

                    .Add("Picture_1.Path", String.Empty)
                    If medium IsNot Nothing Then
                        .Add("Picture_1.Bitmap", skiaSharpHelper.ConvertToBitmap(medium.ImageSmall))
                    End If
                End If
                ' A stored title takes precedence. Without one, the product medium's text is used,
                ' or an empty string when there is no medium.
                If HasExtendedReportPictureTitles AndAlso DataObject.ReportDataPictureTitles.ContainsKey("Picture_1Titel") _
                    Then
                    Dim title = DataObject.ReportDataPictureTitles("Picture_1Titel")
                    .Add("Picture_1Titel.Text", lang.Translate(title.Text))
                Else
                    .Add("Picture_1Titel.Text", If(medium IsNot Nothing, lang.Translate(medium.Text), String.Empty))
                End If

                ' Pictures 2 and 3 are always hidden here, whatever positions DefineLayout gave
                ' them.
                .Add("Picture_2.Show", False)
                .Add("Picture_2.Path", String.Empty)

                .Add("Picture_3.Show", False)
                .Add("Picture_3.Path", String.Empty)

                .Add("DiffuserType", 8192)

                ' These headers get their own variable names as text; the tables they belong to
                ' are hidden in DefineLayout.
                .Add("Acoustics_Titel.Text", "Acoustics_Titel")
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
            End With

            With LL.Variables
                .Add("Wizard.Text", "")

                ' Fixed flags: the wizard text is empty, and the cancel, cooling and heating flags
                ' are always False for this position.
                .Add("DataObject.Cancel", False)
                .Add("DataObject.IsCooling", False)
                .Add("DataObject.IsHeating", False)

                ' Pairs the XCC-prefix check with the data object's info text, so the report can
                ' suppress the text for XCC series.
                .Add("ShowInfoText", showInfoText)
                .Add("InfoText", _DataObject.InfoText)
            End With
        End Sub
    End Class
End Namespace
