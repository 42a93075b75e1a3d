' Builds and drives the input and result view for an air-diffuser product. InitGui captions the
' groups, creates unit-aware input fields and result rows, loads values from the
' AirDiffuserExtData object and runs the calculator, whose results fill the aerodynamic and
' acoustic outputs. When an input field is validated, its value is written back into the data
' object; if that changed anything, the calculation reruns, the product is flagged dirty and the
' module refreshes its photos. The module's OrdercodeChanged event reloads values and recalculates
' without rebuilding the fields. The media viewer asks for diagram images on demand, and these are
' rendered from the data object and calculator through an off-screen form.
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core
Imports CYSADEX
Imports CYSADEX.Core.Math.Calculators
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.AirDiffuserExt.Data
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Forms.Controls.AirjetDiagram
Imports CommonServiceLocator

''' <summary>
''' The module must be assigned through the Module property before InitGui runs, because
''' SetWizardMode reads its OrderCodeControl.
''' </summary>
Public Class AirDiffuserExtLayoutPCD
    Implements IAirDiffuserExtLayout
    Public Event OrdercodeChanged(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Product data shared with the module; it is read on every recalculation and written by the
    ''' Validated handler.
    ''' </summary>
    Private _dataObject As AirDiffuserExtData
    Private WithEvents _Module As AirDiffuserExtModule
    ''' <summary>
    ''' Held as Object: the property below converts it to AirDiffuserCalculator and
    ''' PerformCalculations converts it to ProcondifCalculator, and either conversion throws when
    ''' the stored instance is not of that type.
    ''' </summary>
    Private WithEvents _Calculator As Object
    ''' <summary>
    ''' The input fields are created in CreateInputFields; being WithEvents, their Validated events
    ''' reach _Input_Validated, and assigning new instances moves the handler to them.
    ''' </summary>
    Private WithEvents _InputVolumeflow As Core.Forms.Controls.InputField
    Private WithEvents _lblVolumeflow As Core.Forms.Controls.txLabel
    Private WithEvents _InputDistanceHD As Core.Forms.Controls.InputField
    Private WithEvents _InputDistanceA As Core.Forms.Controls.InputField
    Private WithEvents _InputDistanceX As Core.Forms.Controls.InputField
    Private WithEvents _InputTempDiff As Core.Forms.Controls.InputField
    ''' <summary>
    ''' Created once and reused; rows 0 to 2 hold the velocity, the L0,20 distance and the
    ''' temperature-difference results that PerformCalculations writes.
    ''' </summary>
    Private _ResultfieldAeroDynamic As Core.Forms.Controls.ResultFields

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        If components Is Nothing Then
            ' The container may still be Nothing after InitializeComponent, so it is created here
            ' so that the Add below cannot fail.
            components = New System.ComponentModel.Container()
        End If
        ' Ties OnDisposing to the container, so the references are released together with the
        ' control's components.
        Me.components.Add(New DisposerComponent(AddressOf OnDisposing))
    End Sub

    ''' <summary>
    ''' Only clears the references; the data object, module and calculator are not disposed here.
    ''' </summary>
    Private Sub OnDisposing(disposing As Boolean)
        'dispose of data & references
        _dataObject = Nothing
        _Module = Nothing
        _Calculator = Nothing
    End Sub

    'Vordefiniert da wir das Event im Modul auslösen müssen
    Public Event RefreshOrderCodeButtons As IAirDiffuserExtLayout.RefreshOrderCodeButtonsEventHandler Implements IAirDiffuserExtLayout.RefreshOrderCodeButtons
    Public Event MustSave As IAirDiffuserExtLayout.MustSaveEventHandler Implements IAirDiffuserExtLayout.MustSave
#Region "Properties"
    ''' <summary>
    ''' Formats the calculator's slot-diffuser flow in the user's unit system as "= value unit"; the
    ''' unit system is fetched from the settings service on every read.
    ''' </summary>
    Public ReadOnly Property GetSlotdiffuserVolumeflow As String
        Get
            Dim settingsDataService As CYSADEX.Core.Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
            Dim objUnit As New Tools.Interchange.clsUnits(settingsDataService.GetSettings(Of Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)
            Dim calculator As AirDiffuserCalculator = _Calculator

            Dim flowrate As Double = calculator.VolumenstromSchlitzdurchlass
            Dim volumeInTargetUnits As String = objUnit.Unit(Tools.Interchange.clsUnits.eUnit.eVolumenstrom)

            Return String.Format("= {0} {1}", objUnit.DisplayValue(flowrate, Tools.Interchange.clsUnits.eUnit.eVolumenstrom), volumeInTargetUnits)
        End Get
    End Property
#End Region

#Region "Events"
    ''' <summary>
    ''' Caps the width of column 1 at 326: a resize that sets 340 is reduced to 326, while 300 is
    ''' left alone.
    ''' </summary>
    Private Sub TableLayoutColumnWithFix(sender As Object, e As System.EventArgs) Handles tlpLayout.SizeChanged
        'Tabelle verschiebt links und rechte grpAirtechResults etwas nach innen. Die Spalte enthält immer die richtige Breite. 326f lässt sich durch ausrechnen
        If Me.tlpLayout.ColumnStyles(1).Width > 326F Then
            Me.tlpLayout.ColumnStyles(1).Width = 326F
        End If
    End Sub
    ''' <summary>
    ''' Keeps the media group at most 283 high: a height of 300 is reset to 283, anything lower
    ''' stays.
    ''' </summary>
    Private Sub GroupMediaHeigthfix(sender As Object, e As System.EventArgs) Handles grpMedia.SizeChanged
        If Me.grpMedia.Height > 283 Then
            Me.grpMedia.Height = 283
        End If
    End Sub

#End Region
#Region "Standard Module Functions"
    ''' <summary>
    ''' The order matters. Captions and fields need _dataObject, InitValues needs both the input
    ''' fields and the result rows, and SetWizardMode needs the fields it toggles. The final
    ''' DataChangedMessage announces the loaded data object.
    ''' </summary>
    Friend Sub InitGui(ByVal DataObject As AirDiffuserExtData)
        _dataObject = DataObject

        SetCaptions()
        CreateInputFields()
        CreateOutputAerodynamic()
        CreateOutputAcoustic()
        InitValues()

        Dim pservice = ServiceLocator.Current.GetInstance(Of IProjectService)()
        ' Wizard mode is applied only when the project service finds an item with the data
        ' object's Id; otherwise the fields keep the enabled state they were created with.
        Dim item = pservice.GetItemById(DataObject.Id)
        If item IsNot Nothing Then
            Dim isWizardMode As Boolean = item.IsWizardMode
            Me.SetWizardMode(isWizardMode)
        End If

        SendProductDataChangedEvent()
    End Sub

    ''' <summary>
    ''' Interface entry point; it forwards to the Friend method so both paths run the same setup.
    ''' </summary>
    Private Sub IAirDiffuserExtLayout_InitGui(DataObject As AirDiffuserExtData) Implements IAirDiffuserExtLayout.InitGui
        Me.InitGui(DataObject)
    End Sub

    ''' <summary>
    ''' Walks the GroupControl children of grpInput and enables their input fields only outside
    ''' wizard mode.
    ''' </summary>
    Protected Overridable Sub SetWizardMode(isWizardMode As Boolean)
        'set inputfields readonly
        For Each panel As DevExpress.XtraEditors.GroupControl In Me.grpInput.Controls.OfType(Of DevExpress.XtraEditors.GroupControl)()
            For Each inputField As Core.Forms.Controls.InputField In panel.Controls.OfType(Of Core.Forms.Controls.InputField)()
                If inputField IsNot Nothing Then
                    Try
                        ' An error on one field is swallowed so the remaining fields are still
                        ' processed.
                        inputField.Enabled = Not isWizardMode
                    Catch ex As Exception

                    End Try
                End If
            Next
        Next

        ' The volume-flow field may sit inside a nested layout panel, so it is set directly.
        If _InputVolumeflow IsNot Nothing Then
            _InputVolumeflow.Enabled = Not isWizardMode
        End If

        ' Order-code controls can only be switched off here: with wizard mode off, each keeps its
        ' current Enabled value, so one disabled earlier is not re-enabled. This throws if _Module
        ' is not set.
        For Each c As Control In Me._Module.OrderCodeControl.Controls
            c.Enabled = c.Enabled AndAlso Not isWizardMode
        Next
    End Sub

    Private Sub SendProductDataChangedEvent()
        ' Publishes through the notification service with the current data object as payload.
        ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(Of DataChangedMessage)(New DataChangedMessage(_dataObject))
    End Sub

    ''' <summary>
    ''' Copies stored values into the input fields, takes a calculator from the data object and
    ''' recalculates; it runs during InitGui and again on every order-code change reported by the
    ''' module.
    ''' </summary>
    Private Sub InitValues()

        With _dataObject
            _InputVolumeflow.GetValueFrom(.VolumeFlow)
            _InputDistanceHD.GetValueFrom(.DistanceHD)
            _InputDistanceA.GetValueFrom(.DistanceA)
            _InputDistanceX.GetValueFrom(.DistanceX)
            _InputTempDiff.GetValueFrom(.TempDiff)

        End With

        ' Reassigned on each call, so a changed order code can bring a different calculator
        ' instance.
        _Calculator = _dataObject.GetCalculator

        PerformCalculations()

    End Sub

    ''' <summary>
    ''' Fills the group captions by replacing %1 in each translated text with the unit name from the
    ''' user's unit system.
    ''' </summary>
    Private Sub SetCaptions()
        Dim tranlationService As Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        Dim SettingsDataService As Core.Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)()
        Dim objUnit As New Tools.Interchange.clsUnits(SettingsDataService.GetSettings(Of Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)

        'Abschnitte
        Me.grpInput.Text = tranlationService.Translate("Input")
        Me.grpMedia.Text = tranlationService.Translate("Application/Photo/Video")
        Me.grpAirtechResults.Text = tranlationService.Translate("Aerodynamic results")
        Me.grpAcousticResults.Text = tranlationService.Translate("Acoustic results")

        ' Series HKS and SB use the eVolumenstromstrahlklassisch unit for volume flow and all
        ' others use eVolumenstrom; CreateInputFields makes the same choice, so caption and field
        ' agree.
        Dim unitVolumeflow As Tools.Interchange.clsUnits.eUnit = If(_dataObject.OrderCode.Serie.Equals("HKS") Or _dataObject.OrderCode.Serie.Equals("SB"), Tools.Interchange.clsUnits.eUnit.eVolumenstromstrahlklassisch, Tools.Interchange.clsUnits.eUnit.eVolumenstrom)

        Me.grpVolumeflow.Text = tranlationService.Translate("Volume flow [%1]").Replace("%1", objUnit.Unit(unitVolumeflow))
        Me.grpDimensions.Text = tranlationService.Translate("Spacing/Distances [%1]").Replace("%1", objUnit.Unit(Tools.Interchange.clsUnits.eUnit.eLaenge))
        Me.grpTemperature.Text = tranlationService.Translate("Temperature difference [%1]").Replace("%1", objUnit.Unit(Tools.Interchange.clsUnits.eUnit.eTemperaturdifferenz))
    End Sub

    Private Sub CreateInputFields()
        Dim SettingsDataService As Core.Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)()
        Dim objUnit As New Tools.Interchange.clsUnits(SettingsDataService.GetSettings(Of Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)

        ' Clears the GroupBox children of grpInput so a repeated build does not stack new fields
        ' on old ones.
        For Each panel As System.Windows.Forms.GroupBox In Me.grpInput.Controls.OfType(Of System.Windows.Forms.GroupBox)()
            panel.Controls.Clear()
        Next

        ' Default field width is 90; HKS and SB reduce it to 70, and that width is passed to every
        ' field created below.
        Dim inputFieldWdith As Integer = 90
        Dim unitVolumeFlow As Tools.Interchange.clsUnits.eUnit = Nothing

        If _dataObject.OrderCode.Serie.Equals("HKS") Or _dataObject.OrderCode.Serie.Equals("SB") Then
            unitVolumeFlow = Tools.Interchange.clsUnits.eUnit.eVolumenstromstrahlklassisch
            inputFieldWdith = 70
        Else
            unitVolumeFlow = Tools.Interchange.clsUnits.eUnit.eVolumenstrom
        End If

        'Inputfield Volumeflow
        Me._InputVolumeflow = New Core.Forms.Controls.InputField("InputVolumeFlow", Core.Forms.Controls.InputField.eInputFieldStyle.eUnitType, objUnit, unitVolumeFlow, Core.Forms.Controls.InputField.eLabelDimensions.eDefaultWidth, Core.Forms.Controls.InputField.eLabelRange.eLeft, 46, 10, inputFieldWdith, 100)
        ' In this branch the field and an extra label share a one-row, two-column table: the field
        ' sits right-docked in the percent column and the label fills the fixed 70-wide column.
        If _dataObject.NewOrdercode.Serie.Equals("HKS") Or _dataObject.OrderCode.Serie.Equals("SB") Then

            'Extra postioning for layout: Inputfield machen
            Dim layoutpanel As New TableLayoutPanel
            layoutpanel.RowCount = 1
            layoutpanel.ColumnCount = 2
            layoutpanel.AutoSize = True
            layoutpanel.Parent = Me.grpVolumeflow
            layoutpanel.Dock = DockStyle.Fill

            With layoutpanel
                .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 99F))
                .ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70F))

                With _InputVolumeflow
                    .Name = "InputVolumeFlow"
                    .Titel = "V"
                    .PositivOnly = True
                    .Parent = layoutpanel
                    .NoValueProvidedText = " "
                    .Dock = DockStyle.Right
                    .BringToFront()

                    layoutpanel.SetRow(_InputVolumeflow, 0)
                    layoutpanel.SetColumn(_InputVolumeflow, 0)

                End With

                'Extra Label für cf/min oder h/m³ hinzufügen.
                _lblVolumeflow = New Core.Forms.Controls.txLabel
                With _lblVolumeflow
                    .Dock = DockStyle.Right
                    .Parent = layoutpanel
                    .TextAlign = Drawing.ContentAlignment.MiddleLeft
                    .Width = 70
                    .BringToFront()
                    layoutpanel.SetRow(_lblVolumeflow, 0)
                    layoutpanel.SetColumn(_lblVolumeflow, 1)
                End With
            End With

        Else
            With _InputVolumeflow
                .Name = "InputVolumeFlow"
                .Titel = "V"
                .PositivOnly = True
                .NoValueProvidedText = " "
                .Dock = DockStyle.Top
                .Parent = Me.grpVolumeflow
                .BringToFront()
            End With
        End If

        ' Sizes the group so that it ends 8 below the field's bottom edge.
        Me.grpVolumeflow.Height = _InputVolumeflow.Bottom + 8


        '<Start der alten Customer spezifischen Feldzuordnungen >
        'Inputfield Distance A
        Me._InputDistanceA = New Core.Forms.Controls.InputField("InputDistanceA", Core.Forms.Controls.InputField.eInputFieldStyle.eUnitType, objUnit, Tools.Interchange.clsUnits.eUnit.eLaenge, Core.Forms.Controls.InputField.eLabelDimensions.eDefaultWidth, Core.Forms.Controls.InputField.eLabelRange.eLeft, 46, 10, inputFieldWdith, 100)
        With _InputDistanceA
            .Name = "InputDistanceA"
            .Titel = "a"
            .PositivOnly = True
            .NoValueProvidedText = " "
            .Dock = DockStyle.Top
            .Parent = Me.grpDimensions
            .BringToFront()
        End With

        'Inputfield Distance HD 
        Me._InputDistanceHD = New Core.Forms.Controls.InputField("InputDistanceHD", Core.Forms.Controls.InputField.eInputFieldStyle.eUnitType, objUnit, Tools.Interchange.clsUnits.eUnit.eLaenge, Core.Forms.Controls.InputField.eLabelDimensions.eDefaultWidth, Core.Forms.Controls.InputField.eLabelRange.eLeft, 46, 10, inputFieldWdith, 100)
        With _InputDistanceHD
            .Name = "InputDistanceHD"
            .Titel = "h\D"
            .PositivOnly = True
            .NoValueProvidedText = " "
            .Dock = DockStyle.Top
            .Parent = Me.grpDimensions
            .BringToFront()
        End With

        'Inputfield Aufständerungshöhe x
        Me._InputDistanceX = New Core.Forms.Controls.InputField("InputDistanceX", Core.Forms.Controls.InputField.eInputFieldStyle.eUnitType, objUnit, Tools.Interchange.clsUnits.eUnit.eLaenge, Core.Forms.Controls.InputField.eLabelDimensions.eDefaultWidth, Core.Forms.Controls.InputField.eLabelRange.eLeft, 46, 10, inputFieldWdith, 100)
        With _InputDistanceX
            .Name = "InputDistanceX"
            .Titel = "x"
            .PositivOnly = True
            .NoValueProvidedText = " "
            .Dock = DockStyle.Top
            .Parent = Me.grpDimensions
            .BringToFront()
        End With
        ' With Dock Top, a control brought to the front is docked after the existing ones and so
        ' sits below them. The dimension fields therefore appear as a, h\D, x from top to bottom,
        ' and x's bottom edge sizes the group.
        Me.grpDimensions.Height = _InputDistanceX.Bottom + 8

        'Inputfield Temp  Δ t in K
        Me._InputTempDiff = New Core.Forms.Controls.InputField("InputTempDiff", Core.Forms.Controls.InputField.eInputFieldStyle.eUnitType, objUnit, Tools.Interchange.clsUnits.eUnit.eTemperaturdifferenz, Core.Forms.Controls.InputField.eLabelDimensions.eDefaultWidth, Core.Forms.Controls.InputField.eLabelRange.eLeft, 46, 10, inputFieldWdith, 100)
        With _InputTempDiff
            .Name = "InputTempDiff"
            .Titel = "Δt\z"
            ' The temperature difference is the only input allowed to be negative.
            .PositivOnly = False
            .NoValueProvidedText = " "
            .Dock = DockStyle.Top
            .Parent = Me.grpTemperature
            .BringToFront()
        End With
        Me.grpTemperature.Height = _InputTempDiff.Bottom + 8

        'Höhe für Input 
        Me.grpInput.Dock = DockStyle.Fill
        ' The input group ends 8 below the temperature group, and the first layout row is fixed at
        ' 286.
        Me.grpInput.Height = grpTemperature.Bottom + 8
        Me.tlpLayout.RowStyles.Item(0).Height = 286

    End Sub

    ''' <summary>
    ''' PCD gets three result rows and other series get four. Because the instance is created only
    ''' once, the row count from the first build is kept on later calls.
    ''' </summary>
    Private Sub CreateOutputAerodynamic()
        'Aerodynamic Output
        Dim count As Integer
        Select Case _dataObject.NewOrdercode.Serie
            Case "PCD"
                count = 3
            Case Else
                count = 4
        End Select

        If Me._ResultfieldAeroDynamic Is Nothing Then
            Me._ResultfieldAeroDynamic = New Core.Forms.Controls.ResultFields(count, 24)
        End If

        With Me._ResultfieldAeroDynamic
            .Parent = Me.grpAirtechResults
            .Dock = DockStyle.Fill
            .AutoSize = True
            .BringToFront()

            .TextAlignment = ContentAlignment.MiddleLeft

            .ColumnStyles(2).Width = 60
            .ColumnStyles(3).Width = 60
            ' Row 0's value starts empty until PerformCalculations fills it.
            .ValueLabel(0).Text = ""

            ' Überschriften, Einheiten und Gleichzeichen anpassen
            .Title(0) = If(_dataObject.NewOrdercode.Serie.Equals("PCD"), "v\max", "v\h1")
            .Unit(0) = Tools.Interchange.clsUnits.eUnit.eGeschwindigkeit
            .Sign(0) = "="
            ' The separator comes from the current UI culture, so a comma gives L\0,20 and a point
            ' gives L\0.20.
            .Title(1) = String.Format("L\0{0}20",
                Globalization.CultureInfo.CurrentUICulture.NumberFormat.CurrencyDecimalSeparator)
            .Unit(1) = Tools.Interchange.clsUnits.eUnit.eLaenge
            .Sign(1) = "="
            .Title(2) = If(_dataObject.NewOrdercode.Serie.Equals("PCD"), "Δt\R", "Δt\h1")
            .Unit(2) = Tools.Interchange.clsUnits.eUnit.eTemperaturdifferenz
            .Sign(2) = "≈"
        End With
    End Sub

    ''' <summary>
    ''' Defines three acoustic outputs, each with a title, an initial value and a unit. The values
    ''' array below lines up with them by index: LWA, LWNC, pressure drop.
    ''' </summary>
    Private Sub CreateOutputAcoustic()
        ' Output Acoustic
        Dim output As New List(Of Core.Forms.Controls.AcousticDataControlOutput)
        Dim field As Core.Forms.Controls.AcousticDataControlOutput = Nothing

        field = New Core.Forms.Controls.AcousticDataControlOutput("L\WA", "36", Tools.Interchange.clsUnits.eUnit.eSchallleistungspegel, Nothing)
        output.Add(field)
        field = Nothing

        field = New Core.Forms.Controls.AcousticDataControlOutput("L\WNC", "23", Tools.Interchange.clsUnits.eUnit.eNC, Nothing)
        output.Add(field)
        field = Nothing

        field = New Core.Forms.Controls.AcousticDataControlOutput("Δp\t", "10", Tools.Interchange.clsUnits.eUnit.eDruckabfall, Nothing)
        output.Add(field)
        field = Nothing

        ' These initial values are shown until PerformCalculations, when a calculator exists,
        ' replaces them with calculated ones in the same order.
        Dim values As String() = {"36", "23", "10"} 'LWA, LWNC, DruckabfallInSlotdiffuser

        With Me.acdAcousticData
            ' to be inizialized first
            .OutputFields = output
            .OutputValues = values
        End With
    End Sub

    ''' <summary>
    ''' Does nothing without a calculator. Otherwise it pushes every input into the calculator first
    ''' and reads the minimum flow and the results afterwards, so the reads must stay after the
    ''' assignments.
    ''' </summary>
    Private Sub PerformCalculations()
        If _Calculator IsNot Nothing Then
            With CType(_Calculator, ProcondifCalculator)
                ' CType throws if the stored calculator is not a ProcondifCalculator.
                .Volumenstrom = _dataObject.VolumeFlow.Value
                .Raumhoehe = _dataObject.DistanceH.Value
                .Ausblashoehe = _dataObject.DistanceHD.Value
                .Wandabstand = _dataObject.DistanceX.Value
                .Deckenabstand = _dataObject.DistanceH1.Value
                .Durchlassabstand = _dataObject.DistanceA.Value
                .TemperaturDifferenz = _dataObject.TempDiff.Value

                'Inputs check calculation dependencies, update calculator before
                Dim newMinValue As Double = .MinimalGrenzwertVolumenStrom
                ' The minimum goes to both the data object and the field. The field's value is
                ' raised to it, so a minimum of 0.5 with a value of 0.3 gives 0.5, but the data
                ' object's own flow value is not changed here.
                _dataObject.VolumeFlow.MinValue = newMinValue
                _InputVolumeflow.Value = System.Math.Max(newMinValue, _InputVolumeflow.Value)
                _InputVolumeflow.MinValue = newMinValue

                ' Velocities below 0.1 compare as -1 and show as "< 0.10" in the culture's number
                ' format, for example 0.05. Exactly 0.1 compares as 0 and shows 0.10.
                Dim cp As Integer = .Strahlgeschwindigkeit.CompareTo(0.1)
                If cp = -1 Then
                    _ResultfieldAeroDynamic.ValueLabel(0).Text = String.Format("< {0}", 0.1.ToString("n2"))
                Else
                    _ResultfieldAeroDynamic.ValueLabel(0).Text = .Strahlgeschwindigkeit.ToString("n2")
                End If
                ' Label indices follow the rows built in CreateOutputAerodynamic: 2 is the
                ' temperature difference with one decimal, 1 the L0,20 distance.
                _ResultfieldAeroDynamic.ValueLabel(2).Text = .TemperaturdifferenzVomStrahlZumRaum.ToString("n1")
                _ResultfieldAeroDynamic.ValueLabel(1).Text = .NahzohnenradiusL020.ToString("n2")

                ' Eight octave-band levels from 63 Hz to 8000 Hz; negative levels are clamped, so
                ' -3 shows as 0.
                Me.acdAcousticData.FrequencyLWValues = New Double() {
                        System.Math.Max(.SchallleistungspegelOktaven.Hz0063, 0),
                        System.Math.Max(.SchallleistungspegelOktaven.Hz0125, 0),
                        System.Math.Max(.SchallleistungspegelOktaven.Hz0250, 0),
                        System.Math.Max(.SchallleistungspegelOktaven.Hz0500, 0),
                        System.Math.Max(.SchallleistungspegelOktaven.Hz1000, 0),
                        System.Math.Max(.SchallleistungspegelOktaven.Hz2000, 0),
                        System.Math.Max(.SchallleistungspegelOktaven.Hz4000, 0),
                        System.Math.Max(.SchallleistungspegelOktaven.Hz8000, 0)
                    }

                ' Same order as the output fields: sound power level, NC value, pressure drop.
                Me.acdAcousticData.OutputValues = New String() {.Schallleistungspegel.ToString("n2"), .LwNC.ToString("n2"), .Druckabfall.ToString("n2")}
            End With
        End If
    End Sub

#End Region


#Region "Handlers"
    ''' <summary>
    ''' Reloads values and recalculates. Fields, captions and result rows are not rebuilt, so
    ''' series-dependent layouts stay as they were built in InitGui.
    ''' </summary>
    Private Sub _Module_OrdercodeChanged(sender As Object, e As EventArgs) Handles _Module.OrdercodeChanged
        InitValues()
    End Sub

    ''' <summary>
    ''' Writes the validated field back into the matching data property, chosen by the Name set in
    ''' CreateInputFields.
    ''' </summary>
    Private Sub _Input_Validated(sender As Object, e As EventArgs) Handles _InputVolumeflow.Validated, _InputDistanceHD.Validated, _
        _InputDistanceA.Validated, _InputDistanceX.Validated, _InputTempDiff.Validated
        Dim field As Core.Forms.Controls.InputField = TryCast(sender, Core.Forms.Controls.InputField)
        If field Is Nothing Then
            Exit Sub
        End If

        'compares the names and returns true on discovery
        Dim somethingChanged As Boolean = False

        With field
            Select Case .Name
                Case "InputVolumeFlow"
                    ' PutValueInto reports whether the stored value changed.
                    somethingChanged = _InputVolumeflow.PutValueInto(_dataObject.VolumeFlow)
                Case "InputDistanceA"
                    somethingChanged = _InputDistanceA.PutValueInto(_dataObject.DistanceA)
                Case "InputDistanceB"
                    somethingChanged = .PutValueInto(_dataObject.DistanceB)
                Case "InputDistanceH"
                    somethingChanged = .PutValueInto(_dataObject.DistanceH)
                Case "InputDistanceH1"
                    somethingChanged = .PutValueInto(_dataObject.DistanceH1)
                Case "InputDistanceX"
                    somethingChanged = _InputDistanceX.PutValueInto(_dataObject.DistanceX)
                Case "InputTempDiff"
                    somethingChanged = _InputTempDiff.PutValueInto(_dataObject.TempDiff)
                Case "InputDistanceHD"
                    somethingChanged = _InputDistanceHD.PutValueInto(_dataObject.DistanceHD)
            End Select

        End With

        ' Only an actual change triggers recalculation, the dirty flag and a photo refresh, so
        ' leaving a field without editing it does nothing.
        If somethingChanged Then
            PerformCalculations()
            Me.SetDirtyFlag()
            _Module.UpdatePhotos()
        End If
    End Sub

    Private Sub MediaViewerDynamicPaintingRequired(sender As Object, e As Core.Forms.Controls.MediaViewer.DynamicPaintingRequiredEventArgs) Handles mvwMedia.DynamicPaintingRequired
        ' Builds the diagram data once and renders it twice, as small and large images. If the
        ' calculator is not a ProcondifCalculator, the exception leaves this handler before the
        ' media item is touched.
        Dim data = CreateDiagramData()
        With e.MediaItem
            .IsValid = True
            Dim converter = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)()
            ' Each rendered image is converted to a bitmap through the SkiaSharp helper from the
            ' service locator and then wrapped as an SKImage.
            .ImageSmall = Global.SkiaSharp.SKImage.FromBitmap(converter.ConvertToSKBitmap(CreateSmallImage(data)))
            .ImageLarge = Global.SkiaSharp.SKImage.FromBitmap(converter.ConvertToSKBitmap(CreateLargeImage(data)))
        End With
    End Sub

    Private Function CreateLargeImage(input As ProConDifAirjetInput) As Image
        Return CreateImage(input, True)
    End Function

    Private Function CreateSmallImage(input As ProConDifAirjetInput) As Image
        Return CreateImage(input, False)
    End Function

    ''' <summary>
    ''' Hosts a new diagram control in a DynamicPaintingForm that is shown, saved and closed in that
    ''' order; the image is read from the form after it is closed.
    ''' </summary>
    Private Function CreateImage(input As ProConDifAirjetInput, largeImage As Boolean) As Image
        Dim ctrl As New AirjetDiagramControl

        Dim dynm As New DynamicPaintingForm(ctrl) With {
            .LagreImage = largeImage,
            .Input = input
        }

        dynm.Show()

        dynm.Save()
        dynm.Close()

        Return dynm.Image
    End Function
    ''' <summary>
    ''' Combines the order values with the outlet coefficients from the calculator into the diagram
    ''' input.
    ''' </summary>
    Private Function CreateDiagramData() As ProConDifAirjetInput
        Dim data_Auslass As New Auslassdaten
        Dim data As New ProConDifAirjetInput

        ' Im Modul muss der Calculator erzeugt und mit Werten versorgt sein
        Dim calculator = GetCalculator()

        Dim order = _dataObject
        ' The front plate is the current presentation of the first option of the first order-code
        ' part.
        Dim frontplatte = _dataObject.NewOrdercode.GetPart(0).GetOption(0).CurrentPresentation

        ' Bindung der Daten
        With data
            .DeltaTemperatur = order.TempDiff.Value
            .Ausblashoehe = order.DistanceHD.Value

            ' Volumenstrom auf Kubikmeter in der Stunde umrechnen
            .Volumenstrom = order.VolumeFlow.Value * 3.6

            ' HINWEIS: In 3.4 den Wandabstand verwenden
            .Wandabstand = order.DistanceX.Value

            ' HINWEIS: In 3.5 den Durchlasseinbauabstand verwenden
            .Durchlassabstand = order.DistanceA.Value

            .Frontplatte = frontplatte
        End With

        ' Bindung der Auslassdaten
        With data_Auslass
            ' Width, dimensions, coefficients C01 to C14 and f01 to f04 are copied one to one into
            ' the outlet data.
            .Durchlassbreite = calculator.B
            .Abmessung = calculator.Abmessung
            .C01 = calculator.C01
            .C02 = calculator.C02
            .C03 = calculator.C03
            .C04 = calculator.C04
            .C05 = calculator.C05
            .C06 = calculator.C06
            .C07 = calculator.C07
            .C08 = calculator.C08
            .C09 = calculator.C09
            .C10 = calculator.C10
            .C11 = calculator.C11
            .C12 = calculator.C12
            .C13 = calculator.C13
            .C14 = calculator.C14
            .F01 = calculator.f01
            .F02 = calculator.f02
            .F03 = calculator.f03
            .F04 = calculator.f04
        End With

        data.Auslassdaten = data_Auslass

        calculator.Deckenabstand = data.Durchlassabstand

        Return data
    End Function
    ''' <summary>
    ''' Throws InvalidOperationException naming the expected type when the data object's calculator
    ''' is missing or of another type.
    ''' </summary>
    Private Function GetCalculator() As ProcondifCalculator
        Dim calculator = TryCast(_dataObject.GetCalculator(), ProcondifCalculator)
        If calculator Is Nothing Then
            Throw New InvalidOperationException(String.Format("Invalid calculator type. Expected type '{0}'", GetType(ProcondifCalculator).FullName))
        End If
        Return calculator
    End Function
#End Region

    ''' <summary>
    ''' Fills the parent and takes the name ModuleLayout.
    ''' </summary>
    Public Sub Init() Implements IAirDiffuserExtLayout.Init
        Me.BringToFront()
        Me.Dock = DockStyle.Fill
        Me.Name = "ModuleLayout"

    End Sub


    Public ReadOnly Property MediaViewer() As Core.Forms.Controls.MediaViewer.MediaViewer Implements IAirDiffuserExtLayout.MediaViewer
        Get
            Return Me.mvwMedia
        End Get
    End Property

    ''' <summary>
    ''' Because _Module is WithEvents, setting this property hooks the new module's OrdercodeChanged
    ''' event to the handler above, and setting Nothing unhooks it.
    ''' </summary>
    Public Property [Module] As AirDiffuserExtModule Implements IAirDiffuserExtLayout.[Module]
        Get
            Return _Module
        End Get
        Set(value As AirDiffuserExtModule)
            _Module = value
        End Set
    End Property

    Private Sub SetDirtyFlag()
        ' The cast throws if the data object is not a ProductData.
        CType(_dataObject, Core.ProductData.ProductData).IsDirty = True
    End Sub

End Class
