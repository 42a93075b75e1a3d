' Lets the user edit the aerodynamic inputs of an AirWaterSystemsExtActiveData object and shows
' four results computed from them. The inputs are primary air volume flow, distances A, H1, X and
' L, operation, strategy, ACB position and nozzle. Initialize(data) stores the data object, fills
' labels, ranges, units and combo items, and then runs ReCalculate. ReCalculate syncs the combos
' from the data, loads technical data, sets the volume flow limits and writes the results back
' into the data. The parameterless Initialize wires the Validated handlers. Each input handler
' copies a changed value into ActiveData and raises AirWaterSystemsExtInputDataChanged only when
' something differs.
#Region " Imports "

Imports CommonServiceLocator
Imports DevExpress.Utils

Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Productgroup.AirWaterSystemsExt.Data
Imports CYSADEX.Core.ProductData.Services

Imports Tools.Interchange.clsUnits
Imports Tools.Interchange.clsUnits.eUnit

#End Region

Namespace AWSActive.LayoutComponents
Public Class AirWaterSystemsExtAerodynamicDataControl

#Region " Public Events "

    ''' <summary>
    ''' Raised by the input handlers only when a value differs from ActiveData or a validated value
    ''' had to be clamped; a handler raises it at most once per call.
    ''' </summary>
    Public Event AirWaterSystemsExtInputDataChanged As EventHandler
    Public Event airWaterSystemsExtModeChanged As EventHandler

#End Region

#Region " Protected Properties "

    ''' <summary>
    ''' Shared data object that every handler reads and writes directly; it must be set, normally by
    ''' Initialize(data), before any handler or recalculation runs.
    ''' </summary>
    Private _Data As Data.AirWaterSystemsExtActiveData
    Public Property ActiveData() As AirWaterSystemsExtActiveData
        Get
            Return _Data
        End Get
        Set(value As Data.AirWaterSystemsExtActiveData)
            _Data = value
        End Set
    End Property

    Private _Calculator As Data.AWSExt_DID614_Calculator
    Protected Property Calc() As Data.AWSExt_DID614_Calculator
        Get
            ' The calculator is built from ActiveData on first read and then cached; it is not
            ' rebuilt when ActiveData is replaced later.
            If _Calculator Is Nothing Then _Calculator = New Data.AWSExt_DID614_Calculator(ActiveData)
            Return _Calculator
        End Get
        Set(value As Data.AWSExt_DID614_Calculator)
            _Calculator = value
        End Set
    End Property

#End Region

#Region " Constructor "

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' At design time no services are resolved, so captions and labels keep their designer
        ' text.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim ns As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()

            ' The leading "&" marks the first character of the caption as the group's keyboard
            ' mnemonic.
            gbxStrategie.Text = "&" + ts.Translate("Strategy")
            gbxOperation.Text = "&" + ts.Translate("Operation")
            gbxACBPosition.Text = "&" + ts.Translate("ACB Position")
            gbxNozzleConfiguation.Text = "&" + ts.Translate("Nozzle config")

            inpDistanceX.LabelID = ts.Translate("Distance") + " X"
            inpDistanceL.LabelID = ts.Translate("Distance") + " L"
            ' VB strings have no escape sequences, so the backslash reaches the label unchanged.
            inpDistanceH1.LabelID = ts.Translate("Distance") + " H\1"
            inpDistanceA.LabelID = ts.Translate("Distance") + " A"
            inpVolFlowAir.LabelID = ts.Translate("Primary Air Volumeflow") + " V\Pr"

            resAirVelocityL.LabelID = ts.Translate("Air velocity") + " v\L"
            resDeltaTH1.LabelID = ts.Translate("Temperature difference") + " ΔT\H1"
            resAirVelocityH1.LabelID = ts.Translate("Air velocity") + " v\H1"
            resDeltaTL.LabelID = ts.Translate("Temperature difference") + " ΔT\L"

            resAirVelocityL.LabelID = ts.Translate("Air velocity") + " v\L"
        End If
    End Sub
#End Region

#Region " Public Methods "

    Public Sub UpdateLanguage()

    End Sub

    ''' <summary>
    ''' Each call attaches the Validated handlers again, so call it once per control instance.
    ''' </summary>
    Public Sub Initialize()
        AddEventHandler()
    End Sub

    ''' <summary>
    ''' Sets all four result fields to NaN, the same value Initialize treats as "not set" for the
    ''' volume flow.
    ''' </summary>
    Public Sub NoResults()
        resAirVelocityH1.Value = Double.NaN
        resDeltaTH1.Value = Double.NaN
        resAirVelocityL.Value = Double.NaN
        resDeltaTL.Value = Double.NaN
    End Sub

    ''' <summary>
    ''' Writes the four results into the passed object, while the operation, the combo state and
    ''' DistanceL come from ActiveData; both callers here pass ActiveData itself. Returns False,
    ''' leaving the results and limits untouched, when technical data cannot be loaded.
    ''' </summary>
    Public Function ReCalculate(ByVal AirWaterSystemsExtData As AirWaterSystemsExtActiveData) As Boolean
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        If VBLang.IsNothing(Calc) Then Calc = New Data.AWSExt_DID614_Calculator(AirWaterSystemsExtData)

        ' Combo indices are derived from ActiveData, so the SelectedIndexChanged handlers see
        ' equal values and raise no change event.
        SetComboBoxes()

        ' Technical data is always loaded for Cooling, whatever operation is selected; the result
        ' caption for CoolingHeating says the same.
        If Not Calc.UpdateTechnicalDataFromRepository(AirWaterSystemsExtActiveData.eOperation.Cooling) Then
            Return False
        End If

        ' Heating hides the results; Cooling and CoolingHeating show them. Any other value leaves
        ' visibility and caption as they were.
        Select Case ActiveData.Operation
            Case AirWaterSystemsExtActiveData.eOperation.Cooling
                resAirVelocityH1.Visible = True
                resDeltaTH1.Visible = True
                resAirVelocityL.Visible = True
                resDeltaTL.Visible = True
                gbxAeroDynamicResults.Text = ts.Translate("Aerodynamic results")
            Case AirWaterSystemsExtActiveData.eOperation.Heating
                resAirVelocityH1.Visible = False
                resDeltaTH1.Visible = False
                resAirVelocityL.Visible = False
                resDeltaTL.Visible = False
                gbxAeroDynamicResults.Text = ts.Translate("No aerodynamic results")
            Case AirWaterSystemsExtActiveData.eOperation.CoolingHeating
                resAirVelocityH1.Visible = True
                resDeltaTH1.Visible = True
                resAirVelocityL.Visible = True
                resDeltaTL.Visible = True
                gbxAeroDynamicResults.Text = ts.Translate("Aerodynamic results (Only for cooling)")
        End Select

        ' Uses the same arguments as Initialize, so the default value chosen there lies inside
        ' these limits.
        inpVolFlowAir.MinValue = Calc.CalcVMin(AirWaterSystemsExtActiveData.eOperation.Cooling, 108)
        inpVolFlowAir.MaxValue = Calc.CalcVMax(AirWaterSystemsExtActiveData.eOperation.Cooling, 50)
        ' Running the Validated handler directly pulls the current value into the new range. For
        ' example, if the range becomes 100..400 and the value is 450, the control is set to 400
        ' and InputDataChanged is raised.
        inpAerodata_Validated(inpVolFlowAir, EventArgs.Empty)


        'VELOCITY H1
        AirWaterSystemsExtData.AirVelocityH1 = Calc.CalcVelocityH1()
        resAirVelocityH1.Value = AirWaterSystemsExtData.AirVelocityH1

        'DELTA T H1
        AirWaterSystemsExtData.DeltaTH1 = Calc.CalcDeltaTH1()
        resDeltaTH1.Value = AirWaterSystemsExtData.DeltaTH1

        'VELOCITY L
        AirWaterSystemsExtData.AirVelocityL = Calc.CalcVelocityL()
        resAirVelocityL.Value = AirWaterSystemsExtData.AirVelocityL

        'DELTA T L
        AirWaterSystemsExtData.DeltaTL = Calc.CalcDeltaTL()
        resDeltaTL.Value = AirWaterSystemsExtData.DeltaTL


        'Set required changeables of order code
        inpDistanceL.InternalValue = ActiveData.DistanceL
        Return True
    End Function

    ''' <summary>
    ''' The operation index is Operation - 1, while the Strategie value is used as the index
    ''' directly. Both must stay aligned with the item order added in Initialize and with the index
    ''' mapping in the combo handlers.
    ''' </summary>
    Private Sub SetComboBoxes()
        cbxOperation.SelectedIndex = ActiveData.Operation - 1
        cbxStrategy.SelectedIndex = ActiveData.Strategie


        Select Case ActiveData.OrderCode.Serie
            Case "AWS_DID614"
                ' ACB position is selectable only when option 0 of part 3 presents "LE"; otherwise
                ' index -1 clears the selection, and the ACB handler matches no case for -1.
                cbxACBPosition.Enabled = ActiveData.OrderCode.GetPart(3).GetOption(0).CurrentPresentation = "LE"
                Dim index As Integer = -1

                If cbxACBPosition.Enabled Then
                    If ActiveData.ACB = AirWaterSystemsExtActiveData.eACB.Angle_0 Then index = 0
                    If ActiveData.ACB = AirWaterSystemsExtActiveData.eACB.Angle_15 Then index = 1
                    If ActiveData.ACB = AirWaterSystemsExtActiveData.eACB.Angle_30 Then index = 2
                    If ActiveData.ACB = AirWaterSystemsExtActiveData.eACB.Angle_45 Then index = 3
                End If

                cbxACBPosition.SelectedIndex = index

                cbxNozzleConfiguation.Enabled = ActiveData.OrderCode.GetPart(0).GetOption(2).CurrentPresentation = "DA"

                index = -1
                If cbxNozzleConfiguation.Enabled Then
                    ' The order DA, DB, DS must match the nozzle items added in Initialize and the
                    ' array in the nozzle handler. An unknown nozzle gives index -1, which clears
                    ' the selection.
                    Dim cbxToolString As New List(Of String)({"DA", "DB", "DS"})     'Option: OC special options for ADA-ADB-ADS
                    index = cbxToolString.IndexOf(ActiveData.Nozzle)
                End If

                cbxNozzleConfiguation.SelectedIndex = index
            ' Other series get neither ACB nor nozzle choices; both combos are disabled and
            ' cleared.
            Case Else
                cbxNozzleConfiguation.Enabled = False
                cbxNozzleConfiguation.SelectedIndex = -1

                cbxACBPosition.Enabled = False
                cbxACBPosition.SelectedIndex = -1
        End Select
    End Sub

    ''' <summary>
    ''' Must run once per data object: combo items are appended, so a second call would add
    ''' duplicate entries.
    ''' </summary>
    Public Sub Initialize(ByVal AirWaterSystemsExtData As AirWaterSystemsExtActiveData)
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ActiveData = AirWaterSystemsExtData


        ' ActiveData was assigned just above, so the Calc getter builds the calculator from this
        ' data.
        If VBLang.IsNothing(Calc) Then Calc = New Data.AWSExt_DID614_Calculator(AirWaterSystemsExtData)

        gbxInput.Text = ts.Translate("Input Aerordynamic Data")

        inpVolFlowAir.LabelID = String.Format("{0} {1}", ts.Translate("Primary Air Volumeflow"), "V\Pr")
        inpDistanceA.LabelID = String.Format("{0} {1}", ts.Translate("Distance"), "A")
        inpDistanceH1.LabelID = String.Format("{0} {1}", ts.Translate("Distance"), "H\1")
        inpDistanceL.LabelID = String.Format("{0} {1}", ts.Translate("Distance"), "L")
        inpDistanceX.LabelID = String.Format("{0} {1}", ts.Translate("Distance"), "X")

        ' A NaN volume flow means "not set yet". It gets the cooling limits and their midpoint as
        ' a default; for example, limits 100 and 400 give 250.
        If Double.IsNaN(ActiveData.PrimaryAirVolumeFlow.Value) Then
            ActiveData.PrimaryAirVolumeFlow.MinValue = Calc.CalcVMin(AirWaterSystemsExtActiveData.eOperation.Cooling, 108)
            ActiveData.PrimaryAirVolumeFlow.MaxValue = Calc.CalcVMax(AirWaterSystemsExtActiveData.eOperation.Cooling, 50)

            If Double.IsNaN(ActiveData.PrimaryAirVolumeFlow.Value) Then
                ActiveData.PrimaryAirVolumeFlow.Value = (ActiveData.PrimaryAirVolumeFlow.MaxValue + ActiveData.PrimaryAirVolumeFlow.MinValue) / 2.0
            End If
        End If

        ' The input's limits are copied from the data object, so the Validated handler clamps
        ' against the same range the data holds.
        inpVolFlowAir.ExtendedRangeMin = False
        inpVolFlowAir.MinValue = ActiveData.PrimaryAirVolumeFlow.MinValue
        inpVolFlowAir.ExtendedRangeMax = False
        inpVolFlowAir.MaxValue = ActiveData.PrimaryAirVolumeFlow.MaxValue
        inpVolFlowAir.InternalValue = ActiveData.PrimaryAirVolumeFlow.Value
        inpVolFlowAir.Unit = eUnit.USCubicFeetperMinute

        inpDistanceA.MinValue = ActiveData.DistanceA.MinValue
        inpDistanceA.MaxValue = ActiveData.DistanceA.MaxValue
        inpDistanceA.InternalValue = ActiveData.DistanceA.Value
        inpDistanceA.Unit = eUnit.Inch

        inpDistanceH1.MinValue = ActiveData.DistanceH1.MinValue
        inpDistanceH1.MaxValue = ActiveData.DistanceH1.MaxValue
        inpDistanceH1.InternalValue = ActiveData.DistanceH1.Value
        inpDistanceH1.Unit = eUnit.Inch

        inpDistanceL.InternalValue = ActiveData.DistanceL
        inpDistanceL.Unit = eUnit.Inch

        ' DistanceL is made to look read-only: background matched to the group, no tab stop, and
        ' it is not wired in AddEventHandler.
        CType(inpDistanceL.TextInput, DevExpress.XtraEditors.TextEdit).BackColor = gbxInput.BackColor
        inpDistanceL.TabStop = False

        inpDistanceX.MinValue = ActiveData.DistanceX.MinValue
        inpDistanceX.MaxValue = ActiveData.DistanceX.MaxValue
        inpDistanceX.InternalValue = ActiveData.DistanceX.Value
        inpDistanceX.Unit = eUnit.Inch

        resAirVelocityH1.Unit = eUnit.MeterPerSecond
        resAirVelocityL.Unit = eUnit.MeterPerSecond

        resDeltaTH1.Unit = eUnit.PressureDeltaF
        resDeltaTL.Unit = eUnit.PressureDeltaF

        cbxOperation.Properties.Items.Add(ts.Translate("Cooling"))
        cbxOperation.Properties.Items.Add(ts.Translate("Heating"))
        cbxOperation.Properties.Items.Add(ts.Translate("Cooling/Heating"))

        cbxStrategy.Properties.Items.Add(ts.Translate("V Water=const"))
        cbxStrategy.Properties.Items.Add(ts.Translate("Δt Water=const"))

        ' For this series the ACB combo starts enabled, but the SetComboBoxes call inside
        ' ReCalculate then recomputes its Enabled state from the order code.
        Select Case ActiveData.OrderCode.Serie
            Case "AWS_DID614"
                cbxACBPosition.Enabled = True
                cbxACBPosition.Properties.Items.Add(ts.Translate("0°"))
                cbxACBPosition.Properties.Items.Add(ts.Translate("15°"))
                cbxACBPosition.Properties.Items.Add(ts.Translate("30°"))
                cbxACBPosition.Properties.Items.Add(ts.Translate("45°"))


                cbxNozzleConfiguation.Enabled = ActiveData.OrderCode.GetPart(0).GetOption(2).CurrentPresentation = "DA"
                cbxNozzleConfiguation.Properties.Items.Add(ts.Translate("Both nozzles"))
                cbxNozzleConfiguation.Properties.Items.Add(ts.Translate("Fat nozzles"))
                cbxNozzleConfiguation.Properties.Items.Add(ts.Translate("Cute nozzles"))
            Case Else
                cbxNozzleConfiguation.Enabled = False
                cbxACBPosition.Enabled = False
        End Select

        ' The Boolean result is ignored. If technical data fails to load, the result fields keep
        ' their previous values.
        Call ReCalculate(ActiveData)
    End Sub

    ''' <summary>
    ''' DistanceL is not wired because it only displays a value.
    ''' </summary>
    Private Sub AddEventHandler()
        AddHandler inpVolFlowAir.Validated, AddressOf inpAerodata_Validated
        AddHandler inpDistanceA.Validated, AddressOf inpAerodata_Validated
        AddHandler inpDistanceH1.Validated, AddressOf inpAerodata_Validated
        AddHandler inpDistanceX.Validated, AddressOf inpAerodata_Validated
        AddHandler inpVolFlowAir.Validated, AddressOf inpAerodata_Validated
    End Sub

    Private Sub RemoveEventHandler()
        RemoveHandler inpVolFlowAir.Validated, AddressOf inpAerodata_Validated
        RemoveHandler inpDistanceA.Validated, AddressOf inpAerodata_Validated
        RemoveHandler inpDistanceH1.Validated, AddressOf inpAerodata_Validated
        RemoveHandler inpDistanceX.Validated, AddressOf inpAerodata_Validated
    End Sub

    ''' <summary>
    ''' Matches each InputControl child to a warning by comparing the control Name with the warning
    ''' Id. SingleOrDefault throws if two warnings share the same Id.
    ''' </summary>
    Friend Sub UpdateWarnings()
        Dim targets As List(Of InputControl) = Me.GetChildControlsOfType(Of InputControl)()
        If targets IsNot Nothing AndAlso targets.Count > 0 Then
            For Each target As InputControl In targets
                Dim warning As Data.IAirWaterSystemsExtWarning = ActiveData.Warnings.SingleOrDefault(Function(w) w.Id = target.Name)
                UpdateWarnings(target, warning)
            Next
        End If
    End Sub

    ''' <summary>
    ''' With a warning, shows a warning icon whose tooltip carries the message; without one, hides
    ''' the comment and clears its tooltip text.
    ''' </summary>
    Friend Sub UpdateWarnings(target As InputControl, warning As Data.IAirWaterSystemsExtWarning)

        With target
            If Not warning Is Nothing Then
                .CommentIsVisible = True
                .CommentToolTipTitle = String.Empty
                .CommentToolTip = warning.Message
                .CommentImageAlignment = System.Drawing.ContentAlignment.MiddleLeft
                .CommentShowToolTips = True
                .CommentImage = My.Resources.Warning
                .CommentToolTipType = ToolTipIconType.Warning
            Else
                .CommentIsVisible = False
                .CommentToolTip = String.Empty
            End If
        End With
    End Sub
#End Region

#Region "Message Receipt Handling"
    ''' <summary>
    ''' When the order code offers the "DA" option, the nozzle keeps a valid DA/DB/DS choice or
    ''' falls back to "DA". Otherwise the nozzle follows the order code presentation directly; for
    ''' example, "DB" sets Nozzle to "DB" and disables the combo.
    ''' </summary>
    Public Sub OnOrderCodeChanged(message As OrderCodeChangedMessage)
        If ActiveData.OrderCode.GetPart(0).GetOption(2).CurrentPresentation = "DA" Then
            Dim cbxToolString As New List(Of String)({"DA", "DB", "DS"})     'Option: OC special options for ADA-ADB-ADS
            If cbxToolString.IndexOf(ActiveData.Nozzle) = -1 Then ActiveData.Nozzle = "DA"
        Else
            ActiveData.Nozzle = ActiveData.OrderCode.GetPart(0).GetOption(2).CurrentPresentation
        End If

        cbxNozzleConfiguation.Enabled = ActiveData.OrderCode.GetPart(0).GetOption(2).CurrentPresentation = "DA"

        If cbxNozzleConfiguation.Enabled Then
            Dim cbxToolString As New List(Of String)({"DA", "DB", "DS"})     'Option: OC special options for ADA-ADB-ADS
            ' The index comes from ActiveData, so the nozzle handler finds no difference and
            ' raises no event.
            cbxNozzleConfiguation.SelectedIndex = cbxToolString.IndexOf(ActiveData.Nozzle)
        End If

        ' Recalculates with the new order code, which also re-syncs the ACB and nozzle combos
        ' through SetComboBoxes.
        Call ReCalculate(ActiveData)

    End Sub

#End Region

#Region " Private Methods "

#Region " EventHandler "

    ''' <summary>
    ''' Shared by all wired inputs; the first true Case wins. An out-of-range value is clamped in
    ''' the control only, and ActiveData is written only when the value is already inside the range.
    ''' A NaN value fails every comparison, so nothing is changed and no event is raised.
    ''' </summary>
    Private Sub inpAerodata_Validated(Sender As Object, e As EventArgs)
        Dim target As InputControl = CType(Sender, InputControl)

        Dim value As Double = target.InternalValue
        Dim minValue As Double = target.MinValue
        Dim maxValue As Double = target.MaxValue
        Dim blnChangeDetect As Boolean = False

        Select Case True
            Case value < minValue
                target.InternalValue = minValue
                blnChangeDetect = True
            Case value > maxValue
                target.InternalValue = maxValue
                blnChangeDetect = True
            ' Only a value that differs from the stored one is written. For the volume flow the
            ' control's limits are stored with it, so the data keeps the range the value was
            ' checked against.
            Case value >= minValue And value <= maxValue
                Select Case True
                    Case target Is inpVolFlowAir
                        blnChangeDetect = (ActiveData.PrimaryAirVolumeFlow.Value <> value)
                        If blnChangeDetect Then
                            ActiveData.PrimaryAirVolumeFlow.Value = value
                            ActiveData.PrimaryAirVolumeFlow.MaxValue = maxValue
                            ActiveData.PrimaryAirVolumeFlow.MinValue = minValue
                        End If

                    Case target Is inpDistanceA
                        blnChangeDetect = (ActiveData.DistanceA.Value <> value)
                        If blnChangeDetect Then ActiveData.DistanceA.Value = value

                    Case target Is inpDistanceH1
                        blnChangeDetect = (ActiveData.DistanceH1.Value <> value)
                        If blnChangeDetect Then ActiveData.DistanceH1.Value = value

                    Case target Is inpDistanceX
                        blnChangeDetect = (ActiveData.DistanceX.Value <> value)
                        If blnChangeDetect Then ActiveData.DistanceX.Value = value

                End Select
        End Select

        If blnChangeDetect Then
            RaiseEvent AirWaterSystemsExtInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub


    ''' <summary>
    ''' Index 0 to 3 map to 0°, 15°, 30° and 45° in the order the items were added; index -1 from a
    ''' cleared selection matches no case and changes nothing.
    ''' </summary>
    Private Sub cbxACBPosition_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxACBPosition.SelectedIndexChanged
        Dim target As DevExpress.XtraEditors.ComboBoxEdit = CType(sender, DevExpress.XtraEditors.ComboBoxEdit)
        Dim blnChangeDetect As Boolean = False

        Select Case target.SelectedIndex
            Case 0 'entspricht 0°
                blnChangeDetect = (ActiveData.ACB <> AirWaterSystemsExtActiveData.eACB.Angle_0)
                If blnChangeDetect Then
                    ActiveData.ACB = AirWaterSystemsExtActiveData.eACB.Angle_0
                End If
            Case 1 'entspricht 15°
                blnChangeDetect = (ActiveData.ACB <> AirWaterSystemsExtActiveData.eACB.Angle_15)
                If blnChangeDetect Then
                    ActiveData.ACB = AirWaterSystemsExtActiveData.eACB.Angle_15
                End If
            Case 2 'entspricht 30°
                blnChangeDetect = (ActiveData.ACB <> AirWaterSystemsExtActiveData.eACB.Angle_30)
                If blnChangeDetect Then
                    ActiveData.ACB = AirWaterSystemsExtActiveData.eACB.Angle_30
                End If
            Case 3 'entspricht 45°
                blnChangeDetect = (ActiveData.ACB <> AirWaterSystemsExtActiveData.eACB.Angle_45)
                If blnChangeDetect Then
                    ActiveData.ACB = AirWaterSystemsExtActiveData.eACB.Angle_45
                End If
        End Select

        If blnChangeDetect Then
            RaiseEvent AirWaterSystemsExtInputDataChanged(Me, EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' Index 0 to 2 map to Cooling, Heating and Cooling/Heating, the item order added in
    ''' Initialize; SetComboBoxes relies on the inverse mapping, Operation - 1.
    ''' </summary>
    Private Sub cbxOperation_SelectIndexChanged(sender As Object, e As EventArgs) Handles cbxOperation.SelectedIndexChanged
        Dim target As DevExpress.XtraEditors.ComboBoxEdit = CType(sender, DevExpress.XtraEditors.ComboBoxEdit)
        Dim blnChangeDetect As Boolean = False

        Select Case target.SelectedIndex
            Case 0 'entspricht Kühlen
                blnChangeDetect = (ActiveData.Operation <> AirWaterSystemsExtActiveData.eOperation.Cooling)
                If blnChangeDetect Then
                    ActiveData.Operation = AirWaterSystemsExtActiveData.eOperation.Cooling
                End If
            Case 1 'entspricht Heizen
                blnChangeDetect = (ActiveData.Operation <> AirWaterSystemsExtActiveData.eOperation.Heating)
                If blnChangeDetect Then
                    ActiveData.Operation = AirWaterSystemsExtActiveData.eOperation.Heating
                End If
            Case 2 'entspricht Kühlen\Heizen
                blnChangeDetect = (ActiveData.Operation <> AirWaterSystemsExtActiveData.eOperation.CoolingHeating)
                If blnChangeDetect Then
                    ActiveData.Operation = AirWaterSystemsExtActiveData.eOperation.CoolingHeating
                End If
        End Select

        If blnChangeDetect Then
            RaiseEvent AirWaterSystemsExtInputDataChanged(Me, EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' Index 0 and 1 map to the constant water volume and constant water ΔT strategies, the item
    ''' order added in Initialize.
    ''' </summary>
    Private Sub cbxStrategy_SelectIndexChanged(sender As Object, e As EventArgs) Handles cbxStrategy.SelectedIndexChanged
        Dim target As DevExpress.XtraEditors.ComboBoxEdit = CType(sender, DevExpress.XtraEditors.ComboBoxEdit)
        Dim blnChangeDetect As Boolean = False

        Select Case target.SelectedIndex
            Case 0 'entspricht Vwater constant
                blnChangeDetect = (ActiveData.Strategie <> AirWaterSystemsExtActiveData.eStrategy.Vwater_konst)
                If blnChangeDetect Then
                    ActiveData.Strategie = AirWaterSystemsExtActiveData.eStrategy.Vwater_konst
                End If
            Case 1 'entspricht ΔT water constant
                blnChangeDetect = (ActiveData.Strategie <> AirWaterSystemsExtActiveData.eStrategy.DeltaT_konst)
                If blnChangeDetect Then
                    ActiveData.Strategie = AirWaterSystemsExtActiveData.eStrategy.DeltaT_konst
                End If
        End Select

        If blnChangeDetect Then
            RaiseEvent AirWaterSystemsExtInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub cbxNozzleConfiguation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxNozzleConfiguation.SelectedIndexChanged
        ' Liste anlegen
        If cbxNozzleConfiguation.SelectedIndex < 0 OrElse cbxNozzleConfiguation.SelectedIndex > 2 Then Exit Sub

        Dim cbxToolString As String() = {"DA", "DB", "DS"}     'Option: OC special options for ADA-ADB-ADS
        Dim nozzle As String = cbxToolString(cbxNozzleConfiguation.SelectedIndex)

        ' The event is raised only when the chosen nozzle differs, so syncing the combo from
        ' ActiveData raises nothing.
        If ActiveData.Nozzle <> nozzle Then
            ActiveData.Nozzle = nozzle
            RaiseEvent AirWaterSystemsExtInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

#End Region

#End Region

End Class
End Namespace
