' Builds the detail report for an EU fire damper product: it places report elements, fills report
' variables and supplies the data tables the report base class asks for. DefineLayout computes
' vertical positions from the row count of the base's options table, and DefineVariables and
' DefinePhotos add headers, texts and picture settings. The Create…Table overrides mostly call the
' base version and append placeholder or computed rows. CreateResultDataTable also builds the
' footnote text and publishes it as the layoutValues.Text variable. All members read the
' DampersEUData held in _DataObject, which Dispose clears.
Imports System.Text
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports Tools.Interchange

Friend Class FireDampersEUDetailReport
    Inherits ProductDataDetailReportBase

#Region "fields"

    ''' <summary>
    ''' Kept alongside the copies handed to the base constructor so the overrides below can reach
    ''' the settings and translation services directly.
    ''' </summary>
    Private _SettingsService As ISettingsService
    Private _TranslationService As ITranslatingService

    ''' <summary>
    ''' Source of every product value in the report; the methods dereference it without a null
    ''' check, so it must be set until Dispose.
    ''' </summary>
    Private _DataObject As DampersEUData

#End Region

#Region "properties"

    ''' <summary>
    ''' Exposes the damper data through the base class's IProductData contract.
    ''' </summary>
    Public Overrides ReadOnly Property DataObject As Core.Model.Positions.IProductData
        Get
            Return _DataObject
        End Get
    End Property

#End Region

#Region "constructor"

    ''' <summary>
    ''' value must not be Nothing, because the layout, variable and table methods read its members
    ''' directly.
    ''' </summary>
    Public Sub New(ByVal value As DampersEUData, ByVal settingsService As ISettingsService, ByVal translationService As ITranslatingService)
        MyBase.New(settingsService, translationService)

        Me._SettingsService = settingsService
        Me._TranslationService = translationService
        Me._DataObject = value
    End Sub

#End Region

#Region "methods"

    ''' <summary>
    ''' Sets position, size and visibility variables for every report element; all vertical
    ''' positions derive from UOCTableHeight, so a longer options table pushes the lower sections
    ''' down.
    ''' </summary>
    Protected Overrides Sub DefineLayout(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean)

        '---------------------------------------------------------------------------------------
        'Constants
        '---------------------------------------------------------------------------------------
        Const LineHeigth As Double = 3.4
        Dim UEnlargeCeiling As Double = 15

        LL.Variables.Add("UEnlargeCeiling", UEnlargeCeiling)
        ' Grows 3.4 per options row above a floor of -17: with 0 to 7 rows the result is -17 (7
        ' rows give 23.8 - 44 = -20.2); 8 rows give -16.8 and 20 rows give 24. m_dtOCOptionsTable
        ' must not be Nothing here.
        Dim UOCTableHeight As Double = Math.Max(-17, LineHeigth * Me.m_dtOCOptionsTable.Rows.Count - 44)
        LL.Variables.Add("UOCTableHeight", UOCTableHeight)
        ' With 0 options rows the chain gives Part1 73, Part2 68, Part3 78, Part4 81 and Part5
        ' 101; every later part moves by the same amount as UOCTableHeight.
        Dim UPart1_Top As Double = UOCTableHeight + 90
        Dim UPart2_Top As Double = UPart1_Top - 5
        Dim UPart3_Top As Double = UPart2_Top + 10
        Dim UPart4_Top As Double = UPart3_Top + 3
        ' UPart5_Top is not published as a variable; only Specification.Top below uses it.
        Dim UPart5_Top As Double = UPart4_Top + 20

        LL.Variables.Add("UPart1_Top", UPart1_Top)
        LL.Variables.Add("UPart2_Top", UPart2_Top)
        LL.Variables.Add("UPart3_Top", UPart3_Top)
        LL.Variables.Add("UPart4_Top", UPart4_Top)

        LL.Variables.Add("Picture_1Titel.Left", 17)
        LL.Variables.Add("Picture_1Titel.Top", UPart1_Top)
        LL.Variables.Add("Picture_1Titel.Width", 80)
        LL.Variables.Add("Picture_2Titel.Left", 112)
        LL.Variables.Add("Picture_2Titel.Top", UPart1_Top)
        LL.Variables.Add("Picture_2Titel.Width", 80)
        LL.Variables.Add("Picture_2Titel.Height", 60)
        LL.Variables.Add("Picture_3Titel.Show", False)
        LL.Variables.Add("Picture_3Titel.Left", 112)
        LL.Variables.Add("Picture_3Titel.Top", UPart3_Top)
        LL.Variables.Add("Picture_3Titel.Width", 80)


        LL.Variables.Add("Acoustics_Titel.Show", False)
        LL.Variables.Add("Acoustics_Titel.Left", 112)
        LL.Variables.Add("Acoustics_Titel.Top", UPart1_Top - 5)
        LL.Variables.Add("Acoustics_Titel.Width", 80)
        LL.Variables.Add("Acoustics_Titel.Height", 7)

        LL.Variables.Add("Picture_1.Left", 17)
        LL.Variables.Add("Picture_1.Top", UPart1_Top)
        LL.Variables.Add("Picture_1.Width", 80)
        LL.Variables.Add("Picture_1.Height", 60)
        LL.Variables.Add("Picture_1.DrawBitmap", True)

        LL.Variables.Add("Picture_2.Left", 112)
        LL.Variables.Add("Picture_2.Top", UPart1_Top)
        LL.Variables.Add("Picture_2.Width", 80)
        LL.Variables.Add("Picture_2.Height", 60)
        LL.Variables.Add("Picture_2.DrawBitmap", False)

        LL.Variables.Add("Picture_3.Left", 112)
        LL.Variables.Add("Picture_3.Top", UPart2_Top)
        LL.Variables.Add("Picture_3.Width", 80)
        LL.Variables.Add("Picture_3.Height", 60)
        LL.Variables.Add("Picture_3.DrawBitmap", False)

        ' DataTable0 to DataTable2 are set up with column widths but stay hidden (Show False).
        LL.Variables.Add("DataTable0.Show", False)
        LL.Variables.Add("DataTable0.Left", 17)
        LL.Variables.Add("DataTable0.Top", UPart1_Top)
        LL.Variables.Add("DataTable0.Width", 80)
        LL.Variables.Add("DataTable0.Height", 30)
        LL.Variables.Add("DataTable0.ShowGrid", False)

        LL.Variables.Add("DataTable0.HeaderShow", False)
        LL.Variables.Add("DataTable0.HeaderAlign", 0)
        LL.Variables.Add("DataTable0.HeaderWidth", 80)
        LL.Variables.Add("DataTable0.NameWidth", 48)
        LL.Variables.Add("DataTable0.NameShow", True)
        LL.Variables.Add("DataTable0.ValueWidth", 30)
        LL.Variables.Add("DataTable0.ValueShow", True)

        LL.Variables.Add("DataTable1.Show", False)
        LL.Variables.Add("DataTable1.Left", 17)
        LL.Variables.Add("DataTable1.Top", UPart2_Top)
        LL.Variables.Add("DataTable1.Width", 80)
        LL.Variables.Add("DataTable1.Height", 40)
        LL.Variables.Add("DataTable1.ShowGrid", False)

        LL.Variables.Add("DataTable1.HeaderShow", False)
        LL.Variables.Add("DataTable1.HeaderAlign", 0)
        LL.Variables.Add("DataTable1.HeaderWidth", 80)
        LL.Variables.Add("DataTable1.NameWidth", 48)
        LL.Variables.Add("DataTable1.NameShow", True)
        LL.Variables.Add("DataTable1.ValueWidth", 30)
        LL.Variables.Add("DataTable1.ValueShow", True)

        LL.Variables.Add("DataTable2.Show", False)
        LL.Variables.Add("DataTable2.Left", 112)
        LL.Variables.Add("DataTable2.Top", UPart2_Top)
        LL.Variables.Add("DataTable2.Width", 80)
        LL.Variables.Add("DataTable2.Height", 40)
        LL.Variables.Add("DataTable2.ShowGrid", False)

        LL.Variables.Add("DataTable2.HeaderShow", False)
        LL.Variables.Add("DataTable2.HeaderAlign", 0)
        LL.Variables.Add("DataTable2.HeaderWidth", 80)
        LL.Variables.Add("DataTable2.NameWidth", 48)
        LL.Variables.Add("DataTable2.NameShow", True)
        LL.Variables.Add("DataTable2.ValueWidth", 30)
        LL.Variables.Add("DataTable2.ValueShow", True)

        ' DataTable3 is hidden and every size is zero.
        LL.Variables.Add("DataTable3.Show", False)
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

        ' The acoustic table and its header appear only when GeneratedOctave holds at least one
        ' value; CreateAcousticsOctaveTable adds its row only when GeneratedNoise is also not NaN.
        Dim generatedOctaveSelected As Boolean = _DataObject.GeneratedOctave IsNot Nothing AndAlso _DataObject.GeneratedOctave.Length > 0
        LL.Variables.Add("DataTable4.Show", generatedOctaveSelected)
        LL.Variables.Add("DataTable4.Left", 17)
        ' The EK-EU series places the acoustic table higher: with 0 options rows it sits at 68 +
        ' 31 = 99 instead of 68 + 60 = 128.
        LL.Variables.Add("DataTable4.Top", If(_DataObject.OrderCode.Serie.Equals("EK-EU"), UPart2_Top + 31, UPart2_Top + 60))
        LL.Variables.Add("DataTable4.Width", 240)
        LL.Variables.Add("DataTable4.Height", 60)
        LL.Variables.Add("DataTable4.ShowGrid", True)

        LL.Variables.Add("DataTable4.HeaderShow", generatedOctaveSelected)
        LL.Variables.Add("DataTable4.HeaderAlign", 0)
        LL.Variables.Add("DataTable4.HeaderWidth", 145)
        LL.Variables.Add("DataTable4.NameWidth", 45)
        LL.Variables.Add("DataTable4.NameShow", True)
        LL.Variables.Add("DataTable4.ValueWidth", 10)
        LL.Variables.Add("DataTable4.ValueShow", True)
        LL.Variables.Add("DataTable4.ShowLwa", True)

        LL.Variables.Add("ResultFirstTable.Show", True)
        LL.Variables.Add("ResultFirstTable.ShowGrid", False)
        LL.Variables.Add("ResultFirstTable.Left", 17)
        LL.Variables.Add("ResultFirstTable.Top", UPart2_Top)
        LL.Variables.Add("ResultFirstTable.Width", 160)
        LL.Variables.Add("ResultFirstTable.NameWidth", 48)
        LL.Variables.Add("ResultFirstTable.par1Width", 30)
        LL.Variables.Add("ResultFirstTable.par1Show", True)
        LL.Variables.Add("ResultFirstTable.par2Width", 30)
        LL.Variables.Add("ResultFirstTable.par2Show", True)
        LL.Variables.Add("ResultFirstTable.par3Show", True)

        LL.Variables.Add("ResultSecondTable.Show", False)
        LL.Variables.Add("ResultSecondTable.ShowGrid", False)
        LL.Variables.Add("ResultSecondTable.Left", 17)
        LL.Variables.Add("ResultSecondTable.Top", UPart3_Top)
        LL.Variables.Add("ResultSecondTable.Width", 160)
        LL.Variables.Add("ResultSecondTable.NameShow", True)
        LL.Variables.Add("ResultSecondTable.NameWidth", 48)

        ' Adds defaults for nine headers and eight value columns (par1 to par8), all hidden with
        ' zero width.
        For i As Integer = 1 To 9
            LL.Variables.Add(String.Format("ResultSecondTable.Header{0}", i), "")
            LL.Variables.Add(String.Format("ResultSecondTable.Header{0}Width", i), 0)
            LL.Variables.Add(String.Format("ResultSecondTable.Header{0}Show", i), False)
            If i < 9 Then
                LL.Variables.Add(String.Format("ResultSecondTable.par{0}Width", i), 0)
                LL.Variables.Add(String.Format("ResultSecondTable.par{0}Show", i), False)
                LL.Variables.Add(String.Format("ResultSecondTable.par{0}Bold", i), False)
            End If
        Next

        ' These calls add par1 to par3 again with widths 30, 30 and 12 and Show True, after the
        ' loop has set all columns to hidden.
        LL.Variables.Add("ResultSecondTable.par1Width", 30)
        LL.Variables.Add("ResultSecondTable.par1Show", True)
        LL.Variables.Add("ResultSecondTable.par2Width", 30)
        LL.Variables.Add("ResultSecondTable.par2Show", True)
        LL.Variables.Add("ResultSecondTable.par3Width", 12)
        LL.Variables.Add("ResultSecondTable.par3Show", True)

        'Layout
        LL.Variables.Add("layout.Show", True)
        LL.Variables.Add("layout.Align", 0)
        LL.Variables.Add("layout.Left", 17)
        LL.Variables.Add("layout.Top", UPart1_Top)
        LL.Variables.Add("layout.Width", 194)
        LL.Variables.Add("layout.Height", 32)

        LL.Variables.Add("layoutValues.Show", True)
        LL.Variables.Add("layoutValues.Left", 112)
        ' Starts 10 above UPart4_Top, which is 78 when the options table has 0 to 7 rows;
        ' layoutValues.Text itself is set in CreateResultDataTable.
        LL.Variables.Add("layoutValues.Top", UPart4_Top - 10)
        LL.Variables.Add("layoutValues.Width", 80)

        LL.Variables.Add("Specification.Show", True)
        LL.Variables.Add("Specification.Left", 17)
        ' EK-EU moves the specification block 25 lower than UPart5_Top, e.g. 126 instead of 101
        ' with 0 options rows.
        LL.Variables.Add("Specification.Top", If(_DataObject.OrderCode.Serie.Equals("EK-EU"), UPart5_Top + 25, UPart5_Top))

        LL.Variables.Add("InfoText.Top", 0)
    End Sub

    ''' <summary>
    ''' Adds the header and flag variables; only DataTable4 gets a translated header, and
    ''' DataObject.Cancel passes the product's own Cancel value through.
    ''' </summary>
    Protected Overrides Sub DefineVariables(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean)

        'General Request Collection
        With LL.Variables
            .Add("DiffuserType", 4194304)
            .Add("Acoustics_Titel.Text", "")
            .Add("DataTable0.Header", "")
            .Add("DataTable1.Header", "")
            .Add("DataTable1.HeaderValue", "")
            .Add("DataTable2.Header", "")
            .Add("DataTable2.HeaderValue", "")
            .Add("DataTable3.Header", "")
            .Add("DataTable3.HeaderValue", "")
            .Add("DataTable4.Header", _TranslationService.Translate("Acoustic Data"))
            .Add("DataTable4.HeaderValue", "")
            .Add("ResultFirstTable.Header", "")
            .Add("ResultSecondTable.Header1", "")
            .Add("DataObject.Cancel", _DataObject.Cancel)
            .Add("DataObject.IsCooling", False)
            .Add("DataObject.IsHeating", False)
            .Add("Wizard.Text", String.Empty)
            .Add("ShowInfoText", False)
            .Add("InfoText", String.Empty)

            ' The DataTableXCube1 variables carry their own names as text.
            .Add("DataTableXCube1.Header", "DataTableXCube1.Header")
            .Add("DataTableXCube1.HeaderValue1", "DataTableXCube1.HeaderValue1")
            .Add("DataTableXCube1.HeaderValue2", "DataTableXCube1.HeaderValue2")
            .Add("DataTableXCube1.HeaderValue3", "DataTableXCube1.HeaderValue3")
        End With

    End Sub

    ''' <summary>
    ''' Publishes the logo path and the visibility of the product picture (Picture_0); Picture_1 to
    ''' Picture_3 are switched off here.
    ''' </summary>
    Protected Overrides Sub DefinePhotos(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean)

        '---------------------------------------------------------------------------------------
        'Get corresponding logo path
        '---------------------------------------------------------------------------------------
        Dim mediumLogo As Model.Media.MediaItem = Me._DataObject.GetMedia().FirstOrDefault(Function(medium) medium.Type = Model.Media.MediaType.Image AndAlso medium.IsValid)
        ' The logo always comes from Data\LOGO.wmf under the application startup folder, resolved
        ' through the service locator rather than an injected service.
        Dim logoPath As String = $"{ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName}\Data\LOGO.wmf"

        With LL.Variables
            'Logo
            .Add("LogoPath", logoPath)

            'Artikelbild auf dem Ersten Report anzeigen
            If mediumLogo IsNot Nothing AndAlso mediumLogo.ImageSmall IsNot Nothing Then
                ' Picture_0 is shown only when the chosen image has an ImageSmall; its Path stays
                ' empty in both branches, and the caption is the translated media text.
                .Add("Picture_0.Show", True)
                .Add("Picture_0.Path", String.Empty)
                .Add("Picture_0.DrawBitmap", True)
                .Add("Picture_0Titel.Text", _TranslationService.Translate(mediumLogo.Text))
            Else
                .Add("Picture_0.Show", False)
                .Add("Picture_0.Path", String.Empty)
                .Add("Picture_0.DrawBitmap", False)
                .Add("Picture_0Titel.Text", String.Empty)
            End If

            'Setup
            .Add("Picture_1.Show", False)
            .Add("Picture_1.Path", String.Empty)
            .Add("Picture_1.DrawBitmap", False)

            .Add("Picture_2.Show", False)
            .Add("Picture_2.Path", String.Empty)
            .Add("Picture_2.DrawBitmap", False)

            .Add("Picture_3.Show", False)
            .Add("Picture_3.Path", String.Empty)
            .Add("Picture_3.DrawBitmap", False)

        End With

    End Sub

    Protected Overrides Function CreateOptionsTable(Optional ByVal target As CYSADEX.Core.ProductData.EOptionTableTarget = Core.ProductData.EOptionTableTarget.Default_ListLabel) As DataTable
        Return _DataObject.CreateOptionsTable(target)
    End Function

    ''' <summary>
    ''' Ensures the report gets at least one input row: an empty base table gets a row of two empty
    ''' strings, so the table needs at least two columns or Rows.Add throws.
    ''' </summary>
    Protected Overrides Function CreateInputDataTable(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable

        Dim Table As DataTable = MyBase.CreateInputDataTable(LL, WizardDataAvailable)

        If Table.Rows.Count = 0 Then
            Table.Rows.Add(New Object() {"", ""})
        End If

        Return Table

    End Function

    ''' <summary>
    ''' Same guard as the input table, with three empty values, so the base table must have at least
    ''' three columns.
    ''' </summary>
    Protected Overrides Function CreateDataTable(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable

        Dim Table As DataTable = MyBase.CreateDataTable(LL, WizardDataAvailable)

        If Table.Rows.Count = 0 Then
            Table.Rows.Add(New Object() {"", "", ""})
        End If

        Return Table

    End Function

    ''' <summary>
    ''' Appends one row per result value (volume flow, upstream velocity, pressure drop, sound
    ''' power, weight and, outside EK-EU, the effective free profile). A value outside its limits
    ''' gets the marker *1), and a velocity above the actuator threshold gets *2); the matching
    ''' footnotes are collected in textBuilder.
    ''' </summary>
    Protected Overrides Function CreateResultDataTable(ByVal ll As Global.evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable

        ' show the results in user defined UI units
        Dim dataTabelFirstTable As DataTable = MyBase.CreateResultDataTable(ll, WizardDataAvailable)

        Dim dataTableFirstTableRow As DataRow = Nothing
        Dim textBuilder As New StringBuilder
        ' limitsExceeded and showVelocityWarning decide which footnotes are appended after all
        ' rows are built.
        Dim limitsExceeded As Boolean = False
        Dim showVelocityWarning As Boolean = False
        ' Every value in this table is formatted through units, built from the unit system
        ' shortcut in the stored unit settings.
        Dim units As New clsUnits(Me._SettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        dataTableFirstTableRow = dataTabelFirstTable.NewRow()
        textBuilder.Clear()
        textBuilder.AppendFormat("{0}:", _TranslationService.Translate("Volume flow"))
        ' The range check is left to MinMaxValue.between; any rejected value marks the row with
        ' *1).
        If Not MinMaxValue.between(_DataObject.Volumeflow) Then
            textBuilder.Append(" *1)")
            limitsExceeded = True
        End If
        dataTableFirstTableRow("Name") = textBuilder.ToString()
        dataTableFirstTableRow("par1") = units.valueWithUnitsToString(_DataObject.Volumeflow.Value, clsUnits.eUnit.eAirflow, " ")
        dataTableFirstTableRow("par2") = String.Empty
        dataTableFirstTableRow("par3") = String.Empty
        dataTableFirstTableRow("Dim") = String.Empty
        dataTableFirstTableRow("isFirstTable") = True
        dataTabelFirstTable.Rows.Add(dataTableFirstTableRow)

        dataTableFirstTableRow = dataTabelFirstTable.NewRow()
        textBuilder.Clear()
        textBuilder.AppendFormat("{0}:", _TranslationService.Translate("Upstream velocity filter"))
        ' A velocity outside [UpstreamVelocityMin, UpstreamVelocityMax] gets *1); because of the
        ' ElseIf, *2) is only tested for values inside that range, so a row never carries both
        ' markers.
        If Not (_DataObject.UpstreamVelocityMin <= _DataObject.UpstreamVelocity AndAlso _DataObject.UpstreamVelocity <= _DataObject.UpstreamVelocityMax) Then
            textBuilder.Append(" *1)")
            limitsExceeded = True
        ElseIf _DataObject.UpstreamVelocity > 10 AndAlso _DataObject.HasSpringReturnActuator OrElse _DataObject.UpstreamVelocity > 8 AndAlso _DataObject.HasSpringReturnActuator = False Then
            textBuilder.Append(" *2)")
            showVelocityWarning = True
        End If
        dataTableFirstTableRow("Name") = textBuilder.ToString()
        dataTableFirstTableRow("par1") = units.valueWithUnitsToString(_DataObject.UpstreamVelocity, clsUnits.eUnit.eVelocity, " ")
        dataTableFirstTableRow("par2") = String.Empty
        dataTableFirstTableRow("par3") = String.Empty
        dataTableFirstTableRow("Dim") = String.Empty
        dataTableFirstTableRow("isFirstTable") = True
        dataTabelFirstTable.Rows.Add(dataTableFirstTableRow)

        dataTableFirstTableRow = dataTabelFirstTable.NewRow()
        textBuilder.Clear()
        textBuilder.AppendFormat("{0}:", _TranslationService.Translate("Pressure drop"))
        ' The limit check uses PressureDropResult, while the cell shows DisplayAirPressureDrop
        ' converted to the pressure unit with the unit name appended.
        If Not (_DataObject.PressureDropMin <= _DataObject.PressureDropResult AndAlso _DataObject.PressureDropResult <= _DataObject.PressureDropMax) Then
            textBuilder.Append(" *1)")
            limitsExceeded = True
        End If
        dataTableFirstTableRow("Name") = textBuilder.ToString()
        dataTableFirstTableRow("par1") = String.Concat(units.DisplayValue(_DataObject.DisplayAirPressureDrop, clsUnits.eUnit.ePressure), " ", units.Unit(clsUnits.eUnit.ePressure))
        dataTableFirstTableRow("par2") = String.Empty
        dataTableFirstTableRow("par3") = String.Empty
        dataTableFirstTableRow("Dim") = String.Empty
        dataTableFirstTableRow("isFirstTable") = True
        dataTabelFirstTable.Rows.Add(dataTableFirstTableRow)

        dataTableFirstTableRow = dataTabelFirstTable.NewRow()
        textBuilder.Clear()
        textBuilder.AppendFormat("{0}:", _TranslationService.Translate("Sound power level"))
        ' For the lower bound, results below 14 are raised to 14 first: with min 10 and result 5
        ' the test is 10 > 14, so no marker; with min 20 and result 18 the test is 20 > 18 and the
        ' row is marked.
        If _DataObject.SoundPowerMin > Math.Max(_DataObject.SoundPowerLevelResult, 14) OrElse _DataObject.SoundPowerLevelResult > _DataObject.SoundPowerMax Then
            textBuilder.Append(" *1)")
            limitsExceeded = True
        End If
        dataTableFirstTableRow("Name") = textBuilder.ToString()
        dataTableFirstTableRow("par1") = units.valueWithUnitsToString(_DataObject.SoundPowerLevelResult, clsUnits.eUnit.eSoundPowerLevel, " ")
        dataTableFirstTableRow("par2") = String.Empty
        dataTableFirstTableRow("par3") = String.Empty
        dataTableFirstTableRow("Dim") = String.Empty
        dataTableFirstTableRow("isFirstTable") = True
        dataTabelFirstTable.Rows.Add(dataTableFirstTableRow)

        ' Weight has no limit check and so never carries a marker.
        dataTableFirstTableRow = dataTabelFirstTable.NewRow()
        dataTableFirstTableRow("Name") = $"{_TranslationService.Translate("Weight ca")}:"
        dataTableFirstTableRow("par1") = units.valueWithUnitsToString(_DataObject.WeightResult, clsUnits.eUnit.eWeight, " ")
        dataTableFirstTableRow("par2") = String.Empty
        dataTableFirstTableRow("par3") = String.Empty
        dataTableFirstTableRow("Dim") = String.Empty
        dataTableFirstTableRow("isFirstTable") = True
        dataTabelFirstTable.Rows.Add(dataTableFirstTableRow)

        ' Only non-EK-EU series add the effective free profile row, and only when
        ' ReportDataControl exists and contains the EffectiveFreeProfile key.
        If Me._DataObject.OrderCode.Serie.Equals("EK-EU") = False Then
            Dim effectiveFreeProfile As Object = Nothing

            If _DataObject.ReportDataControl IsNot Nothing AndAlso _DataObject.ReportDataControl.TryGetValue("EffectiveFreeProfile", effectiveFreeProfile) Then
                dataTableFirstTableRow = dataTabelFirstTable.NewRow()
                dataTableFirstTableRow("Name") = $"{_TranslationService.Translate("EffectiveFreeProfile")}:"
                ' The invariant parse decides the branch; above 1.2 the text is parsed again
                ' with the invariant format. Text that does not parse throws
                ' FormatException and aborts the table.
                If Double.Parse(effectiveFreeProfile.ToString, Globalization.NumberFormatInfo.InvariantInfo) > 1.2 Then
                    ' The value is shown with the force unit of the current unit system.
                    dataTableFirstTableRow("par1") = units.valueWithUnitsToString(Double.Parse(effectiveFreeProfile.ToString, Globalization.NumberFormatInfo.InvariantInfo), clsUnits.eUnit.eForce, " ")
                Else
                    dataTableFirstTableRow("par1") = units.valueWithUnitsToString(Double.Parse(effectiveFreeProfile.ToString, Globalization.NumberFormatInfo.InvariantInfo), clsUnits.eUnit.eForce, " ")
                End If
                dataTableFirstTableRow("par2") = String.Empty
                dataTableFirstTableRow("par3") = String.Empty
                dataTableFirstTableRow("Dim") = String.Empty
                dataTableFirstTableRow("isFirstTable") = True
                dataTabelFirstTable.Rows.Add(dataTableFirstTableRow)
            End If

        End If

        ' textBuilder is reused from here on for the footnote block.
        textBuilder.Clear()

        Dim isHasCalcData As Object = Nothing
        ' The cover grille note is added when the damper has a cover grille and there is no
        ' ReportDataControl or it lacks a HasCalcData key; asterisks are removed from the
        ' translated text.
        If _DataObject.HasCoverGrille() Then
            If _DataObject.ReportDataControl Is Nothing OrElse _DataObject.ReportDataControl.TryGetValue("HasCalcData", isHasCalcData) = False Then
                textBuilder.AppendFormat("{0}{1}", _TranslationService.Translate("InfoCoverGrillText").Replace("*", ""), Environment.NewLine)
            End If
        End If

        If limitsExceeded Then
            ' One *1) footnote covers all marked rows, however many there are.
            textBuilder.AppendFormat("*1) {0}{1}", _TranslationService.Translate("The value is outside the defined limits."), Environment.NewLine)
        End If

        If showVelocityWarning Then
            textBuilder.Append("*2) ")
            Dim upstreamVelocity As Integer

            ' Sets the velocity shown in the spring-return messages by series; for any other
            ' series, e.g. EK-EU, the Integer keeps its default of 0.
            Select Case _DataObject.OrderCode.Serie
                Case "FK-EU", "FKR-EU", "FK-EU-Airtransfer"
                    upstreamVelocity = 12
                Case "FKS-EU", "FKRS-EU"
                    upstreamVelocity = 10
            End Select

            ' The message key depends on the actuator: the non-Schischek spring-return key or the
            ' Schischek one. In both cases the number shown comes from the series switch above,
            ' not from the key name.
            If _DataObject.HasSpringReturnActuator Then
                If _DataObject.HasSpringReturnActuatorSchischek = False Then
                    textBuilder.Append(_TranslationService.TranslateFormat("FireDamperUpstreamVelocityMax12WithSpringReturnActuatorWarning", False, units.DisplayValue(upstreamVelocity, clsUnits.eUnit.eVelocity), units.Unit(clsUnits.eUnit.eVelocity)))
                Else
                    textBuilder.Append(_TranslationService.TranslateFormat("FireDamperUpstreamVelocityMax10WithSpringReturnActuatorWarning", False, units.DisplayValue(upstreamVelocity, clsUnits.eUnit.eVelocity), units.Unit(clsUnits.eUnit.eVelocity)))
                End If
            Else
                ' Without spring return the number is fixed: 10 for EK-EU and 8 for every other
                ' series, converted to the display unit.
                If Me._DataObject.OrderCode.Serie.Equals("EK-EU") Then
                    textBuilder.Append(_TranslationService.TranslateFormat("FireDamperUpstreamVelocityMax10Warning", False, units.DisplayValue(10, clsUnits.eUnit.eVelocity), units.Unit(clsUnits.eUnit.eVelocity)))
                Else
                    textBuilder.Append(_TranslationService.TranslateFormat("FireDamperUpstreamVelocityMax8WithoutSpringReturnActuatorWarning", False, units.DisplayValue(8, clsUnits.eUnit.eVelocity), units.Unit(clsUnits.eUnit.eVelocity)))
                End If
            End If
        End If
        ' The footnote text goes out as a report variable while the table is built, so
        ' layoutValues.Text is only set if this method runs.
        ll.Variables.Add("layoutValues.Text", textBuilder.ToString())
        units = Nothing
        Return dataTabelFirstTable
    End Function

    ''' <summary>
    ''' Appends a row of generated sound power to the base octave table, made of the label, one cell
    ''' per octave value and the total GeneratedNoise, so the base table needs at least
    ''' GeneratedOctave.Length + 2 columns.
    ''' </summary>
    Protected Overrides Function CreateAcousticsOctaveTable() As DataTable
        ' Services come from the service locator here; the local _SettingsService hides the field
        ' of the same name within this method.
        Dim translationService As Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        Dim _SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

        Dim Result As DataTable = MyBase.CreateAcousticsOctaveTable()

        Dim units As New clsUnits(_SettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        If Double.IsNaN(_DataObject.GeneratedNoise) = False AndAlso _DataObject.GeneratedOctave IsNot Nothing AndAlso _DataObject.GeneratedOctave.Length > 0 Then
            Dim lstOfGenerated As List(Of Object) = New List(Of Object)
            ' ChrW(160) is a non-breaking space, which keeps the label and "(Lw)" together.
            lstOfGenerated.Add(translationService.Translate("generated") & ChrW(160) & "(Lw)")

            For Each generatedOctaveValue As Double In _DataObject.GeneratedOctave
                ' Octave values below 15 are printed as "< 15" (in the display unit) instead of
                ' the number; 14.2 shows as "< 15", and 15 and above are printed as converted.
                If generatedOctaveValue < 15 Then
                    lstOfGenerated.Add($"<{ChrW(160)}{units.DisplayValue(15, clsUnits.eUnit.eSoundPower)}")
                Else
                    lstOfGenerated.Add(units.DisplayValue(generatedOctaveValue, clsUnits.eUnit.eSoundPower))
                End If
            Next

            ' The total is printed as converted even when it is below 15.
            lstOfGenerated.Add(units.DisplayValue(_DataObject.GeneratedNoise, clsUnits.eUnit.eSoundPower))
            Result.Rows.Add(lstOfGenerated.ToArray())
        End If
        units = Nothing
        Return Result
    End Function

    ''' <summary>
    ''' Always appends one blank row, even when the base table already has rows, so the columns
    ''' Parameter and Value1 to Value3 must exist or the assignments throw.
    ''' </summary>
    Protected Overrides Function CreateDataTableFirst(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim Table As DataTable = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)
        Dim row As DataRow = Table.NewRow()
        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        Table.Rows.Add(row)

        Return Table
    End Function

    ''' <summary>
    ''' Same blank row as in CreateDataTableFirst, with Underline False, so this table also needs an
    ''' Underline column.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube2(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim Table As DataTable = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)
        Dim row As DataRow = Table.NewRow()
        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        row("Underline") = False
        Table.Rows.Add(row)

        Return Table
    End Function

    Protected Overrides Function CreateDataTableXCube3(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim Table As DataTable = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)
        Dim row As DataRow = Table.NewRow()
        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        Table.Rows.Add(row)

        Return Table
    End Function

    Protected Overrides Function CreateDataTableXCube4(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim Table As DataTable = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)
        Dim row As DataRow = Table.NewRow()
        row("Parameter") = ""
        row("Value1") = ""
        row("Value2") = ""
        row("Value3") = ""
        Table.Rows.Add(row)

        Return Table
    End Function

    ''' <summary>
    ''' This table only needs the Parameter and Value1 columns for its blank row.
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube5(ByVal LL As evrilix.ListLabel23.ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim Table As DataTable = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)
        Dim row As DataRow = Table.NewRow()
        row("Parameter") = ""
        row("Value1") = ""
        Table.Rows.Add(row)

        Return Table
    End Function

#End Region

    ''' <summary>
    ''' Clears the data reference before the base cleanup, so DataObject returns Nothing afterwards
    ''' and the report methods must not run after Dispose.
    ''' </summary>
    Public Overrides Sub Dispose()

        Me._DataObject = Nothing

        MyBase.Dispose()
    End Sub
End Class
