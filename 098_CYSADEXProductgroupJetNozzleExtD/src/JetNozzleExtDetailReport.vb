' Builds a List & Label detail report for one jet nozzle data object by overriding the hooks of
' ProductDataDetailReportBase. DefineLayout places every report element as coordinate variables,
' DefineVariables sets titles and flags, DefinePhotos picks photo files, and the Create… functions
' extend the base tables with input, data and result rows. OperationType of the data object ("A"
' or "B") drives almost every branch, and CoolHeatOpID turns it into one of five operation cases
' that photos and titles share. DefineVariables reads back "Picture_2.Show", so that variable must
' already exist when it runs.
Imports System.Linq
Imports evrilix.ListLabel23
Imports CommonServiceLocator

Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Data.Models
Imports CYSADEX.Core.Model.Positions
Imports Tools.Interchange

''' <summary>
''' Detail report over a JetNozzleExtData object. The base class receives the same settings and
''' translation services, and the overrides below only add to its tables and variables.
''' </summary>
Public Class JetNozzleExtDetailReport
    Inherits ProductDataDetailReportBase

#Region "Fields"

    ''' <summary>
    ''' Data object the report is built from. It is set in the constructor and cleared in Dispose,
    ''' so any member that reads it after Dispose meets Nothing.
    ''' </summary>
    Private _DataObject As JetNozzleExtData

#End Region

#Region "Properties"

    ''' <summary>
    ''' Exposes the private jet nozzle object through the base type's interface.
    ''' </summary>
    Public Overrides ReadOnly Property DataObject As IProductData
        Get
            Return _DataObject
        End Get
    End Property

    ''' <summary>
    ''' Used only to read the units settings whose SystemOfUnitsShortCut sets up each clsUnits
    ''' converter below.
    ''' </summary>
    Private _settingsService As CYSADEX.Core.Settings.ISettingsService
    ''' <summary>
    ''' Supplies every user-visible label and header text in this report.
    ''' </summary>
    Private _translationService As ITranslatingService

#End Region

#Region "Construction/Initialization"

    ''' <summary>
    ''' The base class gets both services first, then this class keeps its own references and the
    ''' data object.
    ''' </summary>
    Public Sub New(ByVal value As JetNozzleExtData, settingsService As CYSADEX.Core.Settings.ISettingsService, translationService As ITranslatingService)

        MyBase.New(settingsService, translationService)
        _settingsService = settingsService
        _translationService = translationService
        _DataObject = value

    End Sub

#End Region

#Region "Base Overrides"

    ''' <summary>
    ''' Turns page positions into report variables. The tops of six stacked parts are worked out
    ''' from the option table's row count, and each element's Left/Top/Width/Height/Show is then
    ''' derived from those tops, from the wizard flag and from the operation type.
    ''' </summary>
    Protected Overrides Sub DefineLayout(LL As ListLabel, WizardDataAvailable As Boolean)

        ' Fixed to Diffusor here, so every comparison with pt below resolves from that value.
        Dim pt As Tools.Interchange.OrderCode.eProductGroupType = Tools.Interchange.OrderCode.eProductGroupType.Diffusor

        ' Extra height taken away from or added to pictures and parts when wizard data is present,
        ' for example 80 - 15*4/3 = 60 for picture widths.
        Dim UEnlargeCeiling As Double = 15
        LL.Variables.Add("UEnlargeCeiling", UEnlargeCeiling)

        ' calculate content height
        Dim heightOCTable = Math.Max(-17, 3.4 * m_dtOCOptionsTable.Rows.Count - 44)

        ' heightOCTable is 3.4 per option-table row minus 44, but never below -17. With 10 rows it
        ' is 34 - 44 = -10; with 5 rows it is 17 - 44 = -27, which is clamped to -17, so from 7
        ' rows downward the parts no longer move up.
        LL.Variables.Add("UOCTableHeight", heightOCTable)

        ' Part 1
        Dim part1Top As Double = heightOCTable + If(WizardDataAvailable, 82, 90)

        ' Part 2
        Dim part2Top As Double = part1Top + If(WizardDataAvailable, 30 + UEnlargeCeiling, 65) + 0

        ' Part 3
        Dim part3Top As Double = part2Top + 36

        ' Part 4
        Dim part4Top As Double = part3Top + If(WizardDataAvailable, 61 - UEnlargeCeiling, 40)

        ' Part 5
        Dim part5Top As Double = part4Top + 28

        ' Part 6
        Dim part6Top As Double = part5Top + 23

        ' Worked tops for 10 option rows (heightOCTable -10). With wizard data: part1 72, part2
        ' 72+30+15 = 117, part3 153, part4 153+46 = 199, part5 227, part6 250. Without wizard
        ' data: 80, 145, 181, 221, 249, 272. Only parts 1–4 are exported here; parts 5 and 6 are
        ' used directly in the element tops below.
        LL.Variables.Add("UPart1_Top", part1Top)
        LL.Variables.Add("UPart2_Top", part2Top)
        LL.Variables.Add("UPart3_Top", part3Top)
        LL.Variables.Add("UPart4_Top", part4Top)

        ' Only type "A" counts as cooling.
        Dim hasCoolingOperation As Boolean = Me._DataObject.OperationType = "A"
        ' Both "A" and "B" count as heating, so type "A" sets both flags and type "B" sets only
        ' this one.
        Dim hasHeatingOperation As Boolean = (Me._DataObject.OperationType = "A" Or Me._DataObject.OperationType = "B")

        LL.Variables.Add("Picture_1Titel.Left", 17)
        ' With pt being Diffusor, the title sits at part3Top when wizard data exists and at
        ' part1Top otherwise, in each case 5 units above the picture it labels.
        LL.Variables.Add("Picture_1Titel.Top", If((pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor) And WizardDataAvailable, part3Top, If(WizardDataAvailable, part2Top, part1Top)) - 5)
        ' 80 wide normally, 60 with wizard data (15*4/3 = 20 taken off).
        LL.Variables.Add("Picture_1Titel.Width", 80 - If(WizardDataAvailable, UEnlargeCeiling * 4 / 3, 0))

        ' With wizard data this title becomes a narrow 7-wide, 75-high strip on the left; without
        ' it, it is a normal 80-wide, 7-high title in the right column.
        LL.Variables.Add("Picture_2Titel.Left", If(WizardDataAvailable, 17, 112))
        LL.Variables.Add("Picture_2Titel.Top", part1Top - If(WizardDataAvailable, 0, 5))
        LL.Variables.Add("Picture_2Titel.Width", If(WizardDataAvailable, 7, 80))
        ' 60 + 15 = 75 high with wizard data, 7 otherwise.
        LL.Variables.Add("Picture_2Titel.Height", If(WizardDataAvailable, 60 + UEnlargeCeiling, 7))
        LL.Variables.Add("Picture_2Titel.Show", True)

        ' True only when wizard data exists and the type is "A", since only "A" sets both
        ' operation flags.
        LL.Variables.Add("Picture_3Titel.Show", (pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor) And WizardDataAvailable And hasCoolingOperation And hasHeatingOperation)
        LL.Variables.Add("Picture_3Titel.Left", 112)
        LL.Variables.Add("Picture_3Titel.Top", If((pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor) And WizardDataAvailable, part3Top, If(WizardDataAvailable, part2Top, part1Top)) - 5)
        LL.Variables.Add("Picture_3Titel.Width", 80 - If(WizardDataAvailable, UEnlargeCeiling * 4 / 3, 0))

        'Locate the photos above the pictures
        LL.Variables.Add("Acoustics_Titel.Show", False)
        LL.Variables.Add("Acoustics_Titel.Left", 112)
        LL.Variables.Add("Acoustics_Titel.Top", part1Top - 5)
        LL.Variables.Add("Acoustics_Titel.Width", 80)
        LL.Variables.Add("Acoustics_Titel.Height", 7)

        'Vertical heating, Variant '
        LL.Variables.Add("Picture_1.Left", 17)
        ' Uses the same top as Picture_1Titel without its -5 offset, so title and picture stay
        ' stacked.
        LL.Variables.Add("Picture_1.Top", If((pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor) And WizardDataAvailable, part3Top, If(WizardDataAvailable, part2Top, part1Top)))
        LL.Variables.Add("Picture_1.Width", 80 - If(WizardDataAvailable, UEnlargeCeiling * 4 / 3, 0))
        ' 45 high with wizard data (60 - 15), otherwise 60.
        LL.Variables.Add("Picture_1.Height", 60 - If(WizardDataAvailable, UEnlargeCeiling, 0))

        ' DrawBitmap is switched off for all three pictures; their paths are set in DefinePhotos.
        LL.Variables.Add("Picture_1.DrawBitmap", False)

        'Cooling 30 - 31 - 45' 
        LL.Variables.Add("Picture_2.Left", If(WizardDataAvailable, 21, 112))
        LL.Variables.Add("Picture_2.Top", part1Top)
        ' 40 + 15*3/4 = 51.25 wide with wizard data, 80 otherwise.
        LL.Variables.Add("Picture_2.Width", If(WizardDataAvailable, 40 + UEnlargeCeiling * 3 / 4, 80))
        ' 75 high with wizard data, 61 otherwise.
        LL.Variables.Add("Picture_2.Height", 60 + If(WizardDataAvailable, UEnlargeCeiling, 1))

        LL.Variables.Add("Picture_2.DrawBitmap", False)

        'Isothermal 5 - 6' 
        LL.Variables.Add("Picture_3.Left", 112)
        ' Moves down one part when wizard data exists: part3Top instead of part2Top.
        LL.Variables.Add("Picture_3.Top", If(WizardDataAvailable, part3Top, part2Top))
        LL.Variables.Add("Picture_3.Width", 80 - If(WizardDataAvailable, UEnlargeCeiling * 4 / 3, 0))
        LL.Variables.Add("Picture_3.Height", 60 - If(WizardDataAvailable, UEnlargeCeiling, 0))

        LL.Variables.Add("Picture_3.DrawBitmap", False)

        LL.Variables.Add("DataTable0.Show", True)
        ' Swaps columns with the wizard layout: right column (112) with wizard data, left column
        ' (17) without it.
        LL.Variables.Add("DataTable0.Left", If(WizardDataAvailable, 112, 17))
        LL.Variables.Add("DataTable0.Top", part2Top)
        LL.Variables.Add("DataTable0.Width", 80)
        LL.Variables.Add("DataTable0.Height", 30)
        LL.Variables.Add("DataTable0.ShowGrid", False)
        LL.Variables.Add("DataTable0.HeaderShow", False)
        LL.Variables.Add("DataTable0.HeaderAlign", 0)
        LL.Variables.Add("DataTable0.HeaderWidth", 80)
        LL.Variables.Add("DataTable0.NameWidth", 52)
        LL.Variables.Add("DataTable0.NameShow", True)
        LL.Variables.Add("DataTable0.ValueWidth", 30)
        LL.Variables.Add("DataTable0.ValueShow", True)

        Dim hasNormalVerticalHeating As Boolean = False
        Dim hasIsothermalHeating As Boolean = False

        ' pt is Diffusor, so this always runs. Type "A" shows both the vertical and the isothermal
        ' tables, "B" only the vertical one, and any other type shows neither.
        If pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor OrElse pt = Tools.Interchange.OrderCode.eProductGroupType.JetPlate Then
            Select Case Me._DataObject.OperationType

                Case "A"
                    hasNormalVerticalHeating = True
                    hasIsothermalHeating = True
                Case "B"
                    hasNormalVerticalHeating = True
                Case Else

            End Select
        End If

        ' Visible for types "A" and "B".
        LL.Variables.Add("DataTable1.Show", hasNormalVerticalHeating)
        ' Left column whenever a heating operation exists, that is for "A" and "B"; 112 for any
        ' other type.
        LL.Variables.Add("DataTable1.Left", If(Not hasHeatingOperation, 112, 17))
        LL.Variables.Add("DataTable1.Top", part3Top)
        LL.Variables.Add("DataTable1.Width", 80)
        LL.Variables.Add("DataTable1.Height", 40)
        LL.Variables.Add("DataTable1.ShowGrid", False)
        LL.Variables.Add("DataTable1.HeaderShow", True)
        LL.Variables.Add("DataTable1.HeaderAlign", 0)
        LL.Variables.Add("DataTable1.HeaderWidth", 80)
        LL.Variables.Add("DataTable1.NameWidth", 52)
        LL.Variables.Add("DataTable1.NameShow", True)
        LL.Variables.Add("DataTable1.ValueWidth", 30)
        LL.Variables.Add("DataTable1.ValueShow", True)

        ' Visible only for type "A".
        LL.Variables.Add("DataTable2.Show", hasIsothermalHeating)
        LL.Variables.Add("DataTable2.Left", 112)
        ' Three cases. Wizard data with cooling gives part4Top. Either one alone gives part3Top.
        ' Neither gives part1Top + 20, which is 100 in the 10-row example without wizard data.
        LL.Variables.Add("DataTable2.Top", If(WizardDataAvailable And hasCoolingOperation, part4Top, If(WizardDataAvailable Or hasCoolingOperation, part3Top, part1Top + 20)))
        LL.Variables.Add("DataTable2.Width", 80)
        LL.Variables.Add("DataTable2.Height", 40)

        LL.Variables.Add("DataTable2.ShowGrid", False)
        LL.Variables.Add("DataTable2.HeaderShow", True)
        LL.Variables.Add("DataTable2.HeaderAlign", 0)
        LL.Variables.Add("DataTable2.HeaderWidth", 80)
        LL.Variables.Add("DataTable2.NameWidth", 52)
        LL.Variables.Add("DataTable2.NameShow", True)
        LL.Variables.Add("DataTable2.ValueWidth", 30)
        LL.Variables.Add("DataTable2.ValueShow", True)

        'Hat keine OptionTable 'NEIN
        LL.Variables.Add("DataTable3.Show", False)
        ' Tables 3 and 4 are defined with zero size and hidden so that the report still finds
        ' every variable it refers to.
        LL.Variables.Add("DataTable3.Left", 0)
        LL.Variables.Add("DataTable3.Top", 0)
        LL.Variables.Add("DataTable3.Width", 0)
        LL.Variables.Add("DataTable3.Height", 0)
        LL.Variables.Add("DataTable3.ShowGrid", False)
        LL.Variables.Add("DataTable3.HeaderShow", False)
        LL.Variables.Add("DataTable3.HeaderAlign", 0)
        LL.Variables.Add("DataTable3.HeaderWidth", 0)
        LL.Variables.Add("DataTable3.NameWidth", 0)
        LL.Variables.Add("DataTable3.NameShow", False)
        LL.Variables.Add("DataTable3.ValueWidth", 0)
        LL.Variables.Add("DataTable3.ValueShow", False)

        'EBP 4 Tabelle is hidden '
        LL.Variables.Add("DataTable4.Show", False)
        LL.Variables.Add("DataTable4.Left", 0)
        LL.Variables.Add("DataTable4.Top", 0)
        LL.Variables.Add("DataTable4.Width", 0)
        LL.Variables.Add("DataTable4.Height", 0)
        LL.Variables.Add("DataTable4.ShowGrid", False)
        LL.Variables.Add("DataTable4.HeaderShow", False)
        LL.Variables.Add("DataTable4.HeaderAlign", 0)
        LL.Variables.Add("DataTable4.HeaderWidth", 0)
        LL.Variables.Add("DataTable4.NameWidth", 0)
        LL.Variables.Add("DataTable4.NameShow", False)
        LL.Variables.Add("DataTable4.ValueWidth", 0)
        LL.Variables.Add("DataTable4.ValueShow", False)

        'Diffusor nicht und Druckverlustserror also not certified Textposition in X-Value42
        Dim hasIsothermal As Boolean = False
        ' An axial result exists only when the needed axial pressure-drop texts are non-empty:
        ' both heating and cooling for "A", heating alone for "B". CreateResultDataTable uses the
        ' same test, so the header chosen next matches the rows that table flags as first.
        Select Case Me._DataObject.OperationType

            Case "A"
                hasIsothermal = (Not String.IsNullOrEmpty(_DataObject.PressureDropAxialHeatingDisplay) AndAlso Not String.IsNullOrEmpty(_DataObject.PressureDropAxialCoolingDisplay))
            Case "B"
                hasIsothermal = (Not String.IsNullOrEmpty(_DataObject.PressureDropAxialHeatingDisplay))
            Case Else

        End Select

        LL.Variables.Add("ResultFirstTable.Show", True)
        LL.Variables.Add("ResultFirstTable.ShowGrid", True)
        ' The header says "Axial Installation" when axial results exist, otherwise "Branch
        ' Installation", because the first table then holds the branch rows.
        LL.Variables.Add("ResultFirstTable.Header", If(hasIsothermal, _translationService.Translate("Axial Installation"), _translationService.Translate("Branch Installation")))
        LL.Variables.Add("ResultFirstTable.Left", 17)
        ' With pt being Diffusor, this is part5Top when wizard data exists and the type is "A",
        ' and part4Top otherwise.
        LL.Variables.Add("ResultFirstTable.Top", If(pt = Tools.Interchange.OrderCode.eProductGroupType.JetPlate Or pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor, If(WizardDataAvailable And hasCoolingOperation And hasHeatingOperation, part5Top, part4Top), part3Top))

        LL.Variables.Add("ResultFirstTable.Width", 80)

        LL.Variables.Add("ResultFirstTable.NameWidth", 31)
        ' With pt being Diffusor, the width is 6 + 12 = 18 when heating exists and 18 + 6 + 12 =
        ' 36 when it does not. Column 1 (cooling) is shown only for type "A".
        LL.Variables.Add("ResultFirstTable.par1Width", If(pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor, (If(hasHeatingOperation, 0, 18) + 6), 0) + 12.0)
        LL.Variables.Add("ResultFirstTable.par1Show", If(pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor, hasCoolingOperation, True))

        ' Mirrors par1: 18 wide when cooling exists ("A") and 36 for "B". Column 2 (heating) shows
        ' for "A" and "B".
        LL.Variables.Add("ResultFirstTable.par2Width", If(pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor, (If(hasCoolingOperation, 0, 18) + 6), 0) + 12.0)
        LL.Variables.Add("ResultFirstTable.par2Show", If(pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor, hasHeatingOperation, True))
        ' A third column is shown only for product groups other than Diffusor.
        LL.Variables.Add("ResultFirstTable.par3Show", Not (pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor))

        LL.Variables.Add("ResultSecondTable.Show", True)
        LL.Variables.Add("ResultSecondTable.ShowGrid", True)
        ' True places this table in the left column under the first one; False places it beside it
        ' at 112.
        LL.Variables.Add("ResultSecondTable.Left", If(bIsOneResultTable, 17, 112))
        LL.Variables.Add("ResultSecondTable.Top", If(pt = Tools.Interchange.OrderCode.eProductGroupType.JetPlate Or pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor, If(WizardDataAvailable And hasCoolingOperation And hasHeatingOperation, part5Top, part4Top), part3Top))

        LL.Variables.Add("ResultSecondTable.Width", 80)
        LL.Variables.Add("ResultSecondTable.NameShow", True)

        LL.Variables.Add("ResultSecondTable.NameWidth", 31)

        ' Blanks every header slot 1–9 and par slot 1–8 first. Header1 and par1–par3 are then
        ' added again with real values after the loop, so keep that order or the blanks will be
        ' the values left standing.
        For i = 1 To 9
            LL.Variables.Add(String.Format("ResultSecondTable.Header{0}", i), "")
            LL.Variables.Add(String.Format("ResultSecondTable.Header{0}Width", i), 0)
            LL.Variables.Add(String.Format("ResultSecondTable.Header{0}Show", i), False)
            If i < 9 Then
                LL.Variables.Add(String.Format("ResultSecondTable.par{0}Width", i), 0)
                LL.Variables.Add(String.Format("ResultSecondTable.par{0}Show", i), False)
                LL.Variables.Add(String.Format("ResultSecondTable.par{0}Bold", i), False)
            End If
        Next
        ' The second table always holds branch results, whichever header the first table got.
        LL.Variables.Add("ResultSecondTable.Header1", _translationService.Translate("Branch Installation"))
        LL.Variables.Add("ResultSecondTable.Header1Width", 80)
        LL.Variables.Add("ResultSecondTable.Header1Show", True)

        LL.Variables.Add("ResultSecondTable.par1Width", If(pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor, (If(hasHeatingOperation, 0, 18) + 6), 0) + 12.0)
        LL.Variables.Add("ResultSecondTable.par1Show", If(pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor, hasCoolingOperation, True))

        LL.Variables.Add("ResultSecondTable.par2Width", If(pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor, (If(hasCoolingOperation, 0, 18) + 6), 0) + 12.0)
        LL.Variables.Add("ResultSecondTable.par2Show", If(pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor, hasHeatingOperation, True))

        LL.Variables.Add("ResultSecondTable.par3Width", 12.0)
        LL.Variables.Add("ResultSecondTable.par3Show", Not (pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor))

        ' The layout block is shown only with wizard data. Its height is 45 + 27 = 72 then, and 32
        ' otherwise.
        LL.Variables.Add("layout.Show", WizardDataAvailable)
        LL.Variables.Add("layout.Align", 2)
        LL.Variables.Add("layout.Left", 65)
        LL.Variables.Add("layout.Top", part1Top)
        LL.Variables.Add("layout.Width", 42)

        LL.Variables.Add("layout.Height", If(WizardDataAvailable, 45 + 27, 32))
        LL.Variables.Add("layoutValues.Show", False)
        LL.Variables.Add("layoutValues.Left", 112)
        ' Since pt is Diffusor, the first condition is false and the top resolves to part1Top.
        LL.Variables.Add("layoutValues.Top", If(Not (pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor) And Not WizardDataAvailable, part2Top, part1Top))
        LL.Variables.Add("layoutValues.Width", 80)
        LL.Variables.Add("Specification.Show", True)
        LL.Variables.Add("Specification.Left", 17)
        ' Sits one part below the result tables: part6Top for type "A" with wizard data, otherwise
        ' part5Top.
        LL.Variables.Add("Specification.Top", If(pt = Tools.Interchange.OrderCode.eProductGroupType.JetPlate Or pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor, If(WizardDataAvailable And hasCoolingOperation And hasHeatingOperation, part6Top, part5Top), part4Top))

        LL.Variables.Add("InfoText.Top", 0)

        LL.Variables.Add("Diagram_1.Show", False)
        LL.Variables.Add("Diagram_2.Show", False)

    End Sub

    ''' <summary>
    ''' Sets texts and flags that do not depend on positions: table headers, picture titles, the
    ''' product group number and cleared warning and info-text variables.
    ''' </summary>
    Protected Overrides Sub DefineVariables(LL As ListLabel, WizardDataAvailable As Boolean)

        Dim pt As Tools.Interchange.OrderCode.eProductGroupType = Tools.Interchange.OrderCode.eProductGroupType.Diffusor

        ' Exported as the integer value of the enum so the report can branch on it.
        LL.Variables.Add("DiffuserType", CInt(pt))

        'Important Text And Titel 01/02/2023
        Dim coolingText As String = ""

        ' Table 1 is headed "Cooling" for "A" and "Vertical heating" for "B"; any other type
        ' leaves it empty.
        Select Case Me._DataObject.OperationType

            Case "A"
                coolingText = _translationService.Translate("Cooling")
            Case "B"
                coolingText = _translationService.Translate("Vertical heating")
            Case Else

        End Select

        LL.Variables.Add("DataTable0.Header", "")
        LL.Variables.Add("DataTable1.Header", coolingText)

        LL.Variables.Add("DataTable1.HeaderValue", "")

        LL.Variables.Add("DataTable2.Header", _translationService.Translate("Heating"))

        Dim picture1TitleText As String = String.Empty
        ' Heating_Vertical gives "Vertical heating", the two isothermal cases give "Isothermal",
        ' and the two non-isothermal cooling cases fall to "Cooling". A type other than "A" or "B"
        ' also gets "Vertical heating", because CoolHeatOpID defaults to Heating_Vertical.
        Select Case CoolHeatOpID()
            Case CoolHeatOperationIsothermal.Heating_Vertical
                picture1TitleText = _translationService.Translate("Vertical heating")
            Case CoolHeatOperationIsothermal.CoolingHeatingIsothermalAirSingleSide, CoolHeatOperationIsothermal.CoolingHeatingIsothermalAirTowardsEachOther
                picture1TitleText = _translationService.Translate("Isothermal")
            Case Else
                picture1TitleText = _translationService.Translate("Cooling")
        End Select

        LL.Variables.Add("Picture_1Titel.Text", picture1TitleText)

        ' Wizard data wins. Without it, the Diffusor value of pt selects "Heating".
        Dim picture2TitleText As String
        If WizardDataAvailable Then
            picture2TitleText = _translationService.Translate("Room wizard results")
        ElseIf pt = Tools.Interchange.OrderCode.eProductGroupType.Diffusor Then
            picture2TitleText = _translationService.Translate("Heating")
        Else
            picture2TitleText = _translationService.Translate("Diffusers arrangement")
        End If

        LL.Variables.Add("Picture_2Titel.Text", picture2TitleText)
        LL.Variables.Add("Picture_2Titel.showgrid", True)

        ' Reads the existing "Picture_2.Show" variable back and compares its text to "1". The
        ' title's Show is set again only in that case, so this depends on that variable having
        ' been added before this method runs.
        If LL.Variables.Item("Picture_2.Show").ToString() = "1" Then
            LL.Variables.Add("Picture_2Titel.Show", True)
        End If
        Dim layoutValues As String = ""
        LL.Variables.Add("layoutValues.Text", layoutValues)

        LL.Variables.Add("DataObject.Cancel", False)


        'NEU   Setzen / Zurücksetzen Warnkennzeichen für Rechnung verworfen
        LL.Variables.Add("DataObject.IsCooling", False)


        'NEU   Setzen / Zurücksetzen Warnkennzeichen für Rechnung verworfen
        LL.Variables.Add("DataObject.IsHeating", False)

        '----------------------------------------------------------------
        ' Variables to show an Infotext in the middle of the page.
        LL.Variables.Add("ShowInfoText", False)
        LL.Variables.Add("InfoText", String.Empty)
    End Sub

    ' Returns the large or else the small file name of a medium.
    Private Function GetLargeOrSmall(m As CYSADEX.Data.Models.MediumLegacy) As String
        ' Returns the large file name lower-cased when it has text, else the small one, else an
        ' empty string that callers skip.
        Dim LargeOrSmall As String = String.Empty
        If Not String.IsNullOrWhiteSpace(m.FileLarge) Then
            LargeOrSmall = m.FileLarge.ToLowerInvariant()
        ElseIf Not String.IsNullOrWhiteSpace(m.FileSmall) Then
            LargeOrSmall = m.FileSmall.ToLowerInvariant()
        End If
        Return LargeOrSmall
    End Function

    ''' <summary>
    ''' Chooses the photo files for the four picture slots. The operation case sets two photo keys,
    ''' the series' media are scanned for matches, and the file names are turned into paths before
    ''' they are exported.
    ''' </summary>
    Protected Overrides Sub DefinePhotos(LL As ListLabel, WizardDataAvailable As Boolean)

        Dim LogoPath As String = ""
        Dim PicturePath1 As String = ""
        Dim PicturePath2 As String = ""
        Dim PicturePath3 As String = ""

        Dim defaultFile As String = ""
        Dim coolingHeatingPhoto2 As String = ""
        Dim coolingHeatingPhoto3 As String = ""

        Dim showInfoText = False

        ' Example: type "A", DeltaTCool 0, blowing against each other, gives
        ' CoolingHeatingIsothermalAirTowardsEachOther, so keys "ITEO" and "WTEO" are looked up and
        ' the info picture is shown. Heating_Vertical sets only the second key and leaves
        ' showInfoText False.
        Select Case CoolHeatOpID()

            Case CoolHeatOperationIsothermal.CoolingHeatingAirSingleSide
                coolingHeatingPhoto2 = "CSS"
                coolingHeatingPhoto3 = "WSS"
                showInfoText = True
            Case CoolHeatOperationIsothermal.CoolingHeatingAirTowardsEachOther
                coolingHeatingPhoto2 = "CTEO"
                coolingHeatingPhoto3 = "WTEO"
                showInfoText = True
            Case CoolHeatOperationIsothermal.CoolingHeatingIsothermalAirTowardsEachOther
                coolingHeatingPhoto2 = "ITEO"
                coolingHeatingPhoto3 = "WTEO"
                showInfoText = True
            Case CoolHeatOperationIsothermal.CoolingHeatingIsothermalAirSingleSide
                coolingHeatingPhoto2 = "ISS"
                coolingHeatingPhoto3 = "WSS"
                showInfoText = True
            Case CoolHeatOperationIsothermal.Heating_Vertical
                coolingHeatingPhoto2 = "WD"
            Case Else
                coolingHeatingPhoto2 = ""
                coolingHeatingPhoto3 = ""
        End Select

        ' Without a data object no media are scanned and all three paths stay empty before path
        ' resolution.
        If _DataObject IsNot Nothing Then
            ' Media are read for the series of the data object's order code. A later match
            ' replaces an earlier one, so the last medium with a given key wins.
            For Each m As CYSADEX.Data.Models.MediumLegacy In MyBase.GetMedia(_DataObject.OrderCode.Serie)
                If m IsNot Nothing Then
                    Dim media = GetLargeOrSmall(m)

                    If Not String.IsNullOrWhiteSpace(media) Then
                        ' A medium whose key matches defaultFile always replaces PicturePath1,
                        ' even after an earlier medium has filled it.
                        If m.PhotoKey.Equals(defaultFile, StringComparison.InvariantCultureIgnoreCase) Then
                            PicturePath1 = media
                        End If
                        ' Otherwise the first medium that has a usable file name fills
                        ' PicturePath1.
                        If PicturePath1.Length = 0 Then
                            PicturePath1 = media
                        End If
                        ' Keys are compared ignoring case, and a medium may fill several slots
                        ' when its key matches more than one.
                        If m.PhotoKey.Equals(coolingHeatingPhoto2, StringComparison.InvariantCultureIgnoreCase) Then PicturePath2 = media
                        If m.PhotoKey.Equals(coolingHeatingPhoto3, StringComparison.InvariantCultureIgnoreCase) Then PicturePath3 = media
                    End If
                End If
            Next
        End If
        ' The logo is read from a fixed file under the application startup folder, which comes
        ' from the environment service found through the service locator.
        LogoPath = IO.Path.Combine(ServiceLocator.Current.GetInstance(Of Core.IEnvironmentService).ApplicationStartupPath.FullName, "Data\LOGO.wmf")
        ' Each file name is turned into a media path by the base class, including names left empty
        ' above.
        PicturePath1 = MyBase.GetMediaPathLegacy(PicturePath1)
        PicturePath2 = MyBase.GetMediaPathLegacy(PicturePath2)
        PicturePath3 = MyBase.GetMediaPathLegacy(PicturePath3)

        With LL.Variables
            .Add("LogoPath", LogoPath)

            .Add("Picture_0.Path", PicturePath1)
            .Add("Picture_0.Show", True)

            .Add("Picture_1.Path", PicturePath2)
            .Add("Picture_1.Show", True)

            .Add("Picture_2.Path", PicturePath3)
            ' The third photo is shown only for the four cooling cases, which set showInfoText.
            .Add("Picture_2.Show", showInfoText)

            ' Picture_3 gets the same path as Picture_2 but stays hidden.
            .Add("Picture_3.Path", PicturePath3)
            .Add("Picture_3.Show", False)

        End With

    End Sub

    ''' <summary>
    ''' The target argument is ignored; the option rows come straight from the data object.
    ''' </summary>
    Protected Overrides Function CreateOptionsTable(Optional target As EOptionTableTarget = EOptionTableTarget.auto) As System.Data.DataTable
        Return _DataObject.CreateOptionsTable()
    End Function

    ''' <summary>
    ''' The table must contain "Parameter" and "Value" columns, as the base input table is expected
    ''' to supply.
    ''' </summary>
    Private Sub AddRowInputDataTable(parameter As String, value As String, ByRef table As DataTable)

        Dim row As DataRow

        row = table.NewRow()
        row("Parameter") = parameter
        row("Value") = value

        table.Rows.Add(row)

    End Sub

    ''' <summary>
    ''' Adds input rows under the base rows in this order: volume flow, distances and discharge
    ''' direction for "A", a one-way discharge row for "B", both duct velocities, and the swirl
    ''' cover state when the D option is present. Values are formatted in the configured system of
    ''' units with a space before the unit.
    ''' </summary>
    Protected Overrides Function CreateInputDataTable(ll As ListLabel, hasWizardData As Boolean) As DataTable

        '' create basic data table
        Dim table = MyBase.CreateInputDataTable(ll, hasWizardData)

        '' initializing units converter
        Dim convUnits = New clsUnits(_settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        '' V
        AddRowInputDataTable(String.Format("{0} V:", _translationService.Translate("Volume flow")), convUnits.valueWithUnitsToString(_DataObject.VolumeFlow.Value, clsUnits.eUnit.VolFlow, " "), table)


        '' X-cube 05.06.2023
        ' Since X-Cube all Jet nozzle have only the cooling operations
        If Me._DataObject.OperationType = "A" Then '
            ' Tabelle "Input data" (oberen Teil des Ausgabebereichs)unter Jet beim ersten Einstieg z.B.für
            '  "Luftauslass: Abstand a, b, h"
            AddRowInputDataTable(String.Format("{0} a:", _translationService.Translate("Distance")), convUnits.valueWithUnitsToString(_DataObject.DistanceA.Value, clsUnits.eUnit.LengthMeterSmall, " "), table)
            ' Distances a, b and h are listed only for type "A".
            AddRowInputDataTable(String.Format("{0} b:", _translationService.Translate("Distance")), convUnits.valueWithUnitsToString(_DataObject.DistanceB.Value, clsUnits.eUnit.LengthMeterSmall, " "), table)
            AddRowInputDataTable(String.Format("{0} h:", _translationService.Translate("Distance")), convUnits.valueWithUnitsToString(_DataObject.DistanceH.Value, clsUnits.eUnit.LengthMeterSmall, " "), table)
            ' X-cube Jet discharge one way

            If _DataObject.BlowingAgainstEachOther = True Then
                ' Against-each-other discharge is listed for "A" when BlowingAgainstEachOther is
                ' True, and one-way discharge otherwise.
                AddRowInputDataTable(String.Format("{0}:", _translationService.Translate("Air discharge")), _translationService.Translate("Discharging towards each other"), table)
            Else
                AddRowInputDataTable(String.Format("{0}:", _translationService.Translate("Luftaustritt")), _translationService.Translate("Air discharge one way"), table)
            End If

        ElseIf Me._DataObject.OperationType = "B" Then ' AFD nur Heizen
            ' Type "B" always lists one-way discharge; any other type adds no discharge row.
            AddRowInputDataTable(String.Format("{0}:", _translationService.Translate("Air discharge")), _translationService.Translate("Air discharge one way"), table)
        End If


        ' The duct velocity labels use the same brace form that CreateDataTable writes into its VL
        ' and ΔtL labels.
        AddRowInputDataTable(String.Format("{0} {1}:", _translationService.Translate("Duct air velocity"), "V{K1}"), convUnits.valueWithUnitsToString(_DataObject.vK1, clsUnits.eUnit.VelInDucts, " "), table)
        AddRowInputDataTable(String.Format("{0} {1}:", _translationService.Translate("Duct air velocity"), "V{K2}"), convUnits.valueWithUnitsToString(_DataObject.vK2, clsUnits.eUnit.VelInDucts, " "), table)
        ''D-Option gehört nicht zur EBP (D-Blendenanordnung)
        If _DataObject.HasDOption = True Then
            ' The cover row appears only when the D option is present, and then states with or
            ' without cover.
            If (_DataObject.HasBobcup = True) Then
                AddRowInputDataTable(String.Format("{0}:", _translationService.Translate("Swirl unit cover")), _translationService.Translate("with cover"), table)
            Else
                AddRowInputDataTable(String.Format("{0}:", _translationService.Translate("Swirl unit cover")), _translationService.Translate("without cover"), table)
            End If
        End If

        '' clean up
        convUnits = Nothing

        Return table

    End Function


    ''' <summary>
    ''' The table must contain "Parameter", "Value1" and "Value2"; Value1 holds cooling and Value2
    ''' heating values.
    ''' </summary>
    Private Sub AddRowDataTable(parameter As String, value1 As String, value2 As String, ByRef table As DataTable)

        Dim row As DataRow

        row = table.NewRow()
        row("Parameter") = parameter
        row("Value1") = value1
        row("Value2") = value2

        table.Rows.Add(row)

    End Sub

    ''' <summary>
    ''' Adds operating-point rows with a cooling column and a heating column, then rewrites short
    ''' label suffixes into brace notation.
    ''' </summary>
    Protected Overrides Function CreateDataTable(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable

        '' create basic data table
        Dim table = MyBase.CreateDataTable(ll, WizardDataAvailable)

        '' initializing units converter
        Dim convUnits = New clsUnits(_settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        '' D-Option gehört nicht zur EBP (D-Blendenanordnung)
        Select Case Me._DataObject.OperationType
            ' Type "A" always gives Δt and α for both columns and H1 for cooling only. The
            ' velocity and temperature rows then depend on the discharge direction.
            Case "A" ' Kühlen - Vertikal - Gegeneinander blasend 
                '' add rows
                AddRowDataTable(String.Format("{0} Δt:", _translationService.Translate("Temperature difference")), convUnits.valueWithUnitsToString(_DataObject.DeltaTCool.Value, clsUnits.eUnit.DeltaT, " "), convUnits.valueWithUnitsToString(_DataObject.DeltaTHeat.Value, clsUnits.eUnit.DeltaT, " "), table)
                AddRowDataTable(String.Format("{0} α:", _translationService.Translate("Angle")), convUnits.valueWithUnitsToString(_DataObject.AlphaCool.Value, clsUnits.eUnit.Alpha, " "), convUnits.valueWithUnitsToString(_DataObject.AlphaHeat.Value, clsUnits.eUnit.Alpha, " "), table)
                ' H1 has no heating value, so its second column stays empty.
                AddRowDataTable(String.Format("{0} H1:", _translationService.Translate("Distance")), convUnits.valueWithUnitsToString(_DataObject.DistanceH1Cool, clsUnits.eUnit.LengthMeterSmall, " "), "", table)
                ' One-way discharge: velocity and Δt at L are given for both columns.
                If _DataObject.BlowingAgainstEachOther = False Then ' 20.07.2023
                    AddRowDataTable(String.Format("{0} VL:", _translationService.Translate("Air velocity")), convUnits.valueWithUnitsToString(_DataObject.AirVelocityAtLCool, clsUnits.eUnit.AirspeedActiveLength, " "), convUnits.valueWithUnitsToString(_DataObject.AirVelocityAtLHeat, clsUnits.eUnit.AirspeedActiveLength, " "), table)
                    AddRowDataTable(String.Format("{0} ΔtL:", _translationService.Translate("Temperature difference")), convUnits.valueWithUnitsToString(_DataObject.DeltaTAtLCool, clsUnits.eUnit.DeltaT, " "), convUnits.valueWithUnitsToString(_DataObject.DeltaTAtLHeat, clsUnits.eUnit.DeltaT, " "), table)
                Else ' Hier die Spalte Heizen für alle leer lassen.
                    ' Against each other: the H1 values fill only the cooling column and the L
                    ' values only the heating column, so each row leaves one column blank.
                    AddRowDataTable(String.Format("{0} VH1:", _translationService.Translate("Air velocity")), convUnits.valueWithUnitsToString(_DataObject.AirVelocityAtH1Cool, clsUnits.eUnit.AirspeedActiveLength, " "), "", table)
                    AddRowDataTable(String.Format("{0} ΔtH1:", _translationService.Translate("Temperature difference")), convUnits.valueWithUnitsToString(_DataObject.DeltaTAtH1Cool, clsUnits.eUnit.DeltaT, " "), "", table)
                    AddRowDataTable(String.Format("{0} VL:", _translationService.Translate("Air velocity")), "", convUnits.valueWithUnitsToString(_DataObject.AirVelocityAtLHeat, clsUnits.eUnit.AirspeedActiveLength, " "), table)
                    AddRowDataTable(String.Format("{0} ΔtL:", _translationService.Translate("Temperature difference")), "", convUnits.valueWithUnitsToString(_DataObject.DeltaTAtLHeat, clsUnits.eUnit.DeltaT, " "), table)
                End If
            ' Type "B" lists only heating values, Δt and the maximum discharge range, with the
            ' second column blank.
            Case "B"
                ' Standard Vertikales Heizen 
                AddRowDataTable(String.Format("{0} Δt:", _translationService.Translate("Temperature difference")), convUnits.valueWithUnitsToString(_DataObject.DeltaTHeat.Value, clsUnits.eUnit.DeltaT, " "), "", table)
                AddRowDataTable(String.Format("{0} LMax:", _translationService.Translate("discharge range")), convUnits.valueWithUnitsToString(_DataObject.DistanceLMax, clsUnits.eUnit.LengthMeterSmall, " "), "", table)

            Case Else
                ' Any other type adds one empty row.
                AddRowDataTable("", "", "", table)
        End Select

        '' clean up
        convUnits = Nothing
        ' Each label suffix is rewritten in place. For example "Temperature difference ΔtL:"
        ' becomes "Temperature difference Δt{L}:", and "Air velocity VH1:" becomes "Air velocity
        ' V{H1}:". A row rewritten by one test no longer ends with the suffix the later tests look
        ' for.
        For Each row As DataRow In table.Rows
            If row("Parameter").ToString().EndsWith("VL:") Then
                row("Parameter") = Replace(row("Parameter").ToString(), "VL:", "V{L}:")
            End If
            If row("Parameter").ToString().EndsWith("VH1:") Then
                row("Parameter") = Replace(row("Parameter").ToString(), "VH1:", "V{H1}:")
            End If
            If row("Parameter").ToString().EndsWith("ΔtH1:") Then
                ' Replace acts on every "H1:" in the label, not only the final one.
                row("Parameter") = Replace(row("Parameter").ToString(), "H1:", "{H1}:")
            End If
            If row("Parameter").ToString().EndsWith("ΔtL:") Then
                ' Likewise every "L:" in the label is bracketed.
                row("Parameter") = Replace(row("Parameter").ToString(), "L:", "{L}:")
            End If
            If row("Parameter").ToString().EndsWith("LMax:") Then
                ' Start 1 and count -1 replace every occurrence, compared by exact characters.
                row("Parameter") = Replace(row("Parameter").ToString(), "Max:", "{Max}:", 1, -1, CompareMethod.Binary)
            End If
        Next

        Return table

    End Function

    ''' <summary>
    ''' The table must contain Name, par1–par8, Dim and isFirstTable. isFirstTable is stored as the
    ''' text "True" or "False", which splits rows between the two result tables.
    ''' </summary>
    Private Sub AddRowResultDataTable(name As String, par1 As String, par2 As String, par3 As String, par4 As String, par5 As String, par6 As String, par7 As String, par8 As String, parDim As String, isFirstTable As String, ByRef table As DataTable)

        Dim row As DataRow

        row = table.NewRow()
        row("Name") = name
        row("par1") = par1
        row("par2") = par2
        row("par3") = par3
        row("par4") = par4
        row("par5") = par5
        row("par6") = par6
        row("par7") = par7
        row("par8") = par8
        row("Dim") = parDim
        row("isFirstTable") = isFirstTable

        table.Rows.Add(row)

    End Sub

    ''' <summary>
    ''' Adds pressure-drop and sound-power rows for cooling and heating. Axial rows, when present,
    ''' go to the first table and push the branch rows to the second. Names are then rewritten into
    ''' brace notation and the table is renamed.
    ''' </summary>
    Protected Overrides Function CreateResultDataTable(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable

        ' create basic data table
        Dim table = MyBase.CreateResultDataTable(ll, WizardDataAvailable)

        '' initializing units converter
        Dim convUnits = New clsUnits(_settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        ' Only "A" and "B" add rows; any other type returns the base rows alone.
        Select Case Me._DataObject.OperationType
            Case "A"
                ' hier „Δp5/6“ und „Δp1/2“, Zeile 1 = Kühl.- und 2. Spalte = Heiz.
                '' Δr muss Δp heissen 09.05.2023
                '' E-blend Seitnanordnung druckverlust fehlt 05.06.2023

                Dim hasIsothermal As Boolean = False

                ' Same axial test as in DefineLayout: both axial pressure-drop texts must be
                ' non-empty.
                If Me._DataObject.OperationType = "A" Then
                    hasIsothermal = (Not String.IsNullOrEmpty(_DataObject.PressureDropAxialHeatingDisplay) AndAlso Not String.IsNullOrEmpty(_DataObject.PressureDropAxialCoolingDisplay))

                End If

                ' Three axial rows (column header, Δp, LWA) flagged "True" go first, and the
                ' branch rows below are then flagged "False". Without axial data the branch rows
                ' take the "True" flag instead, so the first table is never left empty for type
                ' "A".
                If (hasIsothermal = True) Then

                    AddRowResultDataTable("", _translationService.Translate("Cool."), _translationService.Translate("Heat."), "", "", "", "", "", "", "", "True", table)
                    AddRowResultDataTable("Δp", _DataObject.PressureDropAxialCoolingDisplay, _DataObject.PressureDropAxialHeatingDisplay, "", "", "", "", "", "", convUnits.Unit(clsUnits.eUnit.Pressure), "True", table)

                    AddRowResultDataTable("LWA", _DataObject.SoundPowerAxialCoolingDisplay, _DataObject.SoundPowerAxialHeatingDisplay, "", "", "", "", "", "", convUnits.Unit(clsUnits.eUnit.SoundPower), "True", table)

                End If

                '' add rows
                AddRowResultDataTable("", _translationService.Translate("Cool."), _translationService.Translate("Heat."), "", "", "", "", "", "", "", If(hasIsothermal = True, "False", "True"), table)
                ' Δp and LWA values come as ready-made display strings, and the Dim column carries
                ' the unit symbol from the converter.
                AddRowResultDataTable("Δp", _DataObject.PressureDropBranchCoolingDisplay, _DataObject.PressureDropBranchHeatingDisplay, "", "", "", "", "", "", convUnits.Unit(clsUnits.eUnit.Pressure), If(hasIsothermal = True, "False", "True"), table)
                AddRowResultDataTable("LWA", _DataObject.SoundPowerBranchCoolingDisplay, _DataObject.SoundPowerBranchHeatingDisplay, "", "", "", "", "", "", convUnits.Unit(clsUnits.eUnit.SoundPower), If(hasIsothermal = True, "False", "True"), table)

            Case "B"

                Dim hasIsothermalHeating As Boolean = False

                ' For "B" only the heating axial pressure drop decides; the cooling column (par1)
                ' stays empty in every row.
                If Me._DataObject.OperationType = "B" Then
                    hasIsothermalHeating = (Not String.IsNullOrEmpty(_DataObject.PressureDropAxialHeatingDisplay))

                End If

                ' Due to error in table axial result.
                If (hasIsothermalHeating = True) Then

                    ' Same split as type "A", but with the heating value only in par2.
                    AddRowResultDataTable("", "", _translationService.Translate("Heat."), "", "", "", "", "", "", "", "True", table)
                    AddRowResultDataTable("Δp", "", _DataObject.PressureDropAxialHeatingDisplay, "", "", "", "", "", "", convUnits.Unit(clsUnits.eUnit.Pressure), "True", table)

                    AddRowResultDataTable("LWA", "", _DataObject.SoundPowerAxialHeatingDisplay, "", "", "", "", "", "", convUnits.Unit(clsUnits.eUnit.SoundPower), "True", table)

                End If

                ' These branch rows move to the second table exactly when the axial heating rows
                ' above were added.
                AddRowResultDataTable("", "", _translationService.Translate("Heat."), "", "", "", "", "", "", "", If(hasIsothermalHeating = True, "False", "True"), table)
                AddRowResultDataTable("Δp", "", _DataObject.PressureDropBranchHeatingDisplay, "", "", "", "", "", "", convUnits.Unit(clsUnits.eUnit.Pressure), If(hasIsothermalHeating = True, "False", "True"), table)
                AddRowResultDataTable("LWA", "", _DataObject.SoundPowerBranchHeatingDisplay, "", "", "", "", "", "", convUnits.Unit(clsUnits.eUnit.SoundPower), If(hasIsothermalHeating = True, "False", "True"), table)

        End Select
        '' clean up
        convUnits = Nothing

        ' The table is renamed after all rows are in.
        table.TableName = "ResultTable"


        ' Every name starting with "Δp" becomes "Δp{t}" and "LWA" becomes "L{WA}"; the empty
        ' header rows keep their empty name.
        For Each row As DataRow In table.Rows
            If row("Name").ToString().StartsWith("Δp") Then
                row("Name") = "Δp{t}"
            End If
            If row("Name").ToString() = "LWA" Then
                row("Name") = "L{WA}"
            End If
        Next

        Return table

    End Function

#End Region

#Region "Result Data"

    ' Datatable First

    Protected Overrides Function CreateDataTableFirst(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable

        ' Adds exactly one row of empty strings to whatever the base returns; no product values go
        ' into this table.
        Dim table = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)

        Dim row = table.NewRow()
        row("Parameter") = String.Empty
        row("Value1") = String.Empty
        row("Value2") = String.Empty
        row("Value3") = String.Empty
        table.Rows.Add(row)

        Return table

    End Function

    ' Datatable for x-cube floor outlet

    Protected Overrides Function CreateDataTableXCube2(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable

        ' Like the other X-cube tables, one blank row is appended, here also with Underline set to
        ' False.
        Dim table = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)

        Dim row = table.NewRow()
        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        row("Underline") = False
        table.Rows.Add(row)

        Return table

    End Function

    Protected Overrides Function CreateDataTableXCube3(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable

        ' One row with four empty text columns is appended to the base table.
        Dim table = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)

        Dim row = table.NewRow()
        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        table.Rows.Add(row)

        Return table

    End Function

    Protected Overrides Function CreateDataTableXCube4(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable

        ' Same single blank row as XCube3.
        Dim table = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)

        Dim row = table.NewRow()
        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        table.Rows.Add(row)

        Return table

    End Function

    ' Datatable for x-cube with temperature
    Protected Overrides Function CreateDataTableXCube5(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable

        ' This table gets only Parameter and Value1 in its blank row.
        Dim table = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)

        Dim row = table.NewRow()
        row("Parameter") = ""
        row("Value1") = ""
        table.Rows.Add(row)

        Return table

    End Function

    ''' <summary>
    ''' Five operation cases derived by CoolHeatOpID. They select picture titles in DefineVariables
    ''' and photo keys in DefinePhotos.
    ''' </summary>
    Public Enum CoolHeatOperationIsothermal
        Heating_Vertical
        CoolingHeatingAirSingleSide
        CoolingHeatingAirTowardsEachOther
        CoolingHeatingIsothermalAirSingleSide
        CoolingHeatingIsothermalAirTowardsEachOther
    End Enum

    ''' <summary>
    ''' Read by DefineLayout: True places the second result table at left 17, False at 112.
    ''' </summary>
    Private bIsOneResultTable As Boolean

    ''' <summary>
    ''' Maps OperationType and two data values to an operation case. "A" splits on whether the
    ''' cooling Δt is zero (isothermal) and on the discharge direction. "B" and any other type give
    ''' Heating_Vertical.
    ''' </summary>
    Public Function CoolHeatOpID() As CoolHeatOperationIsothermal
        Dim res As CoolHeatOperationIsothermal = CoolHeatOperationIsothermal.Heating_Vertical
        Select Case Me._DataObject.OperationType
            Case "A"
                ' A cooling temperature difference of exactly 0 is treated as isothermal. For
                ' example DeltaTCool 0 with one-way discharge gives
                ' CoolingHeatingIsothermalAirSingleSide.
                If Me._DataObject.DeltaTCool.Value = 0 Then
                    res = If(Me._DataObject.BlowingAgainstEachOther = True, CoolHeatOperationIsothermal.CoolingHeatingIsothermalAirTowardsEachOther, CoolHeatOperationIsothermal.CoolingHeatingIsothermalAirSingleSide)
                Else
                    res = If(Me._DataObject.BlowingAgainstEachOther = True, CoolHeatOperationIsothermal.CoolingHeatingAirTowardsEachOther, CoolHeatOperationIsothermal.CoolingHeatingAirSingleSide)
                End If
            Case "B"
                res = CoolHeatOperationIsothermal.Heating_Vertical
            ' Unknown types keep the Heating_Vertical value set at the start.
            Case Else
        End Select
        ' The result is returned by assigning to the function name.
        CoolHeatOpID = res
    End Function

#End Region

#Region "Dispose"

    ''' <summary>
    ''' Drops the data object reference before the base class disposes its own resources.
    ''' </summary>
    Public Overrides Sub Dispose()

        _DataObject = Nothing
        MyBase.Dispose()

    End Sub

#End Region

End Class
