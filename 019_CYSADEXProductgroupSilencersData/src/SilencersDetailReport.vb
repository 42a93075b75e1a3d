' Builds a ListLabel detail report for a silencer product from the SilencersData passed to the
' constructor. The table overrides run the base implementation first and append silencer rows to
' the table it returns. DefineLayout then registers position and visibility variables, and
' DefineVariables registers texts and the construction bitmap. Values are formatted through a
' clsUnits built from the current unit settings, and labels go through the translating service.
' Most content depends on IsNotSplitterOnly: when it is false, the volume flow, acoustic and
' pressure rows are left out, and the layout swaps the picture and input table columns.
Imports evrilix.ListLabel23
Imports CommonServiceLocator
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Common
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.Silencers.Lib
Imports Tools.Interchange

''' <summary>
''' SilencersDetailReport
''' </summary>
Public Class SilencersDetailReport
    Inherits ProductDataDetailReportBase

#Region "Properties"
    ''' <summary>
    ''' Holds the silencer data that every table and variable is read from. It is set once by the
    ''' constructor.
    ''' </summary>
    Private _DataObject As SilencersData
    ''' <summary>
    ''' Hands the stored SilencersData to the base class through the IProductData interface.
    ''' </summary>
    Public Overrides ReadOnly Property DataObject As IProductData
        Get
            Return _DataObject
        End Get
    End Property

    ''' <summary>
    ''' Get Units (Einheiten) instance according to Global CYSADEX Settings
    ''' </summary>
    Private ReadOnly Property Units As clsUnits
        Get
            'Load Settings
            Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            ' Every access to this property reads the unit settings again and returns a new
            ' clsUnits for the configured system of units. Inside a loop this builds one instance
            ' per cell. The Labeling methods instead copy it into a local once, so all their rows
            ' use one snapshot.
            Dim settingsUnits = settingsService.GetUnsavedSettings(Of Core.Settings.Data.SettingsUnitsData)(Nothing)
            Dim SystemOfUnitsShortCut = settingsUnits.SystemOfUnitsShortCut
            Return New clsUnits(SystemOfUnitsShortCut)
        End Get
    End Property
#End Region

#Region "Constructors"
    Public Sub New(value As SilencersData)
        ' The base class receives the settings and translating services resolved from the service
        ' locator. value must not be Nothing, because every override dereferences _DataObject.
        MyBase.New(ServiceLocator.Current.GetInstance(Of ISettingsService), ServiceLocator.Current.GetInstance(Of ITranslatingService))
        _DataObject = value
    End Sub
#End Region

#Region "Table Definitions"
    ''' <summary>
    ''' Appends a sound power row and an insertion loss row to the base octave table, with columns 1
    ''' to 8 filled by position. Lw is read with indexes 1 to 8 while InsertionLoss is read with 0
    ''' to 7, so column 3 gets Lw(3) and InsertionLoss(2). Splitter-only products get the base table
    ''' unchanged.
    ''' </summary>
    Protected Overrides Function CreateAcousticsOctaveTable() As DataTable
        Dim Translate = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim DT As DataTable = MyBase.CreateAcousticsOctaveTable
        If _DataObject.IsNotSplitterOnly Then
            Dim DR As DataRow

            DR = DT.NewRow
            DR("Descr") = " L{W}[dB]"
            For imHz As Integer = 1 To 8
                ' When Cancel is set, the Lw cells show the translated "n.n" text, but the
                ' insertion loss row below is still filled with values.
                If _DataObject.Cancel Then
                    DR(imHz) = Translate.Translate("n.n")
                Else
                    DR(imHz) = Units.DisplayValue(_DataObject.Lw(imHz), clsUnits.eUnit.Decibel)
                End If
            Next
            DT.Rows.Add(DR)

            DR = DT.NewRow
            DR("Descr") = " D{E}[dB]"
            For imHz As Integer = 1 To 8
                DR(imHz) = Units.DisplayValue(_DataObject.InsertionLoss(imHz - 1), clsUnits.eUnit.Decibel)
            Next
            DT.Rows.Add(DR)
        End If

        Return DT
    End Function

    ''' <summary>
    ''' Builds the sound power chart series with one row per octave band. When Cancel is set each Y
    ''' value is 0, so the chart still receives all eight points.
    ''' </summary>
    Protected Overrides Function CreateTableForDiagram1() As DataTable
        Dim octaven As String() = {"63", "125", "250", "500", "1K", "2K", "4K", "8K"}
        Dim DT As DataTable = MyBase.CreateTableForDiagram1
        If _DataObject.IsNotSplitterOnly Then
            Dim DR As DataRow

            For imHz As Integer = 1 To 8
                DR = DT.NewRow
                ' imHz runs from 1 to 8 while octaven is zero-based, so band 1 gets the label "63"
                ' and band 8 gets "8K".
                DR("AxisX") = octaven(imHz - 1)
                If _DataObject.Cancel Then
                    DR("AxisY") = 0
                Else
                    DR("AxisY") = Units.Round(_DataObject.Lw(imHz), clsUnits.eUnit.Decibel)
                End If
                DT.Rows.Add(DR)
            Next
        End If

        Return DT
    End Function

    ''' <summary>
    ''' Builds the same eight-row series for the insertion loss chart from InsertionLoss(imHz - 1).
    ''' This series has no Cancel check, matching the octave table.
    ''' </summary>
    Protected Overrides Function CreateTableForDiagram2() As DataTable
        Dim octaven As String() = {"63", "125", "250", "500", "1K", "2K", "4K", "8K"}
        Dim DT As DataTable = MyBase.CreateTableForDiagram2
        If _DataObject.IsNotSplitterOnly Then
            Dim DR As DataRow

            For imHz As Integer = 1 To 8
                DR = DT.NewRow
                DR("AxisX") = octaven(imHz - 1)
                DR("AxisY") = Units.Round(_DataObject.InsertionLoss(imHz - 1), clsUnits.eUnit.Decibel)
                DT.Rows.Add(DR)
            Next
        End If

        Return DT
    End Function
#End Region

#Region "Labeling"
    ''' <summary>
    ''' Adds parameter rows for the general data table. Volume flow and air velocity appear only for
    ''' products that are not splitter-only, while weight is added in every case. Setting Units to
    ''' Nothing at the end clears only the local copy.
    ''' </summary>
    Protected Overrides Function CreateDataTable(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim Translate = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim DT As DataTable = MyBase.CreateDataTable(LL, WizardDataAvailable)
        Dim Units = Me.Units
        Dim DR = DT.NewRow

        If _DataObject.IsNotSplitterOnly Then
            'Volume flow
            DR("Parameter") = Translate.Translate("Volume flow") & " (V)"
            DR("Value1") = Units.valueWithUnitsToString(_DataObject.Volumeflow.Value, clsUnits.eUnit.Volumeflow, " ")
            DR("Value2") = ""
            DT.Rows.Add(DR)

            'Air velocity
            DR = DT.NewRow
            DR("Parameter") = Translate.Translate("Air velocity") & " (v{S})"
            DR("Value1") = Units.DisplayValue(_DataObject.AirVelocity, clsUnits.eUnit.speed, clsUnits.eLimit.none)
            DR("Value2") = ""
            DT.Rows.Add(DR)
        End If

        'Weight
        DR = DT.NewRow
        DR("Parameter") = Translate.Translate("Weight")
        DR("Value1") = Units.valueWithUnitsToString(_DataObject.Weight, clsUnits.eUnit.weight, " ")
        DR("Value2") = ""
        DT.Rows.Add(DR)

        Units = Nothing
        Return DT
    End Function

    ''' <summary>
    ''' The input table always gets exactly one extra row, the volume flow, whatever
    ''' IsNotSplitterOnly is.
    ''' </summary>
    Protected Overrides Function CreateInputDataTable(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim Translate = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim DT As DataTable = MyBase.CreateInputDataTable(LL, WizardDataAvailable)
        Dim Units As clsUnits = Me.Units

        Dim DR = DT.NewRow
        'Volume flow
        DR("Parameter") = Translate.Translate("Volume flow") & " (V)"
        DR("Value") = Units.valueWithUnitsToString(_DataObject.Volumeflow.Value, clsUnits.eUnit.Volumeflow, " ")
        DT.Rows.Add(DR)

        Units = Nothing
        Return DT
    End Function

    ''' <summary>
    ''' Adds pressure drop and sound power rows with the value in par3 and the unit text in Dim.
    ''' par1 and par2 stay empty, matching the ResultFirstTable layout, which hides those columns.
    ''' </summary>
    Protected Overrides Function CreateResultDataTable(ll As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim Translate = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim DT As DataTable = MyBase.CreateResultDataTable(ll, WizardDataAvailable)
        Dim Units = Me.Units
        Dim DR = DT.NewRow

        If _DataObject.IsNotSplitterOnly Then
            'Pressure drop
            DR("Name") = Translate.Translate("Pressure drop") & " (Δp{t})"
            DR("par1") = ""  'n.m.
            DR("par2") = ""  'n.m.
            DR("par3") = Units.DisplayValue(_DataObject.AirPressureDrop, clsUnits.eUnit.pressuredrop)
            DR("Dim") = Units.Unit(clsUnits.eUnit.pressuredrop)
            DR("isFirstTable") = True
            DT.Rows.Add(DR)

            'Sound power level
            DR = DT.NewRow
            DR("Name") = Translate.Translate("Sound power level") & " (L{WA})"
            DR("par1") = ""  'n.m.
            DR("par2") = ""  'n.m.
            DR("par3") = Units.DisplayValue(_DataObject.SoundPowerLevel, clsUnits.eUnit.soundPower)
            DR("Dim") = Units.Unit(clsUnits.eUnit.soundPower)
            DR("isFirstTable") = True
        End If
        ' This Add also runs when the If is skipped. For splitter-only products the table then
        ' receives the empty row created before the If; for the other products it adds the sound
        ' power row.
        DT.Rows.Add(DR)

        Units = Nothing
        Return DT
    End Function

    ''' <summary>
    ''' Registers position, size and visibility variables for every report element. All vertical
    ''' positions come from one chain of values starting at the height of the options table, so
    ''' moving one block shifts every block below it.
    ''' </summary>
    Protected Overrides Sub DefineLayout(LL As ListLabel, WizardDataAvailable As Boolean)

        Dim Translate = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        ' Category and type are looked up from the order code series. The DAS category (isDuct)
        ' changes the spacing and where the accessories block sits, and only the ERS_Pro type with
        ' a split order code shows the multiline layout.
        Dim category = SilencersDataProvider.GetCategoryBySerie(_DataObject.SilencersOrdercode.Serie)
        Dim type = SilencersDataProvider.GetTypeBySerie(_DataObject.SilencersOrdercode.Serie)

        Dim isSplit As Boolean = _DataObject.SilencersOrdercode.IsSplit
        Dim isDuct As Boolean = category = AttenuatorCategory.DAS
        Dim isLwToShow As Boolean = Me.IsLwToShow

        'UEnlargeCeiling
        LL.Variables.Add("UEnlargeCeiling", 5)

        'OC-Options (e.g. AirTemp for Cooler and Heater)
        Dim OCTableHeight As Double = {-17D, 34 * 0.1D * m_dtOCOptionsTable.Rows.Count - 44D}.Max()
        LL.Variables.Add("UOCTableHeight", OCTableHeight)

        ' With 0 option rows, Picture_Top is -17 + 88 = 71, Top2 is 133 and Top3 is 148. Top4 is
        ' then 163 for duct products and 168 for the others.
        Dim Picture_Top As Double = OCTableHeight + 82 + 6
        Dim Top2 As Double = Picture_Top + 62
        Dim Top3 As Double = Top2 + 15
        Dim Top4 As Double = Top3 + If(isDuct, 15, 20)
        Dim TopSpecification As Double
        ' Splitter-only products have no result table, so the specification starts directly at
        ' Top4. Otherwise, with 0 option rows, it starts at 163 + 52 = 215 for duct products and
        ' 168 + 32 = 200 for the others.
        If _DataObject.IsNotSplitterOnly Then
            TopSpecification = Top4 + If(isDuct, 52, 32)
        Else
            TopSpecification = Top4
        End If
        Dim ToInfoText As Double = TopSpecification + 15


        LL.Variables.Add("UPart1_Top", Picture_Top)
        LL.Variables.Add("UPart2_Top", Top2)
        LL.Variables.Add("UPart3_Top", Top3)
        LL.Variables.Add("UPart4_Top", Top4)

        'Block 1 Construction scheme
        LL.Variables.Add("Picture_1Titel.Left", 17)
        LL.Variables.Add("Picture_1Titel.Top", Picture_Top - 5)
        LL.Variables.Add("Picture_1Titel.Width", 80)

        'Block 2 Picture 1
        LL.Variables.Add("Picture_2Titel.Left", 112)
        LL.Variables.Add("Picture_2Titel.Top", Picture_Top - 5)
        LL.Variables.Add("Picture_2Titel.Width", 80)
        LL.Variables.Add("Picture_2Titel.Height", 7)

        'Block 3 Accessories
        LL.Variables.Add("Picture_3Titel.Show", _DataObject.OrderCode.Width > 0)
        LL.Variables.Add("Picture_3Titel.Left", 17)
        LL.Variables.Add("Picture_3Titel.Top", If(isDuct, Top3, Top2))
        LL.Variables.Add("Picture_3Titel.Width", 80)

        'Acoustics
        LL.Variables.Add("Acoustics_Titel.Show", False)
        LL.Variables.Add("Acoustics_Titel.Left", 112)
        LL.Variables.Add("Acoustics_Titel.Top", Picture_Top - 5)
        LL.Variables.Add("Acoustics_Titel.Width", 80)
        LL.Variables.Add("Acoustics_Titel.Height", 7)


        'Picture_0 = Logo
        LL.Variables.Add("Picture_0.Show", True)

        'Diagram_1
        LL.Variables.Add("Diagram_1.Title", Translate.Translate("Sound power level"))
        ' Diagram_1 and Picture_1 occupy the same slot at left 17. The Show values are opposite
        ' through isLwToShow, so exactly one of them is visible.
        LL.Variables.Add("Diagram_1.Left", 17)
        LL.Variables.Add("Diagram_1.Top", Picture_Top)
        LL.Variables.Add("Diagram_1.Width", 80)
        LL.Variables.Add("Diagram_1.Height", 60)
        LL.Variables.Add("Diagram_1.Show", isLwToShow)

        'Diagram_2
        LL.Variables.Add("Diagram_2.Title", Translate.Translate("Insertion loss"))
        LL.Variables.Add("Diagram_2.TitleY", Translate.Translate("De[dB]"))
        LL.Variables.Add("Diagram_2.TitleZ", "")
        ' The insertion loss axis is fixed from 0 to 50 dB, whatever the values are.
        LL.Variables.Add("Diagram_2.Min", 0)
        LL.Variables.Add("Diagram_2.Max", 50)
        LL.Variables.Add("Diagram_2.Left", 112)
        LL.Variables.Add("Diagram_2.Top", Picture_Top)
        LL.Variables.Add("Diagram_2.Width", 80)
        LL.Variables.Add("Diagram_2.Height", 60)
        LL.Variables.Add("Diagram_2.Show", _DataObject.IsNotSplitterOnly)

        'Picture_1
        LL.Variables.Add("Picture_1.Left", 17)
        LL.Variables.Add("Picture_1.Top", Picture_Top)
        LL.Variables.Add("Picture_1.Width", 80)
        LL.Variables.Add("Picture_1.Height", 60)
        LL.Variables.Add("Picture_1.DrawBitmap", False)
        LL.Variables.Add("Picture_1.Show", isLwToShow = False)

        'Picture_2
        LL.Variables.Add("Picture_2.Left", 112)
        LL.Variables.Add("Picture_2.Top", Picture_Top)
        LL.Variables.Add("Picture_2.Width", 80)
        LL.Variables.Add("Picture_2.Height", 60)
        LL.Variables.Add("Picture_2.DrawBitmap", True)
        ' Picture_2 shares the slot of Diagram_2 but is always hidden, leaving that slot to the
        ' insertion loss chart.
        LL.Variables.Add("Picture_2.Show", False)

        'Picture_3
        LL.Variables.Add("Picture_3.Left", If(_DataObject.IsNotSplitterOnly, 17, 112))
        LL.Variables.Add("Picture_3.Top", If(isDuct, Top3, Top2) + 5)
        LL.Variables.Add("Picture_3.Width", 80)
        LL.Variables.Add("Picture_3.Height", 60)
        ' DrawBitmap is true under the same condition that makes DefineVariables render the
        ' construction scheme. Otherwise Picture_3.Bitmap is only the 1×1 bitmap.
        LL.Variables.Add("Picture_3.DrawBitmap", isDuct AndAlso _DataObject.IsNotSplitterOnly)
        LL.Variables.Add("Picture_3.Show", _DataObject.IsNotSplitterOnly)

        'static
        Dim ParamWidth As Integer = 50
        Dim ValueWidth As Integer = 30

        'Accoustics
        LL.Variables.Add("DataTable0.Show", False)
        LL.Variables.Add("DataTable0.Left", 112)
        LL.Variables.Add("DataTable0.Top", Top3)
        LL.Variables.Add("DataTable0.Width", 80)
        LL.Variables.Add("DataTable0.Height", 30)
        LL.Variables.Add("DataTable0.ShowGrid", False)
        LL.Variables.Add("DataTable0.HeaderShow", True)
        LL.Variables.Add("DataTable0.HeaderAlign", 0)
        LL.Variables.Add("DataTable0.HeaderWidth", 80)
        LL.Variables.Add("DataTable0.NameWidth", ParamWidth)
        LL.Variables.Add("DataTable0.NameShow", True)
        LL.Variables.Add("DataTable0.ValueWidth", ValueWidth)
        LL.Variables.Add("DataTable0.ValueShow", True)

        'DataTable1 = Input table
        LL.Variables.Add("DataTable1.Show", True)
        LL.Variables.Add("DataTable1.Left", If(_DataObject.IsNotSplitterOnly, 112, 17))
        LL.Variables.Add("DataTable1.Top", Top3)
        LL.Variables.Add("DataTable1.Width", 80)
        LL.Variables.Add("DataTable1.Height", 45)
        LL.Variables.Add("DataTable1.ShowGrid", False)
        LL.Variables.Add("DataTable1.HeaderShow", True)
        LL.Variables.Add("DataTable1.HeaderAlign", 0)
        LL.Variables.Add("DataTable1.HeaderWidth", ParamWidth)
        LL.Variables.Add("DataTable1.NameWidth", ParamWidth)
        LL.Variables.Add("DataTable1.NameShow", True)
        LL.Variables.Add("DataTable1.ValueWidth", ValueWidth)
        LL.Variables.Add("DataTable1.ValueShow", True)

        LL.Variables.Add("DataTable2.Show", False)
        LL.Variables.Add("DataTable2.Left", 112)
        LL.Variables.Add("DataTable2.Top", Top2)
        LL.Variables.Add("DataTable2.Width", 80)
        LL.Variables.Add("DataTable2.Height", 45)
        LL.Variables.Add("DataTable2.ShowGrid", False)
        LL.Variables.Add("DataTable2.HeaderShow", False)
        LL.Variables.Add("DataTable2.HeaderAlign", 0)
        LL.Variables.Add("DataTable2.HeaderWidth", ParamWidth)
        LL.Variables.Add("DataTable2.NameWidth", ParamWidth)
        LL.Variables.Add("DataTable2.NameShow", True)
        LL.Variables.Add("DataTable2.ValueWidth", ValueWidth)
        LL.Variables.Add("DataTable2.ValueShow", True)

        LL.Variables.Add("DataTable3.Show", False)
        LL.Variables.Add("DataTable3.Left", 17)
        LL.Variables.Add("DataTable3.Top", Top3)
        LL.Variables.Add("DataTable3.Width", 80)
        LL.Variables.Add("DataTable3.Height", 45)
        LL.Variables.Add("DataTable3.ShowGrid", True)
        LL.Variables.Add("DataTable3.HeaderShow", True)
        LL.Variables.Add("DataTable3.HeaderAlign", 0)
        LL.Variables.Add("DataTable3.HeaderWidth", 5)
        LL.Variables.Add("DataTable3.NameWidth", 5)
        LL.Variables.Add("DataTable3.NameShow", True)
        LL.Variables.Add("DataTable3.ValueWidth", 5)
        LL.Variables.Add("DataTable3.ValueShow", True)

        'ResultSecondTable = Accessories
        LL.Variables.Add("DataTable4.Show", _DataObject.IsNotSplitterOnly)
        LL.Variables.Add("DataTable4.Left", 112)
        LL.Variables.Add("DataTable4.Top", Top2)
        LL.Variables.Add("DataTable4.Width", 80)
        LL.Variables.Add("DataTable4.Height", 45)
        LL.Variables.Add("DataTable4.ShowGrid", True)
        LL.Variables.Add("DataTable4.HeaderShow", True)
        LL.Variables.Add("DataTable4.HeaderAlign", 0)
        LL.Variables.Add("DataTable4.HeaderWidth", 10)
        LL.Variables.Add("DataTable4.NameWidth", 9)
        LL.Variables.Add("DataTable4.NameShow", True)
        LL.Variables.Add("DataTable4.ValueWidth", 9)
        LL.Variables.Add("DataTable4.ValueShow", True)

        'ResultFirstTable = Pressure Drop
        LL.Variables.Add("ResultFirstTable.Show", _DataObject.IsNotSplitterOnly)
        LL.Variables.Add("ResultFirstTable.ShowGrid", True)
        LL.Variables.Add("ResultFirstTable.Left", 112)
        LL.Variables.Add("ResultFirstTable.Top", Top4)
        LL.Variables.Add("ResultFirstTable.Width", 80)
        LL.Variables.Add("ResultFirstTable.NameWidth", 53)
        LL.Variables.Add("ResultFirstTable.par1Width", 0)
        LL.Variables.Add("ResultFirstTable.par1Show", False)
        LL.Variables.Add("ResultFirstTable.par2Width", 0)
        LL.Variables.Add("ResultFirstTable.par2Show", False)
        LL.Variables.Add("ResultFirstTable.par3Show", True)

        'ResultSecondTable (UF7)
        LL.Variables.Add("ResultSecondTable.Show", False) 'DefaultValue
        LL.Variables.Add("ResultSecondTable.ShowGrid", False) 'DefaultValue
        LL.Variables.Add("ResultSecondTable.Left", Top4) 'DefaultValue
        LL.Variables.Add("ResultSecondTable.Top", 210) 'DefaultValue
        LL.Variables.Add("ResultSecondTable.Width", 0) 'DefaultValue
        LL.Variables.Add("ResultSecondTable.NameShow", False) 'DefaultValue
        LL.Variables.Add("ResultSecondTable.NameWidth", 0) 'DefaultValue
        ' Header1 to Header9 are registered, while the par columns stop at 8 because of the idx <
        ' 9 check.
        For idx As Integer = 1 To 9
            LL.Variables.Add(String.Format("ResultSecondTable.Header{0}", idx), "")
            LL.Variables.Add(String.Format("ResultSecondTable.Header{0}Width", idx), 0)
            LL.Variables.Add(String.Format("ResultSecondTable.Header{0}Show", idx), False)
            If idx < 9 Then
                LL.Variables.Add(String.Format("ResultSecondTable.par{0}Width", idx), 0)
                LL.Variables.Add(String.Format("ResultSecondTable.par{0}Show", idx), False)
                LL.Variables.Add(String.Format("ResultSecondTable.par{0}Bold", idx), False) 'Set as default to False
            End If
        Next

        'Multilinelayout
        LL.Variables.Add("layout.Show", If(type <> AttenuatorType.ERS_Pro, False, isSplit))
        LL.Variables.Add("layout.Align", 0)
        LL.Variables.Add("layout.Left", 17)
        LL.Variables.Add("layout.Top", Top2)
        LL.Variables.Add("layout.Width", 80)
        LL.Variables.Add("layout.Height", 15)


        LL.Variables.Add("layoutValues.Show", If(type <> AttenuatorType.ERS_Pro, False, isSplit))
        LL.Variables.Add("layoutValues.Left", 17)
        ' The layout values text starts at TopSpecification, and the specification text starts 15
        ' below it at ToInfoText.
        LL.Variables.Add("layoutValues.Top", TopSpecification)
        LL.Variables.Add("layoutValues.Width", 160)

        'Specification Text
        LL.Variables.Add("Specification.Show", True)
        LL.Variables.Add("Specification.Left", 17)
        LL.Variables.Add("Specification.Top", ToInfoText)

        'Informationtext
        LL.Variables.Add("InfoText.Top", 0)


    End Sub

    ''' <summary>
    ''' Defines the Variables (Values)
    ''' </summary>
    Protected Overrides Sub DefineVariables(LL As ListLabel, WizardDataAvailable As Boolean)

        ' Registers the texts and the bitmap that the layout variables from DefineLayout position
        ' and show.
        Dim Translate = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Dim ProductType As OrderCode.eProductGroupType = _DataObject.OrderCode.ProductType
        Dim category = SilencersDataProvider.GetCategoryBySerie(_DataObject.SilencersOrdercode.Serie)
        Dim type = SilencersDataProvider.GetTypeBySerie(_DataObject.SilencersOrdercode.Serie)

        Dim isSplit As Boolean = _DataObject.SilencersOrdercode.IsSplit
        Dim isDuct As Boolean = category = AttenuatorCategory.DAS
        Dim isLwToShow As Boolean = Me.IsLwToShow

        'Construction Scheme
        If isDuct AndAlso _DataObject.IsNotSplitterOnly Then
            Dim CSG As New SilencersSchemaDrawing
            Using schemaFont As New System.Drawing.Font("Arial", 8.5!)
                Dim bmp = CSG.GetSchemaPicture(New SilencersSchemaDrawingData(_DataObject.SilencersOrdercode), 480, 360, schemaFont, True, True)
                LL.Variables.Add("Picture_3.Bitmap", bmp)
            End Using
        Else
            ' Picture_3.Bitmap is registered in both branches, so the report always has a value
            ' for it.
            LL.Variables.Add("Picture_3.Bitmap", New System.Drawing.Bitmap(1, 1))
        End If

        LL.Variables.Add("DiffuserType", ProductType)
        ' This title follows the Diagram_1 and Picture_1 swap, naming the sound power chart or the
        ' construction scheme, whichever is visible.
        LL.Variables.Add("Picture_1Titel.Text", If(isLwToShow, Translate.Translate("Sound power level"), Translate.Translate("Construction scheme")))
        LL.Variables.Add("Picture_2Titel.Text", Translate.Translate("Insertion loss"))
        LL.Variables.Add("Picture_3Titel.Text", If(isDuct, Translate.Translate("Drawing"), Translate.Translate("Construction scheme")))
        LL.Variables.Add("Acoustics_Titel.Text", "")

        LL.Variables.Add("DataTable0.Header", "")
        LL.Variables.Add("DataTable1.Header", "")

        LL.Variables.Add("DataTable1.HeaderValue", "")

        LL.Variables.Add("DataTable2.Header", "")
        LL.Variables.Add("DataTable2.HeaderValue", "")

        LL.Variables.Add("DataTable3.Header", "")
        LL.Variables.Add("DataTable3.HeaderValue", "")

        LL.Variables.Add("DataTable4.Header", "")
        LL.Variables.Add("DataTable4.HeaderValue", "")

        LL.Variables.Add("ResultFirstTable.Header", "")


        ' The DataTableXCube1 header variables receive their own variable names as their text.
        LL.Variables.Add("DataTableXCube1.Header", "DataTableXCube1.Header")

        LL.Variables.Add("DataTableXCube1.HeaderValue1", "DataTableXCube1.HeaderValue1")
        LL.Variables.Add("DataTableXCube1.HeaderValue2", "DataTableXCube1.HeaderValue2")
        LL.Variables.Add("DataTableXCube1.HeaderValue3", "DataTableXCube1.HeaderValue3")

        ' For a split ERS_Pro order code, the lines of SplittingText are divided in two. Entries
        ' from index 1 up to the first line containing the marker go into texts. Lines after the
        ' marker go into output, below a fixed legend. For every other product both strings stay
        ' empty.
        Dim texts, output As String
        texts = ""
        output = ""
        If type = AttenuatorType.ERS_Pro Then
            If isSplit Then
                Dim line = _DataObject.SplittingText()
                Dim idx As Integer = 1
                ' Contains is case-sensitive. The marker is the translated "mounting material" in
                ' upper case for the current culture, so it matches only upper-case text in the
                ' line. Element 0 is never read.
                While idx < line.Length AndAlso Not line(idx).Contains(Translate.Translate("mounting material").ToUpper(Globalization.CultureInfo.CurrentCulture))
                    ' Entries 3 and 6 end with ¶ instead of "; ", which breaks the list after
                    ' them.
                    If idx = 3 OrElse idx = 6 Then
                        texts = texts & line(idx) & "¶"
                    Else
                        texts = texts & line(idx) & "; "
                    End If
                    idx = idx + 1
                End While
                If idx < line.Length - 1 Then
                    output = Translate.Translate("A: U-cap, B: Clamp sheet") & "¶"
                    For idx2 As Integer = idx + 1 To line.Length - 1
                        output = output & line(idx2) & "¶"
                    Next
                End If
            End If
        End If

        ' TrimEnd removes only trailing semicolons and spaces. For example, texts "a; b; c¶d; "
        ' becomes "a; b; c¶d", while the ¶ at the end of output is kept.
        LL.Variables.Add("Wizard.Text", output.TrimEnd(";"c, " "c))
        LL.Variables.Add("layoutValues.Text", texts.TrimEnd(";"c, " "c))

        'Info BackEndData
        LL.Variables.Add("DataObject.IsCooling", False) 'DefaultValue
        LL.Variables.Add("DataObject.IsHeating", False) 'DefaultValue

        'Info text
        LL.Variables.Add("ShowInfoText", False)
        LL.Variables.Add("InfoText", String.Empty)

    End Sub

    ''' <summary>
    ''' Adds one row of empty strings to the base table, so this table carries no silencer values.
    ''' </summary>
    Protected Overrides Function CreateDataTableFirst(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        Dim DT As DataTable = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)

        Dim DR = DT.NewRow()
        DR("Parameter") = ""
        DR("Value1") = ""
        DR("Value2") = ""
        DR("Value3") = ""
        DT.Rows.Add(DR)

        Return DT

    End Function
    ''' <summary>
    ''' Creates DataTable 2 (DataTableXCube2)
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube2(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        ' Adds one row of empty strings with Underline set to False.
        Dim DT As DataTable = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)
        Dim DR = DT.NewRow()
        DR("Parameter") = ""
        DR("Value1") = ""
        DR("Value2") = ""
        DR("Value3") = ""
        DR("Underline") = False

        DT.Rows.Add(DR)

        Return DT
    End Function

    ''' <summary>
    ''' Creates DataTable 3 (DataTableXCube3)
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube3(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        ' Adds one row of empty strings to the base table.
        Dim DT As DataTable = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)
        Dim DR = DT.NewRow()
        DR("Parameter") = "" 'not needed
        DR("Value1") = "" 'not needed
        DR("Value2") = "" 'not needed
        DR("Value3") = "" 'not needed

        DT.Rows.Add(DR)

        Return DT
    End Function
    ''' <summary>
    ''' Creates DataTable 4 (DataTableXCube4)
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube4(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        ' Adds one row of empty strings to the base table.
        Dim DT As DataTable = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)
        Dim DR = DT.NewRow()
        DR("Parameter") = ""
        DR("Value1") = ""
        DR("Value2") = ""
        DR("Value3") = ""
        DT.Rows.Add(DR)

        Return DT
    End Function
    ''' <summary>
    ''' Creates DataTable 5 (DataTableXCube5)
    ''' </summary>
    Protected Overrides Function CreateDataTableXCube5(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
        ' Only Parameter and Value1 are set in this row, so any other column of the base table
        ' keeps its default.
        Dim DT As DataTable = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)
        Dim DR = DT.NewRow()
        DR("Parameter") = "" 'not needed
        DR("Value1") = "" 'not needed
        DT.Rows.Add(DR)

        Return DT
    End Function


#End Region

    ''' <summary>
    ''' Reads the category from SilencersOrdercode.AttenuatorCategory, while isDuct uses the
    ''' category looked up by series. The two checks can therefore differ for the same order code.
    ''' </summary>
    Private Function IsLwToShow() As Boolean
        Return _DataObject.SilencersOrdercode.AttenuatorCategory = AttenuatorCategory.DASagreed
    End Function

End Class
