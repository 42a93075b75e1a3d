' Builds and prints a room balance report for a lab control room through the List & Label engine.
' The constructor copies scalar values and warning flags out of the first project-info row.
' StartPrinting or StartDesigner then register variables, dictionary captions and fields, and
' merge the room balance tables into one details table. After that they hand off either to the
' layout designer or to PrintCurrPosition. PrintPage prints the first page and the project-info
' fields, then PrintTable prints the detail rows with its own row-count pagination, keeping page
' numbers in the shared PrintConfiguration; the print job is always closed with LlPrintEnd
' afterwards.
Imports System.IO
Imports CommonServiceLocator
Imports evrilix.ListLabel23
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Controls.UserControls.Favorites
Imports CYSADEX.Core.Enumerators
Imports CYSADEX.Core.Localization
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.UI.Components
Imports CYSADEX.Core.UI.DataEntry.ConditionRules
Imports CYSADEX.Core.UI.Extensions
Imports CYSADEX.Productgroup.GenericAdapter

Public Class LLLabControlRoomBalance
    Inherits LLReport


#Region "Fields"

    ''' <summary>
    ''' Evaluated on every read: the settings service supplies the system-of-units shortcut, and
    ''' clsUnits turns it into the volume unit string used by the Unit variable and the
    ''' Dic.SumVolumeflow caption.
    ''' </summary>
    Private ReadOnly Property Unit As String
        Get
            Return New Tools.Interchange.clsUnits(ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut).Unit(Tools.Interchange.clsUnits.eUnit.Volume)
        End Get
    End Property

    ''' <summary>
    ''' Shared by all instances; GetReport returns Nothing while it is True, and both the
    ''' constructor and Dispose reset it to False.
    ''' </summary>
    Private Shared _bInstance_Flag As Boolean = False

    Public Shared ReadOnly Property Instance_Flag As Boolean
        Get
            Return _bInstance_Flag
        End Get
    End Property

    Private m_psCurrPosition As IProductData

    ''' <summary>
    ''' Built by CreateDetailsDataTable; PrintTable compares its table argument against this
    ''' reference to decide whether the DetailsTable object is enabled.
    ''' </summary>
    Private m_dtDetailsTable0 As DataTable
    Private m_dtDetailsTable1 As DataTable
    ''' <summary>
    ''' Latches to True once any room balance row has a non-empty shut-off value (source column 3);
    ''' nothing in this class resets it afterwards.
    ''' </summary>
    Private bShutoff As Boolean = False
    Private bDiversityControl As Boolean = False
    ''' <summary>
    ''' True when there were no room balance tables and only the placeholder row exists; PrintPage
    ''' then skips printing the details table.
    ''' </summary>
    Private bEmptySite As Boolean = False

    ''' <summary>
    ''' These values are copied once from the first project-info row in the constructor and later
    ''' passed to the report as variables of the same name.
    ''' </summary>
    Private sResults As String
    Private layoutdiff As Integer
    Private wiVminLeft As Double
    Private wiVmaxLeft As Double
    Private wiVredLeft As Double
    Private wiVincrLeft As Double
    Private bReducedAir As Boolean
    Private bIncreasedAir As Boolean

    ''' <summary>
    ''' Sixteen warning-icon flags, four kinds (Vmin, Vmax, Vred, Vincr) times four suffixes (Z3,
    ''' Z4, Z6, Z9); each is forwarded unchanged as a report variable.
    ''' </summary>
    Private bWarningIconVminZ3 As Boolean
    Private bWarningIconVminZ4 As Boolean
    Private bWarningIconVminZ6 As Boolean
    Private bWarningIconVminZ9 As Boolean

    Private bWarningIconVmaxZ3 As Boolean
    Private bWarningIconVmaxZ4 As Boolean
    Private bWarningIconVmaxZ6 As Boolean
    Private bWarningIconVmaxZ9 As Boolean

    Private bWarningIconVredZ3 As Boolean
    Private bWarningIconVredZ4 As Boolean
    Private bWarningIconVredZ6 As Boolean
    Private bWarningIconVredZ9 As Boolean

    Private bWarningIconVincrZ3 As Boolean
    Private bWarningIconVincrZ4 As Boolean
    Private bWarningIconVincrZ6 As Boolean
    Private bWarningIconVincrZ9 As Boolean

    Private bNotes As Boolean

    ''' <summary>
    ''' Forwarded as Dic.Is2VolumeFlow, Dic.Is3VolumeFlow and Dic.Is4VolumeFlow in AddDictionary.
    ''' </summary>
    Private is2VolumeFlow As Boolean
    Private is3VolumeFlow As Boolean
    Private is4VolumeFlow As Boolean

#End Region

#Region "Ctor"

    ''' <summary>
    ''' Protected, so instances are created through GetReport. Every value comes from row 0 of
    ''' PrjInfos: an empty table throws on Rows(0), and a missing column or DBNull in any converted
    ''' field makes CInt, CDbl or CBool throw. The caller must therefore supply one complete row.
    ''' </summary>
    Protected Sub New(ByVal PrjInfos As DataTable, ByVal RoomBalance As List(Of DataTable))
        MyBase.New(PrjInfos, RoomBalance)

        ' The layout project is expected next to the executable under this fixed name;
        ' PrintCurrPosition throws a translated error if the file does not exist.
        m_prjFileName = Path.GetFullPath(Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService).ApplicationStartupPath.FullName, "LLLabControlRoomBalance.lst"))
        _bInstance_Flag = False

        ' Results is the notes text; it is taken with ToString, so a DBNull here becomes an empty
        ' string instead of throwing.
        sResults = PrjInfos.Rows(0)("Results").ToString()
        layoutdiff = CInt(PrjInfos.Rows(0)("LayoutDiff"))
        wiVminLeft = CDbl(PrjInfos.Rows(0)("wiVminLeft"))
        wiVmaxLeft = CDbl(PrjInfos.Rows(0)("wiVmaxLeft"))
        wiVredLeft = CDbl(PrjInfos.Rows(0)("wiVredLeft"))
        wiVincrLeft = CDbl(PrjInfos.Rows(0)("wiVincrLeft"))
        bReducedAir = CBool(PrjInfos.Rows(0)("bReducedtotalextractair"))
        bIncreasedAir = CBool(PrjInfos.Rows(0)("bIncreasedtotalextractair"))

        bWarningIconVminZ3 = CBool(PrjInfos.Rows(0)("bWarningIconVminZ3"))
        bWarningIconVminZ4 = CBool(PrjInfos.Rows(0)("bWarningIconVminZ4"))
        bWarningIconVminZ6 = CBool(PrjInfos.Rows(0)("bWarningIconVminZ6"))
        bWarningIconVminZ9 = CBool(PrjInfos.Rows(0)("bWarningIconVminZ9"))

        bWarningIconVmaxZ3 = CBool(PrjInfos.Rows(0)("bWarningIconVmaxZ3"))
        bWarningIconVmaxZ4 = CBool(PrjInfos.Rows(0)("bWarningIconVmaxZ4"))
        bWarningIconVmaxZ6 = CBool(PrjInfos.Rows(0)("bWarningIconVmaxZ6"))
        bWarningIconVmaxZ9 = CBool(PrjInfos.Rows(0)("bWarningIconVmaxZ9"))

        bWarningIconVredZ3 = CBool(PrjInfos.Rows(0)("bWarningIconVredZ3"))
        bWarningIconVredZ4 = CBool(PrjInfos.Rows(0)("bWarningIconVredZ4"))
        bWarningIconVredZ6 = CBool(PrjInfos.Rows(0)("bWarningIconVredZ6"))
        bWarningIconVredZ9 = CBool(PrjInfos.Rows(0)("bWarningIconVredZ9"))

        bWarningIconVincrZ3 = CBool(PrjInfos.Rows(0)("bWarningIconVincrZ3"))
        bWarningIconVincrZ4 = CBool(PrjInfos.Rows(0)("bWarningIconVincrZ4"))
        bWarningIconVincrZ6 = CBool(PrjInfos.Rows(0)("bWarningIconVincrZ6"))
        bWarningIconVincrZ9 = CBool(PrjInfos.Rows(0)("bWarningIconVincrZ9"))

        bNotes = CBool(PrjInfos.Rows(0)("bNotes"))

        is2VolumeFlow = CBool(PrjInfos.Rows(0)("Is2VolumeFlow"))
        is3VolumeFlow = CBool(PrjInfos.Rows(0)("Is3VolumeFlow"))
        is4VolumeFlow = CBool(PrjInfos.Rows(0)("Is4VolumeFlow"))

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Clears the shared flag before the base cleanup so that GetReport can hand out a report
    ''' again.
    ''' </summary>
    Public Overrides Sub Dispose()
        _bInstance_Flag = False
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Der Conrust des Reports
    ''' </summary>
    Public Shared Function GetReport(ByVal PrjInfos As DataTable, ByVal RoomBalance As List(Of DataTable)) As LLReport

        ' Callers must handle a Nothing result when the shared flag is set.
        If Instance_Flag Then
            Return Nothing
        End If
        Return New LLLabControlRoomBalance(PrjInfos, RoomBalance)
    End Function


    ''' <summary>
    ''' Hier sollten neue List & Label Variablen erstellt werden
    ''' </summary>
    Private Sub LL_DefineVariables()
        Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)

        Dim TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim EnvironmentService As IEnvironmentService = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
        ' StartDesigner and StartPrinting both call this first, so the designer offers the same
        ' variable names the printed report receives. The booleans are added with their current
        ' field values, so bShutoff and bDiversityControl are still False at this point.
        With LL.Variables
            ' When file names are allowed in prints, a translated "Unknown" placeholder is passed;
            ' otherwise the variable is empty.
            If settings.GetSettings(Of SettingsApplicationData)(Nothing).AllowPrintAndExportFilename Then
                .Add("FileName", TranslatingService.Translate("Unknown"))
            Else
                .Add("FileName", String.Empty)
            End If
            .Add("ReportName", TranslatingService.Translate(settings.GetSettings(Of SettingsGlobalData)(Nothing).ProgramTitel))
            .Add("Country", settings.GetSettings(Of SettingsUnitsData)(Nothing).TwoLetterISOLanguageName)
            .Add("ProductVersion", $"{TranslatingService.Translate("Version")}: CYSADEX {EnvironmentService.DisplayVersion}")
            .Add("BuiltDate", EnvironmentService.DisplayBuildDate)

            ' The layout receives file paths, not images; both files are looked up in the Data
            ' folder under the startup path.
            Dim imageFileNameLogo As String = EnvironmentService.ApplicationStartupPath.FullName & "\Data\LOGO.wmf"
            Dim imageFileNameWarning As String = EnvironmentService.ApplicationStartupPath.FullName & "\Data\Warning.png"
            .Add("WarningIconPath", imageFileNameWarning)
            .Add("LogoPath", imageFileNameLogo)
            .Add("IsTitleSite", False)
            .Add("IsFirstPage", False)
            .Add("Is4ColVolumeFlow", True)

            .Add("Description", TranslatingService.Translate("Name") & vbCr & TranslatingService.Translate("CustomerName"))
            .Add("Quantity", TranslatingService.Translate("Quantity"))

            ' If the translation of "empty" comes back as the key itself, it is treated as
            ' untranslated and left out. The Shutoff header is then two lines, "Shut-" and "off",
            ' joined by vbCr; otherwise the translation is added as a third line. ColSO_3 below
            ' follows the same rule.
            Dim empty As String = TranslatingService.Translate("empty")
            If (empty = "empty") Then
                .Add("Shutoff", TranslatingService.Translate("Shut-") & vbCr & TranslatingService.Translate("off"))
            Else
                .Add("Shutoff", TranslatingService.Translate("Shut-") & vbCr & TranslatingService.Translate("off") & vbCr & TranslatingService.Translate("empty"))
            End If

            .Add("DiversityControl", TranslatingService.Translate("Diver-") & vbCr & TranslatingService.Translate("sity") & vbCr & TranslatingService.Translate("ctr"))
            ' Initial values only; LL_DefineDataForPrint adds these again after the rows have been
            ' scanned.
            .Add("bShutoff", bShutoff)
            .Add("bDiversityControl", bDiversityControl)

            .Add("Ordercode", TranslatingService.Translate("Order code"))
            .Add("Info", TranslatingService.Translate("Info"))
            .Add("Vmin", TranslatingService.Translate("VMinNOFORMAT"))
            .Add("Vmax", TranslatingService.Translate("VMaxNOFORMAT"))
            .Add("Vred", TranslatingService.Translate("VRedNOFORMAT"))
            .Add("Vincr", TranslatingService.Translate("VIncrNOFORMAT"))


            .Add("PstHdr", TranslatingService.Translate("ΔPst"))
            .Add("PstUnit", TranslatingService.Translate("[Pa]"))
            .Add("Pst", TranslatingService.Translate("Pst"))

            .Add("NoiseRadHdr", TranslatingService.Translate("radiated noise"))
            .Add("NoiseGenHdr", TranslatingService.Translate("generated noise"))
            .Add("NoiseUnit", TranslatingService.Translate("Lp [dB(A)]"))

            .Add("PstwithSilencer", TranslatingService.Translate("PstwithSilencer"))
            .Add("PstwithCladding", TranslatingService.Translate("PstwithCladding"))
            .Add("PstGenerated", TranslatingService.Translate("PstGenerated"))
            .Add("PstRadiated", TranslatingService.Translate("PstRadiated"))

            .Add("Price", TranslatingService.Translate("Price"))

            .Add("Yes", TranslatingService.Translate("Yes"))

            ' The price service is asked whether prices apply, and the answer is forwarded as
            ' bPrices for the layout to test.
            .Add("bPrices", ServiceLocator.Current.GetInstance(Of IPriceService).DoGetPrices(False))
            .Add("Unit", Unit)

            ' Column headers are split into parts such as "Quan-" and "tity", one variable per
            ' header line.
            .Add("ColQ_1", TranslatingService.Translate("Quan-"))
            .Add("ColQ_2", TranslatingService.Translate("tity"))
            .Add("ColSO_1", TranslatingService.Translate("Shut-"))
            .Add("ColSO_2", TranslatingService.Translate("off"))

            If empty = "empty" Then
                .Add("ColSO_3", String.Empty)
            Else
                .Add("ColSO_3", empty)
            End If

            .Add("ColDC_1", TranslatingService.Translate("Diver-"))
            .Add("ColDC_2", TranslatingService.Translate("sity"))
            .Add("ColDC_3", TranslatingService.Translate("ctr"))

            .Add("Results", sResults)
            .Add("LayoutDiff", layoutdiff)
            .Add("lblResults", TranslatingService.Translate("Notes"))

            .Add("wiVminLeft", wiVminLeft)
            .Add("wiVmaxLeft", wiVmaxLeft)
            .Add("wiVredLeft", wiVredLeft)
            .Add("wiVincrLeft", wiVincrLeft)
            .Add("bReducedAir", bReducedAir)
            .Add("bIncreasedAir", bIncreasedAir)

            .Add("bWarningIconVminZ3", bWarningIconVminZ3)
            .Add("bWarningIconVminZ4", bWarningIconVminZ4)
            .Add("bWarningIconVminZ6", bWarningIconVminZ6)
            .Add("bWarningIconVminZ9", bWarningIconVminZ9)

            .Add("bWarningIconVmaxZ3", bWarningIconVmaxZ3)
            .Add("bWarningIconVmaxZ4", bWarningIconVmaxZ4)
            .Add("bWarningIconVmaxZ6", bWarningIconVmaxZ6)
            .Add("bWarningIconVmaxZ9", bWarningIconVmaxZ9)

            .Add("bWarningIconVredZ3", bWarningIconVredZ3)
            .Add("bWarningIconVredZ4", bWarningIconVredZ4)
            .Add("bWarningIconVredZ6", bWarningIconVredZ6)
            .Add("bWarningIconVredZ9", bWarningIconVredZ9)

            .Add("bWarningIconVincrZ3", bWarningIconVincrZ3)
            .Add("bWarningIconVincrZ4", bWarningIconVincrZ4)
            .Add("bWarningIconVincrZ6", bWarningIconVincrZ6)
            .Add("bWarningIconVincrZ9", bWarningIconVincrZ9)

            .Add("bNotes", bNotes)

            ' "-1" marks page numbering as not yet known; PrintPage and PrintTable overwrite both
            ' with real counters.
            .Add("CurrentPageAdvanced", "-1")
            .Add("TotalPageAdvanced", "-1")
        End With

        ' Defined directly on the core as a text variable holding the string "False", not as a
        ' Boolean.
        LL.Core.LlDefineVariableExt("xlsExport", "False", LlFieldType.Text)

        AddDictionary()
    End Sub

    ''' <summary>
    ''' Adds translated captions under the "Dic." prefix for use as labels in the layout;
    ''' LL_DefineVariables calls it as its last step.
    ''' </summary>
    Private Sub AddDictionary()
        Dim TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        With LL.Variables
            .Add("Dic.Page", TranslatingService.Translate("Page: "))
            .Add("Dic.Date", TranslatingService.Translate("Date: "))
            .Add("Dic.Room", TranslatingService.Translate("Room: "))
            .Add("Dic.RoomData", TranslatingService.Translate("Room Data"))
            .Add("Dic.RoomBalance", TranslatingService.Translate("Room balance"))
            .Add("Dic.Details", TranslatingService.Translate("Details"))
            ' Leading space plus the unit in brackets, e.g. " Volume flows [<unit>]" with the
            ' string from the Unit property.
            .Add("Dic.SumVolumeflow", " " & TranslatingService.Translate("Volume flows") & " [" & Unit & "]")

            'table headers
            .Add("Dic.Vmin", TranslatingService.Translate("VMinNOFORMAT"))
            .Add("Dic.Vmax", TranslatingService.Translate("VMaxNOFORMAT"))
            .Add("Dic.Vred", TranslatingService.Translate("VRedNOFORMAT"))
            .Add("Dic.Vinc", TranslatingService.Translate("VIncrNOFORMAT"))

            'room data details from RoomBox
            .Add("Dic.LLDscShortDescription", TranslatingService.Translate("ShortDescription"))
            .Add("Dic.LLDscLongDescription", TranslatingService.Translate("LongDescription"))

            .Add("Dic.LLDscSystem", TranslatingService.Translate("System"))
            .Add("Dic.LLDscControlType", TranslatingService.Translate("Control variant"))
            .Add("Dic.LLDscRoomPressure", TranslatingService.Translate("RoomPressure"))
            .Add("Dic.LLDscRoomHeight", TranslatingService.Translate("RoomHeight"))
            .Add("Dic.LLDscRoomSize", TranslatingService.Translate("Useful floor area"))
            .Add("Dic.LLDscDinExhaust", TranslatingService.Translate("Total extract air to DIN"))
            .Add("Dic.LLDscOverflow", TranslatingService.Translate("Air transfer"))
            .Add("Dic.LLDscDinDeviationComment", TranslatingService.Translate("Din Deviation Comment"))

            .Add("Dic.LLDscComment", TranslatingService.Translate("Note"))

            'room balance details from RoomBox
            .Add("Dic.LLDscExhaustBalanceOptimization", TranslatingService.Translate("Extract air balance optimisation"))
            .Add("Dic.LLDscFactor", TranslatingService.Translate("Diversity factor"))
            .Add("Dic.LLDscAllowedTotalExhaust", TranslatingService.Translate("Total extract air threshold"))
            .Add("Dic.LLDscVolumeFlowShear", TranslatingService.Translate("Volume flow rate shift"))

            .Add("Dic.LLDscPlannedExhaust", TranslatingService.Translate("Extract air from design stage"))
            .Add("Dic.LLDscMinimumRoomExhaust", TranslatingService.Translate("Minimum room extract air"))
            .Add("Dic.LLDscMinimumrequiredextractair", TranslatingService.Translate("Minimum required extract air"))
            .Add("Dic.LLDscPlannedExhaustSupply", TranslatingService.Translate("Supply air from design stage"))
            .Add("Dic.LLDscMinimumRoomExhaustSupply", TranslatingService.Translate("Minimum room supply air"))
            .Add("Dic.LLDscMinimumrequiredsupplyair", TranslatingService.Translate("Minimum required supply air"))

            .Add("Dic.LLDscSumtechnicalextractair", TranslatingService.Translate("Sum technical extract air"))
            .Add("Dic.LLDscResultantroomextractair", TranslatingService.Translate("Resultant room extract air"))
            .Add("Dic.LLDscSumextractair", TranslatingService.Translate("Sum extract air"))

            .Add("Dic.LLDscSumtechnicalsupplyair", TranslatingService.Translate("Sum technical supply air"))
            .Add("Dic.LLDscResultantroomsupplyair", TranslatingService.Translate("Resultant room supply air"))
            .Add("Dic.LLDscSumsupplyair", TranslatingService.Translate("Sum supply air"))

            .Add("Dic.LLDscAirtransfer", TranslatingService.Translate("Air transfer"))
            .Add("Dic.LLDscAirchange", TranslatingService.Translate("Air change"))

            ' The title is the translation of the first column of the first project-info row,
            ' taken by position rather than by column name.
            .Add("Dic.Titel", TranslatingService.Translate(m_ProjectInfos.Rows(0).ItemArray(0).ToString()))

            .Add("Dic.Is2VolumeFlow", is2VolumeFlow)
            .Add("Dic.Is3VolumeFlow", is3VolumeFlow)
            .Add("Dic.Is4VolumeFlow", is4VolumeFlow)

            ' Standby and emergency displays are always passed as False here; only their captions
            ' are translated.
            .Add("Dic.DisplayStandby", False)
            .Add("Dic.DisplayEmerge", False)
            .Add("Dic.StandbyExhaust", TranslatingService.Translate("Reducedtotalextractair"))
            .Add("Dic.StandbyExhaustSupply", TranslatingService.Translate("Reducedtotalsupplyair"))
            .Add("Dic.EmergeExhaust", TranslatingService.Translate("Increasedtotalextractair"))
            .Add("Dic.EmergeExhaustSupply", TranslatingService.Translate("Increasedtotalsupplyair"))

        End With
    End Sub

    ''' <summary>
    ''' Hier sollten neue List & Label Felder erstellt werden
    ''' </summary>
    Private Sub LL_DefineFields(ByVal printFields As Boolean)
        ' Each project-info row, in DefaultView order, becomes a set of report fields. With
        ' printFields False the fields are only declared, for the designer and for setup before
        ' printing. With True each row is printed as soon as its fields are added.
        For iCounter As Integer = 0 To m_ProjectInfos.Rows.Count - 1
            Dim ProjectInfo As System.Data.DataRowView = m_ProjectInfos.DefaultView(iCounter)
            LL.Fields.AddFromDataRow(ProjectInfo.Row)

            If printFields Then
                ' While LlPrintFields returns -998, LlPrint is called and LlPrintFields is tried
                ' again; any other return value ends the retry.
                While (LL.Core.LlPrintFields() = -998)
                    LL.Core.LlPrint()
                End While
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hier sollten die Daten für einen Ausdruck übergeben werden
    ''' </summary>
    Private Sub LL_DefineDataForPrint(ll As ListLabel, WizardDataAvailable As Boolean)

        'Create DataTable
        m_dtDetailsTable0 = CreateDetailsDataTable(ll, WizardDataAvailable)
        ' Only the first row is registered, which declares the field names and types. Index 0
        ' always exists because CreateDetailsDataTable adds a placeholder row when there is no
        ' data.
        Dim row As DataRowView = m_dtDetailsTable0.DefaultView(0)
        ll.Fields.AddFromDataRow(row.Row)

        ' Re-added after CreateDetailsDataTable has scanned the rows, so bShutoff now reflects the
        ' data instead of the False set in LL_DefineVariables.
        ll.Variables.Add("bShutoff", bShutoff)
        ll.Variables.Add("bDiversityControl", bDiversityControl)

    End Sub

    Private Sub PreDefineEmptySite(LL As ListLabel,
                                  empty As Boolean)
        ' Tells the layout whether only the placeholder row is present.
        LL.Variables.Add("EmptySite", empty)
    End Sub

    Private Sub PreDefineVariables(LL As ListLabel)
        'Tables
        'Detailstable 
        Dim TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        With LL.Variables
            ' Caption for the details table header; HeaderValue starts as an empty string.
            .Add("DetailsTable.Header", TranslatingService.Translate("Extractor"))
            .Add("DetailsTable.HeaderValue", "")

        End With
    End Sub

    ''' <summary>
    ''' Fixed positions and sizes of the details table, the results text and its label, passed in
    ''' the layout's units; changing them moves these objects in every print and in the designer.
    ''' </summary>
    Private Sub PreDefineLayoutVariables(LL As ListLabel)
        With LL.Variables
            .Add("DetailsTable.Show", True)
            .Add("DetailsTable.Left", 11)
            .Add("DetailsTable.Top", 39)
            .Add("DetailsTable.Width", 274.5)
            .Add("DetailsTable.Height", 153)

            .Add("Results.Left", 11)
            .Add("Results.Top", 121)
            .Add("Results.Width", 274.5)
            .Add("Results.Height", 61)

            .Add("lblResults.Left", 11)
            .Add("lblResults.Top", 119)
            .Add("lblResults.Width", 40)
            .Add("lblResults.Height", 4)
        End With
    End Sub

    ''' <summary>
    ''' Column names and types must match what addrow and addemptyrow write. Quantity is Double;
    ''' DiversityControl, isFirstTable and show are Boolean; every other column is String. The same
    ''' table instance that was passed in is returned.
    ''' </summary>
    Private Function CreateDetailsDataTableColumns(table As DataTable) As DataTable
        With table.Columns
            .Add("Header", Type.GetType("System.String"))
            .Add("Description", Type.GetType("System.String"))
            .Add("Quantity", Type.GetType("System.Double"))
            .Add("Shutoff", Type.GetType("System.String"))
            .Add("DiversityControl", Type.GetType("System.Boolean"))
            .Add("Ordercode", Type.GetType("System.String"))
            .Add("Info", Type.GetType("System.String"))
            .Add("Vmin", Type.GetType("System.String"))
            .Add("Vmax", Type.GetType("System.String"))
            .Add("Vred", Type.GetType("System.String"))
            .Add("Vincr", Type.GetType("System.String"))
            .Add("VminSum", Type.GetType("System.String"))
            .Add("VmaxSum", Type.GetType("System.String"))
            .Add("VredSum", Type.GetType("System.String"))
            .Add("VincrSum", Type.GetType("System.String"))
            .Add("Pst", Type.GetType("System.String"))
            .Add("PstwithSilencer", Type.GetType("System.String"))
            .Add("PstwithCladding", Type.GetType("System.String"))
            .Add("PstGenerated", Type.GetType("System.String"))
            .Add("PstRadiated", Type.GetType("System.String"))
            .Add("Price", Type.GetType("System.String"))
            .Add("isFirstTable", Type.GetType("System.Boolean"))
            .Add("show", Type.GetType("System.Boolean"))
        End With
        Return table
    End Function

    ''' <summary>
    ''' With at least one source table, every row of every table is appended and EmptySite is False.
    ''' With none, a single blank row is added so the report still has data to bind, and EmptySite
    ''' is True. bEmptySite mirrors this for PrintPage.
    ''' </summary>
    Private Function CreateDetailsDataTable(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable

        'Create DataTable
        Dim table As New DataTable("DetailsTable")
        CreateDetailsDataTableColumns(table)
        If m_RoomBalanceList.Count > 0 Then
            PreDefineEmptySite(ll, False)
            bEmptySite = False
            For iCounter As Integer = 0 To m_RoomBalanceList.Count - 1
                addrow(table, m_RoomBalanceList(iCounter))
            Next
        Else
            'add empty row for LL
            addemptyrow(table)
            PreDefineEmptySite(ll, True)
            bEmptySite = True
        End If

        Return table
    End Function

    ''' <summary>
    ''' Copies each source row by column position: columns 0 and 1 become a two-line Description,
    ''' and columns 2 through 18 map in order onto Quantity through Price. Header is the translated
    ''' name of the source table, so all rows of one table share a header. PrintTable relies on this
    ''' to count header changes.
    ''' </summary>
    Private Sub addrow(ByVal table As DataTable, ByVal RoomBalancetable As DataTable)
        Dim TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        For i As Integer = 0 To RoomBalancetable.Rows.Count - 1
            Dim newRow As DataRow = table.NewRow()
            newRow("Header") = TranslatingService.Translate(RoomBalancetable.TableName)
            newRow("Description") = RoomBalancetable.Rows(i)(0).ToString + vbCr + RoomBalancetable.Rows(i)(1).ToString
            newRow("Quantity") = RoomBalancetable.Rows(i)(2)
            newRow("Shutoff") = RoomBalancetable.Rows(i)(3)
            newRow("DiversityControl") = RoomBalancetable.Rows(i)(4)
            newRow("Ordercode") = RoomBalancetable.Rows(i)(5)
            newRow("Info") = RoomBalancetable.Rows(i)(6)
            newRow("Vmin") = RoomBalancetable.Rows(i)(7)
            newRow("Vmax") = RoomBalancetable.Rows(i)(8)
            newRow("Vred") = RoomBalancetable.Rows(i)(9)
            newRow("Vincr") = RoomBalancetable.Rows(i)(10)
            newRow("VminSum") = RoomBalancetable.Rows(i)(11)
            newRow("VmaxSum") = RoomBalancetable.Rows(i)(12)
            newRow("VredSum") = RoomBalancetable.Rows(i)(13)
            newRow("VincrSum") = RoomBalancetable.Rows(i)(14)

            newRow("Pst") = RoomBalancetable.Rows(i)(15)

            newRow("PstGenerated") = RoomBalancetable.Rows(i)(16)
            newRow("PstRadiated") = RoomBalancetable.Rows(i)(17)

            newRow("Price") = RoomBalancetable.Rows(i)(18)
            newRow("isFirstTable") = True
            newRow("show") = True

            ' The first non-empty shut-off value sets bShutoff; later rows cannot clear it.
            If (bShutoff = False) AndAlso (Not String.IsNullOrEmpty(RoomBalancetable.Rows(i)(3).ToString)) Then
                bShutoff = True
            End If

            table.Rows.Add(newRow)
        Next
    End Sub

    ''' <summary>
    ''' Fills the blank row with neutral values (empty strings, 0, False) so the layout has a row to
    ''' bind; columns not set here stay DBNull.
    ''' </summary>
    Private Sub addemptyrow(ByVal table As DataTable)
        Dim newRow As DataRow = table.NewRow()
        newRow("Header") = String.Empty
        newRow("Description") = String.Empty
        newRow("Quantity") = 0
        newRow("Shutoff") = String.Empty
        newRow("DiversityControl") = False
        newRow("Ordercode") = String.Empty
        newRow("Info") = String.Empty
        newRow("Vmin") = String.Empty
        newRow("Vmax") = String.Empty
        newRow("Vred") = String.Empty
        newRow("Vincr") = String.Empty
        newRow("VminSum") = String.Empty
        newRow("VmaxSum") = String.Empty
        newRow("VredSum") = String.Empty
        newRow("VincrSum") = String.Empty
        newRow("Pst") = String.Empty
        newRow("Price") = String.Empty
        newRow("isFirstTable") = True
        newRow("show") = True
        table.Rows.Add(newRow)
    End Sub

    ''' <summary>
    ''' Print one Data table
    ''' </summary>
    Private Sub PrintTable(LL As ListLabel, table As DataTable, IsNotTitleSite As Boolean, ByRef pConfig As PrintConfiguration)
        ' Rows are printed one at a time with LlPrintFields, and page breaks are forced by
        ' counting rows. The first page takes up to 21 rows and later pages 11, and every third
        ' header change lowers the current limit by one. Example: 25 rows under one header fill 21
        ' rows. At the 21st, with rows still left, the counter resets, the limit becomes 11, the
        ' page number advances and the remaining 4 rows go onto the next page.
        Dim RowCounter As Integer = 0
        ' The DetailsTable object is enabled only when the argument is the very m_dtDetailsTable0
        ' instance; this is a reference comparison, not a content comparison.
        LL.Core.LlPrintEnableObject(":DetailsTable", (table Is m_dtDetailsTable0))

        If IsNotTitleSite Then
            Dim maxRows As Integer = 21
            Dim counterrows As Integer = 0
            Dim headername As String = String.Empty
            LL.Variables.Add("IsTitleSite", True)
            For iCounter As Integer = 0 To table.Rows.Count - 1
                Dim Item As System.Data.DataRowView = table.DefaultView(iCounter)

                ' headername starts empty, so the first row counts as a header change unless its
                ' own header is empty.
                If Not (headername = Item(0).ToString) Then
                    headername = Item(0).ToString
                    counterrows += 1
                End If

                LL.Fields.AddFromDataRow(Item.Row)

                LL.Core.LlPrintFields()
                ' Three header changes cost one row of capacity. For example, headers A, B and C
                ' in sequence lower the limit from 21 to 20 and restart the change count.
                If counterrows = 3 Then
                    maxRows -= 1
                    counterrows = 0
                End If
                RowCounter += 1

                ' The break is skipped on the last row, so reaching the limit exactly at the end
                ' of the table adds no further page.
                If (RowCounter >= maxRows) Then
                    If (iCounter <> table.Rows.Count - 1) Then
                        RowCounter = 0
                        maxRows = 11
                        ' pConfig is passed ByRef, so the advanced page count carries back through
                        ' PrintPage to PrintCurrPosition.
                        pConfig.PageCounter += 1
                        LL.Variables.Add("CurrentPageAdvanced", pConfig.PageCounter.ToString())
                        LL.Variables.Add("TotalPageAdvanced", pConfig.TotalPage.ToString())
                        counterrows = 0

                        ' Pages after a break are marked as not the title page, and LlPrint is
                        ' repeated until it returns True before printing continues.
                        LL.Variables.Add("IsTitleSite", False)
                        While Not LL.Core.LlPrint()
                        End While

                    End If
                End If
            Next
        End If
    End Sub


#End Region

#Region "Print Stuff"

    ''' <summary>
    ''' Startet den Printdesigner
    ''' </summary>
    Public Overrides Sub StartDesigner(wHandle As IntPtr)

        ' Defines the same variables, fields and sample data as StartPrinting but prints nothing,
        ' so the designer lists them. It then opens the designer on the project file and disposes
        ' LL.
        Dim TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        LL_DefineVariables()  'LL-Variablen vordefinieren
        LL_DefineFields(False)

        PreDefineVariables(LL)
        PreDefineLayoutVariables(LL)
        LL_DefineDataForPrint(LL, False)

        LL.Core.LlDefineLayout(wHandle, TranslatingService.Translate("Design Report"), LlProject.List, m_prjFileName)

        DirectCast(LL, IDisposable).Dispose()
    End Sub

    Public Sub PrintCurrPosition(bpreview As PrintConfiguration, wHandle As IntPtr)
        '' variable declaration 
        Dim bstarted As Boolean
        ' A GUID prefix keeps preview files of separate runs apart; for a project file
        ' LLLabControlRoomBalance.lst this gives "<guid>LLLabControlRoomBalance.ll".
        Dim prvFile As String = Guid.NewGuid.ToString() & Path.GetFileName(Path.ChangeExtension(m_prjFileName, ".ll"))
        Dim sTargetFormat As String = "PRV"

        Dim TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        bstarted = False
        Try

            ' Checked before any engine call; the exception lands in the general catch below,
            ' which shows the translated text and rethrows.
            If Not File.Exists(m_prjFileName) Then
                Throw New Exception(TranslatingService.Translate("No project file found."))
            End If

            ' posIndex 0 makes PrintPage open the print job and set bstarted.
            PrintPage(bpreview, wHandle, 0, prvFile, sTargetFormat, bstarted, False, False)

            'close the stream
            If (bstarted) Then
                LL.Core.LlPrintEnd(0)
            End If
            bstarted = False

            ' Only Take5 runs in preview mode; its preview file is shown in a window and then
            ' deleted from the local application data folder.
            If (bpreview.PrintOptions = PrintOptions.Take5) Then
                'Preview output!
                LL.Core.LlPreviewDisplay(prvFile, LocalApplicationDataFolder(), wHandle)

                LL.Core.LlPreviewDeleteFiles(prvFile, LocalApplicationDataFolder())
            End If
        Catch ex As LL_User_Aborted_Exception
            If bstarted Then
                Try
                    LL.Core.LlPrintEnd(0)
                    LL.Core.LlPreviewDeleteFiles(prvFile, LocalApplicationDataFolder())
                Catch
                End Try
            End If
        Catch ex As LL_Exporting_Exception
            If bstarted Then
                Try
                    LL.Core.LlPrintEnd(0)
                    LL.Core.LlPreviewDeleteFiles(prvFile, LocalApplicationDataFolder())
                Catch
                End Try
            End If
            XtraMessageBox.Show(ex.Message, TranslatingService.Translate("Information"), MessageBoxButtons.OK,
                                  MessageBoxIcon.Information)
        Catch ex As Exception
            If bstarted Then
                Try
                    LL.Core.LlPrintEnd(0)
                Catch
                End Try
            End If
            XtraMessageBox.Show(TranslatingService.Translate("Information: ") & ex.Message & vbCrLf & vbCrLf &
                                TranslatingService. _
                                    Translate("This information was generated by a List & Label custom exception."),
                                TranslatingService.Translate("Information"), MessageBoxButtons.OK,
                                MessageBoxIcon.Information)

            Throw New Exception(ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Used for Take4. It starts the job in export mode with the PRV format, writing quietly to
    ''' config.Filename in config.Location, and uses that location as the preview temp path.
    ''' </summary>
    Private Sub PrintPreview(ByRef config As PrintConfiguration, wHandle As IntPtr)
        LL.Core.LlPrintWithBoxStart(LlProject.List, m_prjFileName, LlPrintMode.Export, LlBoxType.None, wHandle,
                                    "Printing report...")

        LL.Core.LlPrintSetOptionString(LlPrintOptionString.Export, "PRV")
        LL.Core.LlXSetParameter(LlExtensionType.Export, "PRV", "Export.File", config.Filename)
        LL.Core.LlXSetParameter(LlExtensionType.Export, "PRV", "Export.Path", config.Location)
        LL.Core.LlXSetParameter(LlExtensionType.Export, "PRV", "Export.Quiet", "1")
        LL.Core.LlSetOptionString(LlOptionString.FormatFilter, "PRN;PDF;PICTURE_EMF;PICTURE_JPEG;PICTURE_PNG;PICTURE_TIFF;TTY")
        LL.Core.LlSetOptionString(LlOptionString.DefaultPreviewFileName, config.Filename)
        LL.Core.LlPreviewSetTempPath(config.Location)
    End Sub


    ''' <summary>
    ''' Druckt eine Positionen
    ''' </summary>
    Private Sub PrintPage(ByRef bPrintMode As PrintConfiguration, wHandle As IntPtr, ByVal posIndex As Integer, prvFile As String, ByRef TargetFormat As String, ByRef bprintStarted As Boolean, printAll As Boolean, Optional ByVal bWithOptionDialog As Boolean = True)
        ' Holds 1, so the first-page block below runs on every call.
        Dim endLoop As Integer = 1
        Dim TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' Read by column name; it becomes the default export file name in the user's Documents
        ' folder.
        Dim shortDescription As String = CStr(m_ProjectInfos.Rows(0)("ShortDescription"))
        ' PageCounter is advanced once here for the first page and again after it. For example,
        ' starting at 0 with TotalPage 3, the first page shows 1 of 3 and the page after it shows
        ' 2 of 3.
        bPrintMode.PageCounter += 1

        ' Without a known total, both counters are "-1" for the first page; the second pair of
        ' assignments below is made regardless of TotalPage.
        If bPrintMode.TotalPage > 0 Then
            LL.Variables.Add("CurrentPageAdvanced", bPrintMode.PageCounter.ToString())
            LL.Variables.Add("TotalPageAdvanced", bPrintMode.TotalPage.ToString())
        Else
            LL.Variables.Add("CurrentPageAdvanced", "-1")
            LL.Variables.Add("TotalPageAdvanced", "-1")
        End If

        'Output to printer 
        If posIndex = 0 Then
            Dim prvFileCopy As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), shortDescription)

            ' Take5 starts in preview mode; the preview goes to prvFile with the local application
            ' data folder as temp path, and TargetFormat becomes PRV.
            If bPrintMode.PrintOptions = PrintOptions.Take5 Then
                '' skip the modal preview dialog because of the documentview 
                LL.Core.LlPrintWithBoxStart(LlProject.List, m_prjFileName, LlPrintMode.Preview, LlBoxType.NormalWait, wHandle, TranslatingService.Translate("Printing report..."))

                TargetFormat = "PRV"

                LL.Core.LlSetOptionString(LlOptionString.DefaultExportFileName, prvFileCopy)
                LL.Core.LlSetOptionString(LlOptionString.FormatFilter, "PRN;PDF;PICTURE_EMF;PICTURE_JPEG;PICTURE_PNG;PICTURE_TIFF;TTY")
                LL.Core.LlSetOptionString(LlOptionString.DefaultPreviewFileName, prvFile)
                LL.Core.LlPreviewSetTempPath(LocalApplicationDataFolder())
            ElseIf bPrintMode.PrintOptions = PrintOptions.Take3 Then
                '' Print to paper
                LL.Core.LlPrintWithBoxStart(LlProject.List, m_prjFileName, LlPrintMode.Export, LlBoxType.NormalWait, wHandle, TranslatingService.Translate("Printing report..."))

                If File.Exists(m_printerSettings) Then
                    LL.Core.LlPrintCopyPrinterConfiguration(m_printerSettings, LlPrinterConfiguration.Restore)
                End If

                If bWithOptionDialog Then
                    LL.Core.LlPrintOptionsDialog(wHandle, TranslatingService.Translate("Print report"))
                End If
                bprintStarted = True

                'Get TargetFormat
                TargetFormat = LL.Core.LlPrintGetOptionString(LlPrintOptionString.Export)

                LL.Core.LlSetOptionString(LlOptionString.DefaultExportFileName, prvFileCopy)
                LL.Core.LlSetOptionString(LlOptionString.FormatFilter, "PRN;PDF;PICTURE_EMF;PICTURE_JPEG;PICTURE_PNG;PICTURE_TIFF;TTY")
                LL.Core.LlSetOptionString(LlOptionString.DefaultPreviewFileName, prvFile)

                LL.Core.LlPreviewSetTempPath(LocalApplicationDataFolder())
            ElseIf bPrintMode.PrintOptions = PrintOptions.Take4 Then
                '' Print to paper
                If File.Exists(m_printerSettings) Then
                    LL.Core.LlPrintCopyPrinterConfiguration(m_printerSettings, LlPrinterConfiguration.Restore)
                End If

                bprintStarted = True
                PrintPreview(bPrintMode, wHandle)
            End If
        End If

        ' Set for every mode, so PrintCurrPosition always ends the job after this returns.
        bprintStarted = True

        If (endLoop <> 0) Then
            LL.Variables.Add("IsFirstPage", True)

            ' LlPrint is repeated until it returns True; the project-info fields are then printed
            ' through LL_DefineFields(True).
            While Not LL.Core.LlPrint()
            End While

            bPrintMode.PageCounter += 1

            LL.Variables.Add("CurrentPageAdvanced", bPrintMode.PageCounter.ToString())
            LL.Variables.Add("TotalPageAdvanced", bPrintMode.TotalPage.ToString())

            LL_DefineFields(True)
        End If

        LL.Variables.Add("IsFirstPage", False)
        'print table 0 at first
        If Not bEmptySite Then
            While Not LL.Core.LlPrint()
            End While

            PrintTable(LL, m_dtDetailsTable0, True, bPrintMode)
        End If
    End Sub

    ''' <summary>
    ''' Druckt die ganze Stückliste
    ''' </summary>
    Public Overrides Sub StartPrinting(ByRef mpOption As PrintConfiguration, wHandle As IntPtr)
        ' The order matters: variables first, then fields, layout variables and the details data.
        ' The details data step also re-adds bShutoff from the scanned rows. Only then does
        ' PrintCurrPosition print, after which LL is disposed.
        LL_DefineVariables()  'LL-Variablen vordefinieren
        LL_DefineFields(False)

        PreDefineVariables(LL)
        PreDefineLayoutVariables(LL)
        LL_DefineDataForPrint(LL, False)

        PrintCurrPosition(mpOption, wHandle)
        DirectCast(LL, IDisposable).Dispose()
    End Sub

    Public Overrides Sub StartPrinting(mpOption As PrintOptions, wHandle As IntPtr)
        ' Wraps the plain option in a new PrintConfiguration whose other members keep their
        ' defaults, and forwards it to the ByRef overload.
        Dim bpreview As New PrintConfiguration()
        bpreview.PrintOptions = mpOption

        StartPrinting(bpreview, wHandle)
    End Sub

#End Region

End Class
