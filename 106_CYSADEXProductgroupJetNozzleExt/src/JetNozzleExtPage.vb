' Runs the product page for a jet nozzle. It wires an input control, an aerodynamic result
' control, an acoustic result control with an axial grid and a branch grid, and a media viewer to
' one JetNozzleExtData object. Edits in the input control raise events. The handlers copy the new
' value into Data, rerun UpdateAerodynamicCalculation and UpdateAcousticCalculation, and broadcast
' the data. Both calculations write their results back into Data and into the result controls. The
' two acoustic DataTables are shared between CreateResultRightControl, which seeds them with two
' rows each, and UpdateAcousticCalculation, which swaps those rows out. Data is refreshed before
' recalculating whenever the order code changes.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.JetNozzleExt.Data
Imports Tools.Interchange


''' <summary>
''' Hidden from the designer toolbox. The page is created and hosted by the ProductPage
''' infrastructure, which calls the overridden Create…, Initialize… and Update… members.
''' </summary>
<ToolboxItem(False)>
Public Class JetNozzleExtPage
  Inherits ProductPage

  ''' <summary>
  ''' Single backing store behind both ProductData and Data, so a value assigned through either
  ''' property is seen by the other.
  ''' </summary>
  Private _Productdata As IProductData

  Public Overrides Property ProductData As IProductData
    Get
      Return _Productdata
    End Get
    Set(value As IProductData)
      _Productdata = value
    End Set
  End Property

  ''' <summary>
  ''' Typed view of the same object as ProductData. The getter narrows IProductData to
  ''' JetNozzleExtData implicitly, so an assigned object of another type makes every Data access
  ''' throw InvalidCastException.
  ''' </summary>
  Public Property Data As JetNozzleExtData
    Get
      Return _Productdata
    End Get
    Set(ByVal value As JetNozzleExtData)
      _Productdata = value
    End Set
  End Property

  ''' <summary>
  ''' Rows for the axial connection grid: column 0 is a label, column 1 cooling, column 2 heating,
  ''' column 3 the unit. It holds either two rows or none.
  ''' </summary>
  Private _AcousticResultTableAxial As New DataTable
  ''' <summary>
  ''' Same four-column layout for the branch grid. UpdateAcousticCalculation deletes its first two
  ''' rows without checking the count, so it must always hold two rows before that method runs.
  ''' </summary>
  Private _AcousticResultTableBranch As New DataTable

  Public Sub New()
    ' Dieser Aufruf ist für den Designer erforderlich.      
    InitializeComponent()
    ' InitializeComponent wird fertiggestellt.
    If Me.components Is Nothing Then
      Me.components = New System.ComponentModel.Container()
    End If
  End Sub

  Protected Overrides Sub UpdateLanguage()
    ' Translates the texts the result control currently shows before letting the base class update
    ' its own captions.
    Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Me.resultAcoustic.XtraTabBranchConnection.Text = translator.Translate(Me.resultAcoustic.XtraTabBranchConnection.Text)
    Me.resultAcoustic.grpAcousticResults.Text = translator.Translate(Me.resultAcoustic.grpAcousticResults.Text)
    translator = Nothing
    MyBase.UpdateLanguage()
  End Sub

  ''' <summary>
  ''' Sets up the page. Handlers are detached and then attached so a second call does not leave
  ''' duplicate subscriptions. The data is refreshed before both calculations run, and the input
  ''' ranges and the broadcast come last so they reflect the computed state.
  ''' </summary>
  Protected Overrides Sub InitializeControls()
    MyBase.InitializeControls()

    RemoveEventHandler()

    inputControl.Init(Me.Data)
    AddEventHandler()

    ' Registers the three child controls with the page's container, which ties their disposal to
    ' the page.
    components.Add(inputControl)
    components.Add(resultControl)
    components.Add(resultAcoustic)

    RefreshJetNozzleExtData()

    InitializeMediaViewer()

    UpdateAcousticResultControl()

    UpdateAerodynamicCalculation()
    UpdateAcousticCalculation()


    UpdateInputControl()
    OnDataChangedMessage(Me.Data)

  End Sub

  ''' <summary>
  ''' Shows the series as the viewer caption and loads the media matching the current order code. If
  ''' GetMedia finds nothing, Media becomes Nothing and UpdateMediaViewer later returns early.
  ''' </summary>
  Protected Overrides Sub InitializeMediaViewer()
    If Me.Data IsNot Nothing Then
      Me.mediaViewer.Text = Me.Data.OrderCode.Serie

      Me.mediaViewer.Media = GetMedia(Me.Data.OrderCode)
    End If
  End Sub

  ''' <summary>
  ''' Loads every medium of the order code's series from the repository and marks each one valid or
  ''' invalid for this configuration. It returns Nothing rather than an empty collection when the
  ''' series has no media.
  ''' </summary>
  Protected Overrides Function GetMedia(ByVal orderCode As IOrderCode) As MediaCollection
    Dim mediaCol = MediaCollection.Parse(ServiceLocator.Current.GetInstance(Of IMediumRepository).GetBySeries(orderCode.Serie))

    If mediaCol.Count = 0 Then
      Return Nothing
    End If

    For Each medium As MediaItem In mediaCol
      EnableDisableMedium(medium, orderCode)
    Next

    Return mediaCol
  End Function

  ''' <summary>
  ''' Wraps the input control in a scrollable panel docked to the top with a fixed height of 300,
  ''' while the input control fills that panel.
  ''' </summary>
  Protected Overrides Function CreateInputControl() As Control
    Dim ctrlPanel = New DevExpress.XtraEditors.PanelControl
    ctrlPanel.AutoScroll = True
    ctrlPanel.VerticalScroll.Visible = True


    ctrlPanel.Name = "Input"
    ctrlPanel.Location = New System.Drawing.Point(3, 3)
    ctrlPanel.Controls.Add(inputControl)
    ctrlPanel.Dock = DockStyle.Top
    ctrlPanel.Height = 300
    inputControl.Dock = DockStyle.Fill
    Return ctrlPanel
  End Function

  Protected Overrides Function CreateResultLeftControl() As Control
    resultControl.Name = "ResultControl"
    resultControl.Location = New System.Drawing.Point(3, 3)
    Return resultControl
  End Function

  ''' <summary>
  ''' Builds the acoustic result control. It seeds both tables with placeholder Δpt and LWA rows
  ''' whose unit comes from the user's unit-system setting. It also binds the grids, limits the duct
  ''' velocity inputs and decides whether the axial tab is shown.
  ''' </summary>
  Protected Overrides Function CreateResultRightControl() As Control
    Dim Trans_Service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Dim SettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

    Dim clsUnit As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)

    Me.resultAcoustic.Name = Trans_Service.Translate("Acoustic result")
    Me.resultAcoustic.Location = New System.Drawing.Point(3, 3)

    ' The page builds this control again on every order-code change, so the tables start empty
    ' (new tables: Mono's Reset leaves a table's default view, which the grids show, without rows).
    _AcousticResultTableAxial = New DataTable
    _AcousticResultTableBranch = New DataTable
    _AcousticResultTableAxial.Columns.Add(" ")
    _AcousticResultTableAxial.Columns.Add(Trans_Service.Translate("Cooling"))
    _AcousticResultTableAxial.Columns.Add(Trans_Service.Translate("Heating"))
    _AcousticResultTableAxial.Columns.Add("  ") 'Denotes the same unit for both columns

    _AcousticResultTableAxial.Rows.Add("Δpt", " ", " ", clsUnit.Unit(clsUnits.eUnit.PacuPressurePa))
    _AcousticResultTableAxial.Rows.Add("LWA", " ", " ", clsUnit.Unit(clsUnits.eUnit.NoiseDezibel))

    ' All four columns are read-only, so the grids only display the computed strings.
    _AcousticResultTableAxial.Columns.Item(0).ReadOnly = True
    _AcousticResultTableAxial.Columns.Item(1).ReadOnly = True
    _AcousticResultTableAxial.Columns.Item(2).ReadOnly = True
    _AcousticResultTableAxial.Columns.Item(3).ReadOnly = True

    _AcousticResultTableBranch.Columns.Add(" ")
    _AcousticResultTableBranch.Columns.Add(Trans_Service.Translate("Cooling"))
    _AcousticResultTableBranch.Columns.Add(Trans_Service.Translate("Heating"))
    _AcousticResultTableBranch.Columns.Add("  ") 'Denotes the same unit for both columns

    _AcousticResultTableBranch.Rows.Add("Δpt", " ", " ", clsUnit.Unit(clsUnits.eUnit.PacuPressurePa))
    _AcousticResultTableBranch.Rows.Add("LWA", " ", " ", clsUnit.Unit(clsUnits.eUnit.NoiseDezibel))

    _AcousticResultTableBranch.Columns.Item(0).ReadOnly = True
    _AcousticResultTableBranch.Columns.Item(1).ReadOnly = True
    _AcousticResultTableBranch.Columns.Item(2).ReadOnly = True
    _AcousticResultTableBranch.Columns.Item(3).ReadOnly = True

    ' BeginInit/EndInit bracket the rebinding so the grid lays out once. UpdateAcousticCalculation
    ' rebinds both grids again after each calculation.
    Me.resultAcoustic.GridAcousticResultBranch.BeginInit()
    Me.resultAcoustic.GridAcousticResultBranch.DataSource = _AcousticResultTableAxial
    Me.resultAcoustic.GridAcousticResultBranch.RefreshDataSource()
    Me.resultAcoustic.GridAcousticResultBranch.DefaultView.PopulateColumns()
    Me.resultAcoustic.GridAcousticResultBranch.EndInit()

    Me.resultAcoustic.GridAcousticResultAxial.BeginInit()
    Me.resultAcoustic.GridAcousticResultAxial.DataSource = _AcousticResultTableBranch
    Me.resultAcoustic.GridAcousticResultAxial.RefreshDataSource()
    Me.resultAcoustic.GridAcousticResultAxial.DefaultView.PopulateColumns() 'Else an icon left from the column name gets displayed
    Me.resultAcoustic.GridAcousticResultAxial.EndInit()

    Me.resultAcoustic.inpK1.LabelIsVisible = True
    Me.resultAcoustic.inpK2.LabelIsVisible = True
    Me.resultAcoustic.inpK2.LabelWidth = 100
    Me.resultAcoustic.inpK1.LabelWidth = 100
    Me.resultAcoustic.inpK1.LabelID = "v\K1"
    Me.resultAcoustic.inpK2.LabelID = "v\K2"
    ' K1 is limited to 1..10 m/s. K2 is then limited to between half of K1 and K1; for example K1
    ' = 6 gives K2 a range of 3 to 6.
    Me.resultAcoustic.inpK1.MinValue = 1 ' m/sec
    Me.resultAcoustic.inpK1.MaxValue = 10 ' m/sec
    resultAcoustic.inpK1.InternalValue = Me.Data.vK1
    resultAcoustic.inpK2.MinValue = resultAcoustic.inpK1.InternalValue / 2 ' m/sec
    resultAcoustic.inpK2.MaxValue = resultAcoustic.inpK1.InternalValue ' m/sec
    resultAcoustic.inpK2.InternalValue = Me.Data.vK2

    Me.resultAcoustic.XtraTabAxialConnection.Text = Trans_Service.Translate(Me.resultAcoustic.XtraTabAxialConnection.Text)
    Me.resultAcoustic.XtraTabBranchConnection.Text = Trans_Service.Translate(Me.resultAcoustic.XtraTabBranchConnection.Text)


    ' Presentation of option 0 of part 0 of the order code. The axial tab is shown only when this
    ' option is empty. UpdateAcousticResultControl later sets the same visibility from
    ' HasNoConnectionElement.
    Dim lDiffusorOption = Me.Data.OrderCode.GetPart(0).GetOption(0).CurrentPresentation


    Me.resultAcoustic.XtraTabAxialConnection.PageVisible = String.IsNullOrEmpty(lDiffusorOption)


    Return Me.resultAcoustic
  End Function


  ''' <summary>
  ''' Recomputes the air-jet results and stores them on Data. The cooling values are always
  ''' computed, the heating values only for operation type "A", and the maximum distance always. The
  ''' result control is then given the updated data.
  ''' </summary>
  Protected Sub UpdateAerodynamicCalculation()
    If Me.Data Is Nothing Then
      Return
    End If

    Dim Trans_Service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Dim SettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

    Dim clsUnit As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)


    Dim tjn_MassangabenRepository As ITJN_MassangabenRepository
    Dim tjn_MassangabenLegacy As TJN_MassangabenLegacy

    tjn_MassangabenRepository = ServiceLocator.Current.GetInstance(Of ITJN_MassangabenRepository)
    ' The presentation of option 0 of part 1 is converted to an Integer and used as the key for
    ' the nozzle dimensions (Aeff, dEff). A non-numeric presentation makes CType throw.
    tjn_MassangabenLegacy = tjn_MassangabenRepository.GetTJNMassangabenData(CType(Me.Data.OrderCode.GetPart(1).GetOption(0).CurrentPresentation, Integer))


    With tjn_MassangabenLegacy
      Dim Aeff_PositionOrderCode As Double = .Aeff
      Dim dEff_PositionOrderCode As Double = .dEff
      Dim VolumeFlow As Double = Me.Data.VolumeFlow.Value
      Dim DeltaTCool As Double = Me.Data.DeltaTCool.Value
      Dim DeltaTHeat As Double = Me.Data.DeltaTHeat.Value

      ' Fixed value of 24 passed to every calculator call that takes tRaum.
      Dim tRaum As Double = 24
      Dim AdjustmentFactorAirVelocity As Double

      ' Velocity and temperature results are scaled by 1.4 when B is below 15% of A. For example,
      ' A = 4 and B = 0.5 gives 0.5 < 0.6, so the factor is 1.4; with B = 1 the factor is 1.
      AdjustmentFactorAirVelocity = If(Me.Data.DistanceB.Value < 0.15 * Me.Data.DistanceA.Value, 1.4, 1)

      Dim TJN_Calculator As New JetNozzleExtCalculator
      With Me.Data


        Dim vEff As Double = TJN_Calculator.CalculateVelocityFromVolumeFlow(VolumeFlow, Aeff_PositionOrderCode)

        ' The cooling steps are order-dependent. DistanceLCool feeds the thermal ratio and H2, H1
        ' is derived from DistanceH + H2, and the velocity at H1 uses the velocity at L computed
        ' just before it.
        .DistanceLCool = TJN_Calculator.CalculateInclinedLength(.DistanceA.Value, .AlphaCool.Value)

        .DistanceYCool = TJN_Calculator.CalculateThermalRatio(DeltaTCool, dEff_PositionOrderCode, .DistanceLCool, tRaum, VolumeFlow)
        Dim distanceH2Cool = TJN_Calculator.getDistanceH2Cool(.DistanceA.Value, .DistanceLCool)
        Dim distanceH1Cool = TJN_Calculator.getDistanceH1Cool(.BlowingAgainstEachOther, .DistanceYCool, .DistanceH.Value + distanceH2Cool)
        .DistanceH1Cool = distanceH1Cool

        ' When the jets blow against each other, the velocity is evaluated at L alone; otherwise
        ' the distance travelled to H1 is added to L.
        Dim vLDistance As Double = If(.BlowingAgainstEachOther, .DistanceLCool, .DistanceLCool + distanceH1Cool)

        .AirVelocityAtLCool = TJN_Calculator.CalculateVelocityAtLength(vEff, VolumeFlow, Aeff_PositionOrderCode, vLDistance) * AdjustmentFactorAirVelocity * .BobcupFactorAirVelocity
        .DeltaTAtLCool = TJN_Calculator.DeltaTL(DeltaTCool, Aeff_PositionOrderCode, vLDistance) * AdjustmentFactorAirVelocity * .BobcupFactorAirVelocity
        .DeltaTAtH1Cool = TJN_Calculator.DeltaTH1(DeltaTCool, Aeff_PositionOrderCode, .DistanceLCool, distanceH1Cool) * AdjustmentFactorAirVelocity * .BobcupFactorAirVelocity
        .AirVelocityAtH1Cool = TJN_Calculator.CalculateVelocityAtHeightH1(distanceH1Cool, .AirVelocityAtLCool)

        .DistanceLHeat = TJN_Calculator.EvaluateL(DeltaTHeat, dEff_PositionOrderCode, tRaum, VolumeFlow, Math.Abs(.AlphaHeat.Value), .DistanceH.Value)
        ' Tooltips are cleared first, so a warning from a previous run does not stay after a
        ' successful calculation.
        Me.resultControl.UpdateToolTips(False, "")
        If Me.Data.OperationType = "A" Then
          ' A heating length of NaN or 0 counts as no solution. A smaller discharge angle is then
          ' searched and offered only as a recommendation in a message box and tooltip. AlphaHeat
          ' itself is not changed, and the heating values below still use the user's angle.
          If .DistanceLHeat.Equals(Double.NaN) OrElse Me.Data.DistanceLHeat = 0 Then
            Dim newAlphaHeat As Double = .AlphaHeat.Value
            newAlphaHeat = calculateBestAlphaHeat(TJN_Calculator, DeltaTHeat, dEff_PositionOrderCode, tRaum, VolumeFlow, newAlphaHeat, .DistanceH.Value)
            If newAlphaHeat.Equals(Double.NaN) Then
              showWarning(String.Empty)
              Me.resultControl.UpdateToolTips(True, Trans_Service.Translate("NoMatchingResultAvailable"))
            Else
              Dim sRecommendetText As String = String.Format("{0 } {1} {3}", Trans_Service.Translate("Recommendation:"), Trans_Service.Translate("Air discharge angle"), newAlphaHeat, clsUnit.valueWithUnitsToString(newAlphaHeat, clsUnits.eUnit.AngleDeg, " "))
              showWarning(sRecommendetText)
              Me.resultControl.UpdateToolTips(True, String.Format("{0}{1}{2}", Trans_Service.Translate("NoMatchingResultAvailable"), Environment.NewLine, sRecommendetText))
            End If
          End If
          ' From here on the heating results use DistanceLHeat as computed above, even when no
          ' solution was found.
          .DistanceLsHeat = TJN_Calculator.EvaluateLZenith(DeltaTHeat, dEff_PositionOrderCode, tRaum, VolumeFlow, .AlphaHeat.Value, .DistanceH.Value, .BobcupFactorAirVelocity, .DistanceLHeat, .DistanceH1sHeat)
          .DistanceYHeat = TJN_Calculator.CalculateThermalRatio(DeltaTHeat, dEff_PositionOrderCode, .DistanceLHeat, tRaum, VolumeFlow)
          .DistanceH1Heat = Me.Data.DistanceH.Value + .DistanceYHeat
          Dim vLDistanceHeat = If(.BlowingAgainstEachOther, .DistanceLHeat, .DistanceLHeat + .DistanceYHeat)
          .AirVelocityAtLHeat = TJN_Calculator.CalculateVelocityAtLength(vEff, VolumeFlow, Aeff_PositionOrderCode, vLDistanceHeat) * AdjustmentFactorAirVelocity * .BobcupFactorAirVelocity
          .DeltaTAtLHeat = TJN_Calculator.DeltaTL(DeltaTHeat, Aeff_PositionOrderCode, vLDistanceHeat) * AdjustmentFactorAirVelocity * .BobcupFactorAirVelocity
        End If

        ' Computed for every operation type, including "B".
        .DistanceLMax = TJN_Calculator.Lmax(VolumeFlow, Aeff_PositionOrderCode, DeltaTHeat, .BobcupFactorAirVelocity)
      End With


      Me.resultControl.SetData(Me.Data)


    End With

  End Sub

  ''' <summary>
  ''' Computes the pressure drops and sound power levels for cooling and heating, at the axial and
  ''' at the branch connection. The results fill the two grid tables and are stored on Data. The
  ''' lookups use the rounded discharge angles, the presence of the D option and bobcup, and the
  ''' duct velocities K1 and K2.
  ''' </summary>
  Protected Sub UpdateAcousticCalculation()
    If Me.Data Is Nothing Then
      Exit Sub
    End If

    Dim SettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

    Dim clsUnit As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)


    Dim tjn_KorrekturwerteRepository As ITJN_KorrekturwerteRepository = ServiceLocator.Current.GetInstance(Of ITJN_KorrekturwerteRepository)
    Dim tjn_KoeffizientenRepository As ITJN_KoeffizientenRepository = ServiceLocator.Current.GetInstance(Of ITJN_KoeffizientenRepository)
    Dim tjn_MassangabenRepository As ITJN_MassangabenRepository = ServiceLocator.Current.GetInstance(Of ITJN_MassangabenRepository)
    Dim tjn_KoeffizientenLegacy As TJN_KoeffizientenLegacy

    tjn_KoeffizientenLegacy = tjn_KoeffizientenRepository.GetTJNKoeffizientenData()

    Dim AngleCool As Integer
    Dim AngleHeat As Integer

    ' Maps the absolute angle, rounded by CInt, onto a table key. 0 stays 0, 1..15 becomes 15, and
    ' 16..30 becomes 30; for example -20 becomes 30. Above 30 no case matches and the key stays at
    ' the Integer default of 0.
    Select Case Math.Abs(CInt(Me.Data.AlphaCool.Value))
      Case 0
        AngleCool = 0
      Case 0 To 15
        AngleCool = 15
      Case 15 To 30
        AngleCool = 30
    End Select

    Select Case Math.Abs(CInt(Me.Data.AlphaHeat.Value))
      Case 0
        AngleHeat = 0
      Case 0 To 15
        AngleHeat = 15
      Case 15 To 30
        AngleHeat = 30
    End Select

    Dim sMax As String

    ' Table selector for the correction values: "2" when the D option and a bobcup are both
    ' present, "1" with the D option only, "0" without it.
    If Me.Data.HasDOption Then
      If Me.Data.HasBobcup Then
        sMax = "2"
      Else
        sMax = "1"
      End If
    Else
      sMax = "0"
    End If

    'The following variables to not represent pressure conditions 
    'but are used to call the result from acoustic params as 
    'e.g. the pressure loss factor, regardless of the sign

    Dim tjn_KorrekturwerteLegacyCoolData1 As TJN_KorrekturwerteLegacy
    tjn_KorrekturwerteLegacyCoolData1 = tjn_KorrekturwerteRepository.GetTJNKorrekturwerte(Me.Data.OrderCode.GetPart(1).GetOption(0).CurrentPresentation, sMax, AngleCool)

    Dim tjn_KorrekturwerteLegacyHeatData1 As TJN_KorrekturwerteLegacy
    tjn_KorrekturwerteLegacyHeatData1 = tjn_KorrekturwerteRepository.GetTJNKorrekturwerte(Me.Data.OrderCode.GetPart(1).GetOption(0).CurrentPresentation, sMax, AngleHeat)

    Dim tjn_MassangabenLegacy As TJN_MassangabenLegacy
    tjn_MassangabenLegacy = tjn_MassangabenRepository.GetTJNMassangabenData(CType(Me.Data.OrderCode.GetPart(1).GetOption(0).CurrentPresentation, Integer))


    Dim Volumenstrom As Double
    Dim vStutzen As Double
    Dim vDuese As Double
    Dim TJN_Calculator As JetNozzleExtCalculator

    Volumenstrom = Me.Data.VolumeFlow.Value

    With tjn_MassangabenLegacy

      TJN_Calculator = New JetNozzleExtCalculator
      ' Duct velocity and nozzle velocity are both derived from the same volume flow through the
      ' diameters D4 and D5 of the nozzle record.
      vStutzen = TJN_Calculator.Vstutzen(Volumenstrom, .D4)

      vDuese = TJN_Calculator.vDuese(Volumenstrom, .D5)

      Dim dblDeltaPtAxialKaltkanal As Double
      Dim dblDeltaPtAxialWarmkanal As Double
      Dim dblDeltaPtSeitlichKaltkanal As Double
      Dim dblDeltaPtSeitlichWarmkanal As Double
      Dim dblLwaAxialKaltkanal As Double
      Dim dblLwaAxialWarmkanal As Double
      Dim dblLwaSeitlichKaltkanal As Double
      Dim dblLwaSeitlichWarmkanal As Double

      dblDeltaPtAxialKaltkanal = TJN_Calculator.deltaPtAxial(tjn_KoeffizientenLegacy.K1, tjn_KoeffizientenLegacy.K2, tjn_KoeffizientenLegacy.K3, vStutzen, vDuese, tjn_KorrekturwerteLegacyCoolData1.DPx)
      dblDeltaPtAxialWarmkanal = TJN_Calculator.deltaPtAxial(tjn_KoeffizientenLegacy.K1, tjn_KoeffizientenLegacy.K2, tjn_KoeffizientenLegacy.K3, vStutzen, vDuese, tjn_KorrekturwerteLegacyHeatData1.DPx)
      dblDeltaPtSeitlichKaltkanal = TJN_Calculator.deltaPtseitlich(.D3, .D5, vDuese, Me.Data.vK1, tjn_KorrekturwerteLegacyCoolData1.DPx)
      dblDeltaPtSeitlichWarmkanal = TJN_Calculator.deltaPtseitlich(.D3, .D5, vDuese, Me.Data.vK1, tjn_KorrekturwerteLegacyHeatData1.DPx)
      ' The axial pressure drop is divided by DPx again before it enters the sound-power formula.
      ' The level is therefore based on the value without the correction factor, and the Lwa
      ' correction is applied separately.
      dblLwaAxialKaltkanal = TJN_Calculator.Lwaaxial(.Ageo, tjn_KoeffizientenLegacy.K4, tjn_KoeffizientenLegacy.K5, tjn_KoeffizientenLegacy.K6, tjn_KoeffizientenLegacy.K7, tjn_KoeffizientenLegacy.K8, dblDeltaPtAxialKaltkanal / tjn_KorrekturwerteLegacyCoolData1.DPx, vDuese, vStutzen, tjn_KorrekturwerteLegacyCoolData1.Lwa)
      dblLwaAxialWarmkanal = TJN_Calculator.Lwaaxial(.Ageo, tjn_KoeffizientenLegacy.K4, tjn_KoeffizientenLegacy.K5, tjn_KoeffizientenLegacy.K6, tjn_KoeffizientenLegacy.K7, tjn_KoeffizientenLegacy.K8, dblDeltaPtAxialWarmkanal / tjn_KorrekturwerteLegacyHeatData1.DPx, vDuese, vStutzen, tjn_KorrekturwerteLegacyHeatData1.Lwa)

      dblLwaSeitlichKaltkanal = TJN_Calculator.Lwaseitlich(dblLwaAxialKaltkanal, vDuese, Me.Data.vK1, Me.Data.vK2, tjn_KorrekturwerteLegacyCoolData1.Lwa)
      dblLwaSeitlichWarmkanal = TJN_Calculator.Lwaseitlich(dblLwaAxialWarmkanal, vDuese, Me.Data.vK1, Me.Data.vK2, tjn_KorrekturwerteLegacyHeatData1.Lwa)
      If Me.Data.HasDOption = False Then
        TJN_Calculator.LwaSeitlichRange(dblLwaAxialKaltkanal, vDuese, tjn_KorrekturwerteLegacyCoolData1.Lwa)
        TJN_Calculator.LwaSeitlichRange(dblLwaAxialWarmkanal, vDuese, tjn_KorrekturwerteLegacyHeatData1.Lwa)
      End If

      Dim sDeltaPtaxialKaltkanal As String = String.Empty
      Dim sDeltaPtaxialWarmkanal As String = String.Empty
      Dim sLWAaxialKaltkanal As String = String.Empty
      Dim sLWAaxialWarmkanal As String = String.Empty

      ' Axial results are formatted only when there is no connection element. Otherwise the
      ' strings stay empty and no axial rows are added below.
      If Me.Data.HasNoConnectionElement Then

        sDeltaPtaxialKaltkanal = clsUnit.DisplayValue(dblDeltaPtAxialKaltkanal, clsUnits.eUnit.PacuPressurePa)
        sDeltaPtaxialWarmkanal = clsUnit.DisplayValue(dblDeltaPtAxialWarmkanal, clsUnits.eUnit.PacuPressurePa)
        sLWAaxialKaltkanal = clsUnit.DisplayValue(dblLwaAxialKaltkanal, clsUnits.eUnit.NoiseDezibel)
        sLWAaxialWarmkanal = clsUnit.DisplayValue(dblLwaAxialWarmkanal, clsUnits.eUnit.NoiseDezibel)
      End If

      ' The rows were added without AcceptChanges, so Delete removes them from the collection
      ' outright. The count check lets the axial table be emptied even when an earlier run left it
      ' with no rows.
      If _AcousticResultTableAxial.Rows.Count > 0 Then _AcousticResultTableAxial.Rows.Item(0).Delete()
      If _AcousticResultTableAxial.Rows.Count > 0 Then _AcousticResultTableAxial.Rows.Item(0).Delete()

      Dim sDeltaPtSeitlichKaltkanal As String
      Dim sDeltaPtSeitlichWarmkanal As String
      Dim sLWASeitlichKaltkanal As String = String.Empty
      Dim sLWASeitlichWarmkanal As String = String.Empty


      ' Operation type "A" fills both cooling and heating columns. Type "B" leaves the cooling
      ' column blank and stores NaN for the axial cooling results. For any other type both branch
      ' rows are kept and the axial table stays empty.
      Select Case Me.Data.OperationType
        Case "A"
          ' An exception while adding the axial rows is swallowed, so the branch results below are
          ' still written.
          Try
            If Me.Data.HasNoConnectionElement Then


              _AcousticResultTableAxial.Rows.Add("Δpt", sDeltaPtaxialKaltkanal, sDeltaPtaxialWarmkanal, clsUnit.Unit(clsUnits.eUnit.PacuPressurePa))
              _AcousticResultTableAxial.Rows.Add("LWA", sLWAaxialKaltkanal, sLWAaxialWarmkanal, clsUnit.Unit(clsUnits.eUnit.NoiseDezibel))
            End If
          Catch ex As Exception

          End Try

          sDeltaPtSeitlichKaltkanal = clsUnit.DisplayValue(dblDeltaPtSeitlichKaltkanal, clsUnits.eUnit.PacuPressurePa)
          sDeltaPtSeitlichWarmkanal = clsUnit.DisplayValue(dblDeltaPtSeitlichWarmkanal, clsUnits.eUnit.PacuPressurePa)
          sLWASeitlichKaltkanal = clsUnit.DisplayValue(dblLwaSeitlichKaltkanal, clsUnits.eUnit.NoiseDezibel)
          sLWASeitlichWarmkanal = clsUnit.DisplayValue(dblLwaSeitlichWarmkanal, clsUnits.eUnit.NoiseDezibel)

          ' Drops the two rows from the seeding or from the previous run before adding the new
          ' pair. This relies on the table holding at least two rows.
          _AcousticResultTableBranch.Rows.Item(0).Delete()
          _AcousticResultTableBranch.Rows.Item(0).Delete()

          _AcousticResultTableBranch.Rows.Add("Δpt", sDeltaPtSeitlichKaltkanal, sDeltaPtSeitlichWarmkanal, clsUnit.Unit(clsUnits.eUnit.PacuPressurePa))
          _AcousticResultTableBranch.Rows.Add("LWA", sLWASeitlichKaltkanal, sLWASeitlichWarmkanal, clsUnit.Unit(clsUnits.eUnit.NoiseDezibel))

          If Me.Data.HasNoConnectionElement Then
            Me.Data.PressureDropAxialCooling = dblDeltaPtAxialKaltkanal
            Me.Data.PressureDropAxialHeating = dblDeltaPtAxialWarmkanal
            Me.Data.SoundPowerAxialCooling = dblLwaAxialKaltkanal
            Me.Data.SoundPowerAxialHeating = dblLwaAxialWarmkanal
          End If
          Me.Data.PressureDropBranchCooling = dblDeltaPtSeitlichKaltkanal
          Me.Data.PressureDropBranchHeating = dblDeltaPtSeitlichWarmkanal
          Me.Data.SoundPowerBranchCooling = dblLwaSeitlichKaltkanal
          Me.Data.SoundPowerBranchHeating = dblLwaSeitlichWarmkanal
        Case "B"
          If Me.Data.HasNoConnectionElement Then
            _AcousticResultTableAxial.Rows.Add("Δpt", "", sDeltaPtaxialWarmkanal, clsUnit.Unit(clsUnits.eUnit.PacuPressurePa))
            _AcousticResultTableAxial.Rows.Add("LWA", "", sLWAaxialWarmkanal, clsUnit.Unit(clsUnits.eUnit.NoiseDezibel))
          End If
          Dim sDeltaPtSeitlichWarmkanalFilteredToPA = clsUnit.DisplayValue(dblDeltaPtSeitlichWarmkanal, clsUnits.eUnit.PacuPressurePa)
          sLWASeitlichWarmkanal = clsUnit.DisplayValue(dblLwaSeitlichWarmkanal, clsUnits.eUnit.NoiseDezibel)

          _AcousticResultTableBranch.Rows.Item(0).Delete()
          _AcousticResultTableBranch.Rows.Item(0).Delete()

          _AcousticResultTableBranch.Rows.Add("Δpt", "", sDeltaPtSeitlichWarmkanalFilteredToPA, clsUnit.Unit(clsUnits.eUnit.PacuPressurePa))
          _AcousticResultTableBranch.Rows.Add("LWA", "", sLWASeitlichWarmkanal, clsUnit.Unit(clsUnits.eUnit.NoiseDezibel))
          If Me.Data.HasNoConnectionElement Then
            Me.Data.PressureDropAxialCooling = Double.NaN
            Me.Data.PressureDropAxialHeating = dblDeltaPtAxialWarmkanal
            Me.Data.SoundPowerAxialCooling = Double.NaN
            Me.Data.SoundPowerAxialHeating = dblLwaAxialWarmkanal
          End If

          ' The branch cooling values are stored on Data in type "B" as well, even though the grid
          ' shows them blank.
          Me.Data.PressureDropBranchCooling = dblDeltaPtSeitlichKaltkanal
          Me.Data.PressureDropBranchHeating = dblDeltaPtSeitlichWarmkanal
          Me.Data.SoundPowerBranchCooling = dblLwaSeitlichKaltkanal
          Me.Data.SoundPowerBranchHeating = dblLwaSeitlichWarmkanal
      End Select

    End With

    ' The grids are rebound to the refreshed tables, and the columns are repopulated from the
    ' table schema.
    Me.resultAcoustic.GridAcousticResultBranch.BeginInit()
    Me.resultAcoustic.GridAcousticResultBranch.DataSource = _AcousticResultTableBranch
    Me.resultAcoustic.GridAcousticResultBranch.RefreshDataSource()
    Me.resultAcoustic.GridAcousticResultBranch.DefaultView.PopulateColumns()
    Me.resultAcoustic.GridAcousticResultBranch.EndInit()
    Me.resultAcoustic.GridAcousticResultAxial.BeginInit()
    Me.resultAcoustic.GridAcousticResultAxial.DataSource = _AcousticResultTableAxial
    Me.resultAcoustic.GridAcousticResultAxial.RefreshDataSource()
    Me.resultAcoustic.GridAcousticResultAxial.DefaultView.PopulateColumns()
    Me.resultAcoustic.GridAcousticResultAxial.EndInit()

  End Sub

#Region "Methods"

  ''' <summary>
  ''' The operation-mode event feeds two handlers: one switches the mode, the other copies the
  ''' sender's value and recalculates. RemoveEventHandler must detach exactly the same set.
  ''' </summary>
  Protected Overrides Sub AddEventHandler()
    MyBase.AddEventHandler()
    AddHandler inputControl.OperationModeChanged, AddressOf inputControl_cmbOperationChanged
    AddHandler inputControl.OperationModeChanged, AddressOf inputControl_UpdateAcousticResultControl


    AddHandler inputControl.UpdateData, AddressOf inputControl_UpdateData
    AddHandler resultAcoustic.UpdateDuctVelocity, AddressOf resultAcoustic_UpdateDuctVelocity
  End Sub

  Protected Overrides Sub RemoveEventHandler()
    RemoveHandler inputControl.OperationModeChanged, AddressOf inputControl_cmbOperationChanged
    RemoveHandler inputControl.OperationModeChanged, AddressOf inputControl_UpdateAcousticResultControl
    RemoveHandler inputControl.UpdateData, AddressOf inputControl_UpdateData
    RemoveHandler resultAcoustic.UpdateDuctVelocity, AddressOf resultAcoustic_UpdateDuctVelocity
    MyBase.RemoveEventHandler()
  End Sub

  ''' <summary>
  ''' The data is refreshed before the base class and the update steps run, so every recalculation
  ''' sees the new order code. Listeners on the module channel are notified last.
  ''' </summary>
  Public Overrides Sub OnOrderCodeChanged(message As OrderCodeChangedMessage)
    RefreshJetNozzleExtData()
    MyBase.OnOrderCodeChanged(message)
    UpdateInputControl()
    UpdateAcousticCalculation()
    UpdateAcousticResultControl()
    UpdateResultControl()
    UpdateMediaViewer()
    SendOrderCodeChangedMessage(JetNozzleExtModule.JetNozzleExtMessageChannelKey)

  End Sub

  ''' <summary>
  ''' A medium stays valid only if Data accepts its photo key and type for the current
  ''' configuration.
  ''' </summary>
  Protected Overrides Sub EnableDisableMedium(mediaItem As MediaItem, orderCode As IOrderCode)
    mediaItem.IsValid = Me.Data.IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type)
  End Sub

  ''' <summary>
  ''' This handler refreshes the data before recalculating. AirVolumeflowValidInputDataChanged
  ''' recalculates without a refresh, and RangeInputDataChanged only broadcasts; all three mark the
  ''' product dirty.
  ''' </summary>
  Private Sub JetNozzleExtInputDataChanged(sender As Object, e As EventArgs)
    RefreshJetNozzleExtData()
    UpdateResultControl()
    OnDataChangedMessage(ProductData)
    ProductData.IsDirty = True
  End Sub

  Private Sub AirVolumeflowValidInputDataChanged(sender As Object, e As EventArgs)
    UpdateResultControl()
    OnDataChangedMessage(ProductData)
    ProductData.IsDirty = True
  End Sub

  Private Sub RangeInputDataChanged(sender As Object, e As EventArgs)
    OnDataChangedMessage(ProductData)
    ProductData.IsDirty = True
  End Sub

  Private Sub UpdateResultControl()
    UpdateAerodynamicCalculation()
  End Sub
  Private Sub RefreshJetNozzleExtData()
    Dim dataRefresher As New JetNozzleExtDataRefresher()

    dataRefresher.RefreshData(Me.Data)


  End Sub


  ''' <summary>
  ''' Copies the volume-flow limits from Data into the input control and revalidates it. The bobcup
  ''' choice is enabled only when part 3 is "D" (index 0 means a bobcup is fitted). The swirl box
  ''' mirrors option 0 of part 3.
  ''' </summary>
  Private Sub UpdateInputControl()
    With inputControl.inpVolumeflow
      .MinValue = Me.Data.VolumeFlow.MinValue
      .MaxValue = Me.Data.VolumeFlow.MaxValue
      .ValidateChildren()
    End With


    inputControl.rbgSelectBobcup.Enabled = Me.Data.OrderCode.GetPart(3).CurrentPresentation = "D"
    inputControl.rbgSelectBobcup.SelectedIndex = If(Me.Data.HasBobcup, 0, 1)

    Me.inputControl.chkSwirlUnit.Checked = Me.Data.OrderCode.GetPart(3).GetOption(0).CurrentPresentation = "D"


  End Sub

  Private Sub UpdateAcousticResultControl()
    resultAcoustic.XtraTabAxialConnection.PageVisible = Me.Data.HasNoConnectionElement
  End Sub

  ''' <summary>
  ''' Re-evaluates the validity of every loaded medium against the original order code and
  ''' reinitialises the viewer. The page's handlers are detached during this and attached again
  ''' afterwards.
  ''' </summary>
  Protected Overrides Sub UpdateMediaViewer()
    If ProductData Is Nothing OrElse mediaViewer.Media Is Nothing Then
      Return
    End If

    RemoveEventHandler()

    Dim orderCode As IOrderCode = ProductData.Code.GetOriginalOrderCode(Of IOrderCode)()

    For Each medium As MediaItem In mediaViewer.Media
      EnableDisableMedium(medium, orderCode)
    Next

    mediaViewer.InitializeMedia(True)
    AddEventHandler()
  End Sub

  ''' <summary>
  ''' Lowers the angle by 1 per step until EvaluateL returns a positive length. Because the absolute
  ''' value is evaluated, once the angle passes 0 the tried magnitudes rise again; for example,
  ''' starting at 2 the tries are 1, 0, 1, 2… After a failed try at -31 it gives up with NaN. A
  ''' found angle is returned with its sign.
  ''' </summary>
  Private Function calculateBestAlphaHeat(ByVal TJN_Calculator As JetNozzleExtCalculator,
                                          ByVal DeltaTZHeat As Double,
                                          ByVal dEff As Double,
                                          ByVal tRaum As Double,
                                          ByVal VolumeFlow As Double,
                                          ByVal alphaHeat As Double,
                                          ByVal distanceH As Double) As Double

    Dim currentResult As Double = Double.NaN
    ' Double.NaN = Double.NaN is False in VB, but Double.NaN.Equals(Double.NaN) is True. That is
    ' why the callers test NaN with Equals.
    While Not (currentResult > 0)
      alphaHeat -= 1
      currentResult = TJN_Calculator.EvaluateL(DeltaTZHeat, dEff, tRaum, VolumeFlow, Math.Abs(alphaHeat), distanceH)
      If currentResult > 0 Then
        Exit While
      End If
      If alphaHeat < -30 Then
        Return Double.NaN
      End If
    End While

    Return alphaHeat
  End Function

  ''' <summary>
  ''' Shows both translated guidance lines and appends the recommendation. An empty recommendation
  ''' leaves only the two guidance lines.
  ''' </summary>
  Private Sub showWarning(ByVal recommendetText As String)

    Dim Trans_Service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Dim warningText1 As String = Trans_Service.Translate("The selection can not be reached with the given parameter.")
    Dim warningText2 As String = Trans_Service.Translate("Please decrease the discharge angle, decrease the installation height h or increase the volume flow V.")
    XtraMessageBox.Show(String.Format("{0}{1}{2}{1}{3}", warningText1, Environment.NewLine, warningText2, recommendetText), Trans_Service.Translate("Warning"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

  End Sub

#End Region

  ''' <summary>
  ''' Index 0 is operation "A": the heating angle is restored from its input and blowing against
  ''' each other may be chosen. Index 1 is "B": the heating angle is forced to 0, the second tab is
  ''' selected and the first tab is disabled. Only the acoustic values are recomputed here.
  ''' </summary>
  Private Sub inputControl_cmbOperationChanged(sender As Object, e As EventArgs) Handles inputControl.OperationModeChanged
    Dim value As Integer = CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedIndex
    Select Case value
      Case 0
        Me.Data.OperationType = "A"
        Me.Data.AlphaHeat.Value = Me.inputControl.inpAlphaHeat.InternalValue
        inputControl.rbgBlowAgainstEachOther.Enabled = True
      Case 1
        Me.Data.OperationType = "B"
        inputControl.XtraTabCoolHeatControl.SelectedTabPageIndex = 1
        Me.Data.AlphaHeat.Value = 0
        inputControl.rbgBlowAgainstEachOther.Enabled = False
    End Select
    inputControl.XtraTabCoolHeatControl.TabPages(0).PageEnabled = value = 0
    Me.resultControl.UpdateControls(Me.Data.BlowingAgainstEachOther, Me.Data.OperationType = "A")

    UpdateAcousticCalculation()
    UpdateMediaViewer()
    OnDataChangedMessage(ProductData)
  End Sub

  ''' <summary>
  ''' Writes the sender's value to the matching Data field and then reruns both calculations
  ''' unconditionally. An unknown sender still triggers the recalculation.
  ''' </summary>
  Private Sub inputControl_UpdateAcousticResultControl(sender As Object, e As EventArgs) Handles inputControl.UpdateAcousticResultControl
    Select Case True
      Case sender Is inputControl.inpVolumeflow : Me.Data.VolumeFlow.Value = CType(sender, InputControl).InternalValue
      Case sender Is inputControl.inpDistanceA : Me.Data.DistanceA.Value = CType(sender, InputControl).InternalValue
      Case sender Is inputControl.inpDistanceB : Me.Data.DistanceB.Value = CType(sender, InputControl).InternalValue
      Case sender Is inputControl.inpDistanceH : Me.Data.DistanceH.Value = CType(sender, InputControl).InternalValue
      Case sender Is inputControl.inpAlphaCool : Me.Data.AlphaCool.Value = CType(sender, InputControl).InternalValue
      Case sender Is inputControl.inpDeltaTCool : Me.Data.DeltaTCool.Value = CType(sender, InputControl).InternalValue
      Case sender Is inputControl.inpAlphaHeat : Me.Data.AlphaHeat.Value = CType(sender, InputControl).InternalValue
      Case sender Is inputControl.inpDeltaTHeat : Me.Data.DeltaTHeat.Value = CType(sender, InputControl).InternalValue
    End Select

    UpdateAerodynamicCalculation()
    UpdateAcousticCalculation()
    OnDataChangedMessage(Me.Data)
  End Sub

  ''' <summary>
  ''' When K1 changes, the K2 value is read as well, because its allowed range is tied to K1. Only
  ''' the acoustic results depend on these duct velocities.
  ''' </summary>
  Private Sub resultAcoustic_UpdateDuctVelocity(sender As Object, inpK2 As Object, e As EventArgs) Handles resultAcoustic.UpdateDuctVelocity
    Select Case True
      Case sender Is resultAcoustic.inpK1
        Me.Data.vK1 = CType(sender, InputControl).InternalValue
        Me.Data.vK2 = CType(inpK2, InputControl).InternalValue
      Case sender Is resultAcoustic.inpK2
        Me.Data.vK2 = CType(sender, InputControl).InternalValue
    End Select

    UpdateAcousticCalculation()
    OnDataChangedMessage(Me.Data)
  End Sub

  ''' <summary>
  ''' Copies the sender's value into Data and reruns both calculations only when something actually
  ''' changed, so re-entering the same value does not recalculate or broadcast.
  ''' </summary>
  Private Sub inputControl_UpdateData(sender As Object, e As EventArgs)
    Dim valueChanged As Boolean


    Select Case True

      Case sender Is inputControl.inpVolumeflow : valueChanged = HasValueChanged(Me.Data.VolumeFlow.Value, CType(sender, InputControl).InternalValue) : Me.Data.VolumeFlow.Value = CType(sender, InputControl).InternalValue
      Case sender Is inputControl.inpDistanceA : valueChanged = HasValueChanged(Me.Data.DistanceA.Value, CType(sender, InputControl).InternalValue) : Me.Data.DistanceA.Value = CType(sender, InputControl).InternalValue
      Case sender Is inputControl.inpDistanceB : valueChanged = HasValueChanged(Me.Data.DistanceB.Value, CType(sender, InputControl).InternalValue) : Me.Data.DistanceB.Value = CType(sender, InputControl).InternalValue
      Case sender Is inputControl.inpDistanceH : valueChanged = HasValueChanged(Me.Data.DistanceH.Value, CType(sender, InputControl).InternalValue) : Me.Data.DistanceH.Value = CType(sender, InputControl).InternalValue
      Case sender Is inputControl.inpDeltaTCool : valueChanged = HasValueChanged(Me.Data.DeltaTCool.Value, CType(sender, InputControl).InternalValue) : Me.Data.DeltaTCool.Value = CType(sender, InputControl).InternalValue
      Case sender Is inputControl.inpDeltaTHeat : valueChanged = HasValueChanged(Me.Data.DeltaTHeat.Value, CType(sender, InputControl).InternalValue) : Me.Data.DeltaTHeat.Value = CType(sender, InputControl).InternalValue
      Case sender Is inputControl.inpAlphaCool : valueChanged = HasValueChanged(Me.Data.AlphaCool.Value, CType(sender, InputControl).InternalValue) : Me.Data.AlphaCool.Value = CType(sender, InputControl).InternalValue
      Case sender Is inputControl.inpAlphaHeat : valueChanged = HasValueChanged(Me.Data.AlphaHeat.Value, CType(sender, InputControl).InternalValue) : Me.Data.AlphaHeat.Value = CType(sender, InputControl).InternalValue
      Case sender Is inputControl.rbgBlowAgainstEachOther : Me.Data.BlowingAgainstEachOther = CType(sender, RadioGroup).SelectedIndex = 1 : UpdateMediaViewer() : valueChanged = True
      ' A selected index of 0 means a bobcup is fitted. The change is detected by comparing the
      ' selected index with the index Data currently implies.
      Case sender Is inputControl.rbgSelectBobcup : valueChanged = Not If(Me.Data.HasBobcup, 0, 1) = inputControl.rbgSelectBobcup.SelectedIndex : Me.Data.HasBobcup = (inputControl.rbgSelectBobcup.SelectedIndex = 0)
      Case sender Is inputControl.chkSwirlUnit
        ' Ticking the swirl box sets option 0 of part 3 to "D", broadcasts the new order code and
        ' clears the bobcup. Unticking sets it to empty. Both happen only when the option differs.
        If inputControl.chkSwirlUnit.Checked Then
          If Me.Data.OrderCode.GetPart(3).GetOption(0).CurrentPresentation <> "D" Then
            Me.Data.OrderCode.GetPart(3).GetOption(0).SetCurrentSignatureValue("D", True)
            SendOrderCodeChangedMessage(JetNozzleExtModule.JetNozzleExtMessageChannelKey)
            valueChanged = True
            Me.Data.HasBobcup = False

          End If
        Else
          If Me.Data.OrderCode.GetPart(3).GetOption(0).CurrentPresentation <> "" Then
            Me.Data.OrderCode.GetPart(3).GetOption(0).SetCurrentSignatureValue("", True)
            SendOrderCodeChangedMessage(JetNozzleExtModule.JetNozzleExtMessageChannelKey)
            valueChanged = True
          End If
        End If
    End Select

    If valueChanged Then
      UpdateAerodynamicCalculation()
      UpdateAcousticCalculation()
      OnDataChangedMessage(Me.Data)
    End If
  End Sub

  ''' <summary>
  ''' Values within 0.00001 count as equal; for example 2.0 and 2.000005 do not count as a change.
  ''' </summary>
  Private Function HasValueChanged(ByVal oldValue As Double, ByVal newValue As Double) As Boolean
    Return Math.Abs(newValue - oldValue) > 0.00001
  End Function

End Class
