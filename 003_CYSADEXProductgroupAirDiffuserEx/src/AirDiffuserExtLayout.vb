' Builds and drives the input and result panel for one air diffuser product. InitGui takes the
' product's data object, then creates captions, input fields and result panels according to its
' order-code series, loads the stored values and runs the calculator once. On validation, values
' flow from each InputField into the data object. PerformCalculations passes them from the data
' object into the AirDiffuserCalculator, then takes the calculator's results back into result
' labels, the acoustic control and two data-object properties, and publishes a DataChangedMessage.
' The data object, the calculator and the field references are shared by every method, so InitGui
' must run before any handler fires; the Module property must also be set first, because
' SetWizardMode reads it.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Math.Calculators
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.AirDiffuserExt.Data
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' The attribute keeps this control out of the designer toolbox; it is only ever created in code.
''' </summary>
<System.ComponentModel.ToolboxItem(False)>
Public Class AirDiffuserExtLayout
    Implements IAirDiffuserExtLayout


#Region "Dynamic controls"
    ''' <summary>
    ''' Because the field is WithEvents, assigning a new module through the Module property moves
    ''' the OrdercodeChanged handling to that instance and unhooks the previous one.
    ''' </summary>
    Private WithEvents _Module As AirDiffuserExtModule
    Private WithEvents _Calculator As AirDiffuserCalculator

    ''' <summary>
    ''' All the InputFields are constructed in CreateInputFields whatever the series, even when
    ''' their series leaves them off every group, so InitValues and the Validated handler can reach
    ''' them without Nothing checks.
    ''' </summary>
    Private WithEvents _InputVolumeflow As InputField
    ''' <summary>
    ''' Only created for the HKS and SB layouts; elsewhere it stays Nothing, so the code writes to
    ''' it only behind that same series test.
    ''' </summary>
    Private WithEvents _lblVolumeflow As DevExpress.XtraEditors.LabelControl
    Private WithEvents _InputDistanceH As InputField
    Private WithEvents _InputDistanceH1 As InputField
    Private WithEvents _InputDistanceHD As InputField
    Private WithEvents _InputDistanceA As InputField
    Private WithEvents _InputDistanceX As InputField
    Private WithEvents _InputDistanceB As InputField
    Private WithEvents _InputTempDiff As InputField
    ''' <summary>
    ''' Only created for series WD, HCF and W, so any other use must test it for Nothing first, as
    ''' _Input_Validated does.
    ''' </summary>
    Private WithEvents _CheckEinreihig As DevExpress.XtraEditors.CheckEdit
    ''' <summary>
    ''' Both result panels are created in the constructor, before InitGui, so that
    ''' CreateOutputAerodynamic, CreateOutputAcoustic and UpdateLayout always find them.
    ''' </summary>
    Private WithEvents _pnlAirtechResults As DevExpress.XtraEditors.PanelControl
    Private WithEvents _pnlAcousticResults As DevExpress.XtraEditors.PanelControl
#End Region

#Region "Initialization"
    ''' <summary>
    ''' Set once in InitGui; every later method reads and writes the product values through this
    ''' reference.
    ''' </summary>
    Private _dataObject As AirDiffuserExtData


    ''' <summary>
    ''' Built only once, in CreateOutputAerodynamic; PerformCalculations then writes into its value
    ''' labels.
    ''' </summary>
    Private _ResultfieldAeroDynamic As ResultFields
    ''' <summary>
    ''' Stays Nothing except in the HKS and SB layouts, where it holds the left half of the
    ''' volume-flow group.
    ''' </summary>
    Private lcAirVolumeFlowSlots As VolumeFlowSlots

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Pnl steht für Panel. 
        _pnlAirtechResults = New DevExpress.XtraEditors.PanelControl()
        _pnlAcousticResults = New DevExpress.XtraEditors.PanelControl()

        ' Fügen Sie alle Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        If components Is Nothing Then
            components = New ComponentModel.Container()
        End If
        ' The designer leaves components as Nothing when the form has no components of its own, so
        ' the container is created first, then OnDisposing is handed to it wrapped in a
        ' DisposerComponent.
        Me.components.Add(New DisposerComponent(AddressOf OnDisposing))

    End Sub

    ''' <summary>
    ''' Drops the references to the data object, the result fields, the slot panel and the
    ''' calculator; assigning Nothing to the WithEvents calculator field also detaches any Handles
    ''' clauses bound to it.
    ''' </summary>
    Private Sub OnDisposing(disposing As Boolean)
        _dataObject = Nothing
        _ResultfieldAeroDynamic = Nothing

        lcAirVolumeFlowSlots = Nothing
        _Calculator = Nothing
    End Sub

#End Region

#Region "public events"
    Public Event RefreshOrderCodeButtons() Implements IAirDiffuserExtLayout.RefreshOrderCodeButtons
    Public Event MustSave() Implements IAirDiffuserExtLayout.MustSave
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Formats the calculator's slot volume flow in the user's unit system as "= value unit"; for
    ''' example, a display value 120 with unit text U gives "= 120 U". It reads _Calculator without
    ''' a Nothing check, so it only works after InitValues.
    ''' </summary>
    Public ReadOnly Property GetSlotdiffuserVolumeflow As String
        Get
            Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim units = New Tools.Interchange.clsUnits(settingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)

            Return $"= {units.DisplayValue(Me._Calculator.VolumenstromSchlitzdurchlass, Tools.Interchange.clsUnits.eUnit.eUnitVolumeFlowNormal)} {units.Unit(Tools.Interchange.clsUnits.eUnit.eUnitVolumeFlowNormal)}"
        End Get
    End Property

    Public ReadOnly Property MediaViewer() As Core.Forms.Controls.MediaViewer.MediaViewer Implements IAirDiffuserExtLayout.MediaViewer
        Get
            Return mvwMedia
        End Get
    End Property


    ''' <summary>
    ''' Must be assigned before InitGui whenever the project holds an item for the data object,
    ''' because SetWizardMode then walks the module's order-code controls.
    ''' </summary>
    Public Property [Module] As AirDiffuserExtModule Implements IAirDiffuserExtLayout.[Module]
        Get
            Return Me._Module
        End Get
        Set(value As AirDiffuserExtModule)
            Me._Module = value

        End Set
    End Property

#End Region

#Region "Layout creation"
    ''' <summary>
    ''' The order matters. The captions and input fields read _dataObject's order code, and
    ''' InitValues fills fields that CreateInputFields built. InitValues also runs
    ''' PerformCalculations, which writes into the result fields from CreateOutputAerodynamic.
    ''' </summary>
    Friend Sub InitGui(ByVal DataObject As AirDiffuserExtData) Implements IAirDiffuserExtLayout.InitGui
        _dataObject = DataObject
        ' The column width is set again at the end, so the second column is 332 wide once every
        ' step in between has run.
        Me.tlpLayout.ColumnStyles.Item(1).Width = 332
        SetCaptions()
        CreateInputFields()
        CreateOutputAerodynamic()
        CreateOutputAcoustic()

        InitValues()
        UpdateLayout()

        'Decide on Input Fields
        Dim healthChecker = ServiceLocator.Current.GetInstance(Of IProjectService)()
        ' The CType to IIdentifiable throws if the data object does not implement it; when the
        ' project has no item with that Id, wizard mode is left untouched.
        Dim ret = healthChecker.GetItemById(CType(DataObject, IIdentifiable).Id)
        If (ret IsNot Nothing) Then
            Dim mode = ret.IsWizardMode
            SetWizardMode(mode)
        End If

        ' PerformCalculations, reached through InitValues, has already published once, so opening
        ' the layout sends the data-changed message twice.
        SendProductDataChangedEvent()

        Me.tlpLayout.ColumnStyles.Item(1).Width = 332
    End Sub
#End Region

    ''' <summary>
    ''' In wizard mode, the user cannot edit the inputs, the checkbox or the order-code controls;
    ''' leaving wizard mode only re-enables the input group's controls.
    ''' </summary>
    Protected Overridable Sub SetWizardMode(isWizardMode As Boolean)
        ' Only InputFields and CheckEdits that sit directly inside a GroupControl of grpInput are
        ' switched. An exception on one control is swallowed, so the loop still reaches the rest.
        For Each group As DevExpress.XtraEditors.GroupControl In grpInput.Controls.OfType(Of DevExpress.XtraEditors.GroupControl)

            For Each input As Core.Forms.Controls.InputField In group.Controls.OfType(Of Core.Forms.Controls.InputField)
                If Not input Is Nothing Then
                    Try
                        input.Enabled = Not isWizardMode
                    Catch ex As Exception

                    End Try

                End If
            Next

            For Each chBox In group.Controls.OfType(Of DevExpress.XtraEditors.CheckEdit)
                If Not chBox Is Nothing Then
                    Try
                        chBox.Enabled = Not isWizardMode
                    Catch ex As Exception

                    End Try

                End If
            Next


        Next

        ' AndAlso only ever lowers Enabled: a control that is already disabled with isWizardMode
        ' False gives False AndAlso True, so it stays disabled.
        For Each ctrl As Control In Me._Module.OrderCodeControl().Controls
            ctrl.Enabled = ctrl.Enabled AndAlso Not isWizardMode
        Next
    End Sub

    ''' <summary>
    ''' Sends the current data object to subscribers of the notification service; this runs after
    ''' each recalculation and at the end of InitGui.
    ''' </summary>
    Private Sub SendProductDataChangedEvent()
        Dim settingsService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        settingsService.Publish(Of DataChangedMessage)(New DataChangedMessage(Me._dataObject))
    End Sub


#Region "Init Values"

    ''' <summary>
    ''' Copies every stored value into its field, including fields that are not placed on any group;
    ''' it runs again after each order-code change, which reloads values but does not rebuild the
    ''' fields.
    ''' </summary>
    Private Sub InitValues()
        With Me._dataObject
            _InputVolumeflow.GetValueFrom(.VolumeFlow)

            _InputDistanceH.GetValueFrom(.DistanceH)
            _InputDistanceH1.GetValueFrom(.DistanceH1)
            _InputDistanceHD.GetValueFrom(.DistanceHD)
            _InputDistanceA.GetValueFrom(.DistanceA)
            _InputDistanceX.GetValueFrom(.DistanceX)
            _InputDistanceB.GetValueFrom(.DistanceB)

            _InputTempDiff.GetValueFrom(.TempDiff)

        End With

        ' The calculator is fetched again on every call, so after an order-code change the
        ' calculations use whatever calculator the data object now returns.
        _Calculator = _dataObject.GetCalculator()
        PerformCalculations()

    End Sub

#End Region


#Region "Initial Forms"

    ''' <summary>
    ''' Captions are translated at build time and are not refreshed on an order-code change.
    ''' </summary>
    Private Sub SetCaptions()
        Dim lc As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim lsettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim lunits = New Tools.Interchange.clsUnits(lsettingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)
        grpInput.Text = lc.Translate("Input")
        grpMedia.Text = lc.Translate("Application/Photo/Video")
        grpAirtechResults.Text = lc.Translate("Aerodynamic results")
        grpAcousticResults.Text = lc.Translate("Acoustic results")

        ' HKS and SB leave the unit out of the volume-flow caption, since their field uses the
        ' air-specific unit; other series substitute the normal volume-flow unit for %1.
        Dim lUnitAirVolumeFlow = If(Me._dataObject.OrderCode.Serie.Equals("HKS") Or Me._dataObject.OrderCode.Serie.Equals("SB"), Tools.Interchange.clsUnits.eUnit.eUnitAirspecificVolumeflow, Tools.Interchange.clsUnits.eUnit.eUnitVolumeFlowNormal)
        If Me._dataObject.OrderCode.Serie.Equals("HKS") Or Me._dataObject.OrderCode.Serie.Equals("SB") Then
            grpVolumeflow.Text = lc.Translate("Volume flow")
        Else
            grpVolumeflow.Text = lc.Translate("Volume flow [%1]").Replace("%1", lunits.Unit(lUnitAirVolumeFlow))
        End If
        grpDimensions.Text = lc.Translate("Spacing/Distances [%1]").Replace("%1", lunits.Unit(Tools.Interchange.clsUnits.eUnit.eUnitLength))
        grpTemperature.Text = lc.Translate("Temperature difference [%1]").Replace("%1", lunits.Unit(Tools.Interchange.clsUnits.eUnit.eUnitTemperatureDifference))
    End Sub

    ''' <summary>
    ''' Fills the host container and brings the layout in front of its siblings; the fixed Name
    ''' "ModuleLayout" is the only identity it is given.
    ''' </summary>
    Public Sub Init() Implements IAirDiffuserExtLayout.Init
        Me.BringToFront()
        Me.Dock = DockStyle.Fill
        Me.Name = "ModuleLayout"
    End Sub

#Region "Input Fields"
    ''' <summary>
    ''' Builds every input control for the current series; which fields are placed and in which
    ''' order is decided here, once per InitGui.
    ''' </summary>
    Private Sub CreateInputFields()
        Dim lc As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim lsettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim lunits = New Tools.Interchange.clsUnits(lsettingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)
        Dim HKSSB As Boolean = False

        ' Only plain WinForms GroupBox children of grpInput are cleared; the DevExpress groups
        ' keep their contents.
        For Each inputGroup As System.Windows.Forms.GroupBox In grpInput.Controls.OfType(Of System.Windows.Forms.GroupBox)
            inputGroup.Controls.Clear()
        Next

        ' Default sizes for all fields; HKS and SB widen the padding to 46 and narrow the edit box
        ' to 60, for example label 80 when the unit location is DE_lps.
        Dim L_Padding As Integer = 10
        Dim l_LabelWidth As Integer = 90
        Dim l_EditWidth As Integer = 100
        Dim laireinheit As Tools.Interchange.clsUnits.eUnit
        If Me._dataObject.OrderCode.Serie.Equals("HKS") Or Me._dataObject.OrderCode.Serie.Equals("SB") Then
            laireinheit = Tools.Interchange.clsUnits.eUnit.eUnitAirspecificVolumeflow
            L_Padding = 46
            If (lunits.Location = "DE_lps") Then
                l_LabelWidth = 80
            ElseIf (lunits.Location = "DE_m3ph") Then
                l_LabelWidth = 86
            Else
                l_LabelWidth = 90
            End If

            l_EditWidth = 60
            HKSSB = True
        Else
            laireinheit = Tools.Interchange.clsUnits.eUnit.eUnitVolumeFlowNormal
        End If

        ' With HKS or SB, the field gets no dimension label, because its unit text appears beside
        ' the slot calculation instead.
        _InputVolumeflow = New InputField("InputVolumeFlow", InputField.eInputFieldStyle.Standard, lunits, laireinheit, If(HKSSB, InputField.eLabelDimensions.eLabelNone, InputField.eLabelDimensions.eLabelNormal),, 46, L_Padding, l_LabelWidth, l_EditWidth)

        ' HKS and SB split the volume-flow group: the slot panel docks left and holds the
        ' calculated slot volume-flow label, and the input field docks at the top with an empty
        ' title.
        If Me._dataObject.NewOrdercode.Serie.Equals("HKS") Or Me._dataObject.OrderCode.Serie.Equals("SB") Then

            'Erzeugung eines zweispaltigen Panels zur darstellung der Luftmenge
            ' links die Luftmengenbereching und rechts InputField

            Me.grpTemperature.Padding = New Padding(8, 0, 30, 0)
            Me.grpDimensions.Padding = New Padding(8, 0, 30, 0)
            Me.lcAirVolumeFlowSlots = New CYSADEX.Core.Forms.VolumeFlowSlots
            With Me.lcAirVolumeFlowSlots
                .Parent = Me.grpVolumeflow
                .Dock = DockStyle.Left
                .Visible = True
                .VolumeFlowSlots.Padding = New Padding(3)
            End With
            Dim pnlInputfields = New Windows.Forms.Panel
            With pnlInputfields
                .AutoSize = True
                .Parent = Me.grpVolumeflow
                .Dock = DockStyle.Right
                .Padding = New Padding(3)
                .Width = 175
            End With
            With Me._InputVolumeflow
                .Name = "InputVolumeFlow"
                .Titel = ""
                .PositivOnly = True
                .Parent = Me.grpVolumeflow
                .NoValueProvidedText = " "
                .Dock = DockStyle.Top
                .Height = 23
                .RangeAutosize = True
                .InnerPadding = New Padding(0, 0, 0, 0)
                .RangePadding = New Padding(0, 2, 0, 0)
                .Padding = New Padding(0, 0, 8, 1)
                .BringToFront()
            End With

            'Erzeugt ein Label für die Darstellung der volumenstromberechnung im linken teil
            Me._lblVolumeflow = New DevExpress.XtraEditors.LabelControl
            With Me._lblVolumeflow
                .Dock = DockStyle.Fill
                .Parent = Me.lcAirVolumeFlowSlots.VolumeFlowSlots
                .Width = 175
                .Text = "_lblVolumeflow"
                .BringToFront()
            End With


        Else
            With Me._InputVolumeflow
                .Name = "InputVolumeFlow"
                .Titel = "V"
                .PositivOnly = True
                .NoValueProvidedText = " "
                .Dock = DockStyle.Top
                .Parent = Me.grpVolumeflow
                .BringToFront()
            End With

        End If

        ' Each group's height follows its last top-docked control plus 8 pixels; for example, a
        ' field whose Bottom is 69 gives a group height of 77.
        Me.grpVolumeflow.Height = _InputVolumeflow.Bottom + 8


        ' Every field docks Top and is brought to front, and the front control is docked last. So
        ' fields stack downward in creation order: a, then h1 or hD, x, b, hR and the checkbox.
        _InputDistanceA = New InputField("InputDistanceA", InputField.eInputFieldStyle.Standard, lunits, Tools.Interchange.clsUnits.eUnit.eUnitLength, InputField.eLabelDimensions.eLabelNormal,, 46, L_Padding, l_LabelWidth, l_EditWidth)
        With Me._InputDistanceA
            .Name = "InputDistanceA"
            .Titel = "a"
            .PositivOnly = True
            .NoValueProvidedText = " "
            .Dock = DockStyle.Top
            .Parent = Me.grpDimensions
            .BringToFront()
        End With

        ' Both h fields are built, but only one is placed: hD for PCD and h1 for every other
        ' series. _Input_Validated dispatches on the Name assigned in the With block.
        _InputDistanceH1 = New InputField("InputDistanceH", InputField.eInputFieldStyle.Standard, lunits, Tools.Interchange.clsUnits.eUnit.eUnitLength, InputField.eLabelDimensions.eLabelNormal,, 46, L_Padding, l_LabelWidth, l_EditWidth)
        _InputDistanceHD = New InputField("InputDistanceHD", InputField.eInputFieldStyle.Standard, lunits, Tools.Interchange.clsUnits.eUnit.eUnitLength, InputField.eLabelDimensions.eLabelNormal,, 46, L_Padding, l_LabelWidth, l_EditWidth)

        If Not {"PCD"}.Contains(Me._dataObject.NewOrdercode.Serie) Then


            With Me._InputDistanceH1
                .Name = "InputDistanceH1"
                .Titel = "h\1\"
                .PositivOnly = True
                .NoValueProvidedText = " "
                .Dock = DockStyle.Top
                .Parent = Me.grpDimensions
                .BringToFront()
            End With
        Else
            With _InputDistanceHD
                .Name = "InputDistanceHD"
                .Titel = "h\D\"
                .PositivOnly = True
                .NoValueProvidedText = " "
                .Dock = DockStyle.Top
                .Parent = Me.grpDimensions
                .BringToFront()
            End With
        End If

        _InputDistanceX = New InputField("InputDistanceX", InputField.eInputFieldStyle.Standard, lunits, Tools.Interchange.clsUnits.eUnit.eUnitLength, InputField.eLabelDimensions.eLabelNormal,, 46, L_Padding, l_LabelWidth, l_EditWidth)
        With Me._InputDistanceX
            .Name = "InputDistanceX"
            .Titel = "x"
            .PositivOnly = True
            .NoValueProvidedText = " "
            .Dock = DockStyle.Top
            .Parent = Me.grpDimensions
            .BringToFront()
        End With

        _InputDistanceB = New InputField("InputDistanceB", InputField.eInputFieldStyle.Standard, lunits, Tools.Interchange.clsUnits.eUnit.eUnitLength, InputField.eLabelDimensions.eLabelNormal,, 46, L_Padding, l_LabelWidth, l_EditWidth)
        ' b is placed only outside HKS, SB and PCD; for those series, it still exists and is
        ' filled, but it is never shown.
        If Not {"HKS", "SB", "PCD"}.Contains(Me._dataObject.NewOrdercode.Serie) Then
            With Me._InputDistanceB
                .Name = "InputDistanceB"
                .Titel = "b"
                .PositivOnly = True
                .NoValueProvidedText = " "
                .Dock = DockStyle.Top
                .Parent = Me.grpDimensions
                .BringToFront()
            End With

        End If

        _InputDistanceH = New InputField("InputDistanceH", InputField.eInputFieldStyle.Standard, lunits, Tools.Interchange.clsUnits.eUnit.eUnitLength, InputField.eLabelDimensions.eLabelNormal,, 46, L_Padding, l_LabelWidth, l_EditWidth)

        ' hR is the last length field except for PCD, where x ends the group and sets its height.
        If Not {"PCD"}.Contains(Me._dataObject.NewOrdercode.Serie) Then
            With Me._InputDistanceH
                .Name = "InputDistanceH"
                .Titel = "h\R\"
                .PositivOnly = True
                .NoValueProvidedText = " "
                .Dock = DockStyle.Top
                .Parent = Me.grpDimensions
                .BringToFront()

            End With
            Me.grpDimensions.Height = _InputDistanceH.Bottom + 8
        Else
            Me.grpDimensions.Height = _InputDistanceX.Bottom + 8

        End If


        ' For WD, HCF and W, a single-row checkbox follows the fields and becomes the control that
        ' sets the group height; its state comes from the data object.
        If Me._dataObject.NewOrdercode.Serie = "WD" OrElse Me._dataObject.NewOrdercode.Serie = "HCF" OrElse Me._dataObject.NewOrdercode.Serie = "W" Then
            _CheckEinreihig = New DevExpress.XtraEditors.CheckEdit
            With Me._CheckEinreihig
                .Name = "CheckEinreihig"
                .Dock = DockStyle.Top
                .Parent = Me.grpDimensions
                .BringToFront()
                .Checked = _dataObject.SingleRowArrangement
                .Text = lc.Translate("single row arrangement")
            End With
            Me.grpDimensions.Height = _CheckEinreihig.Bottom + 8

        End If

        ' The temperature difference is the one input that accepts negative values.
        _InputTempDiff = New InputField("InputTempDiff", InputField.eInputFieldStyle.Standard, lunits, Tools.Interchange.clsUnits.eUnit.eUnitTemperatureDifference, InputField.eLabelDimensions.eLabelNormal,, 46, L_Padding, l_LabelWidth, l_EditWidth)
        With Me._InputTempDiff
            .Name = "InputTempDiff"
            .Titel = "Δt\z"
            .PositivOnly = False
            .NoValueProvidedText = " "
            .Dock = DockStyle.Top
            .Parent = Me.grpTemperature
            .BringToFront()
        End With
        Me.grpTemperature.Height = _InputTempDiff.Bottom + 8
        Me.grpInput.Dock = DockStyle.Fill
        ' The first row of the table layout grows to the bottom of the temperature group plus 16
        ' pixels, so all input groups fit.
        Me.tlpLayout.RowStyles.Item(0).Height = Me.grpTemperature.Bottom + 16
    End Sub


#End Region
#End Region

#Region "Ausgabefelder"

    ''' <summary>
    ''' Only toggles visibility from the current order code; it is called on every order-code
    ''' change, so it cannot add fields that were left off at build time.
    ''' </summary>
    Private Sub UpdateLayout()

        Me.grpVolumeflow.Visible = True

        Me.grpDimensions.Visible = CanShowAeroDynamicControls(Me._dataObject.NewOrdercode)
        Me.grpTemperature.Visible = CanShowAeroDynamicControls(Me._dataObject.NewOrdercode)

        Me._pnlAirtechResults.Visible = CanShowAeroDynamicControls(Me._dataObject.NewOrdercode)
        ' After CreateOutputAerodynamic, this parent is grpAirtechResults, so the whole
        ' aerodynamic group hides, not just the panel.
        Me._pnlAirtechResults.Parent.Visible = CanShowAeroDynamicControls(Me._dataObject.NewOrdercode)

        Me._pnlAcousticResults.Visible = CanShowAcousticControls(Me._dataObject.NewOrdercode)
    End Sub

    ''' <summary>
    ''' Decides by series whether acoustic output applies, by comparing the current signature of
    ''' option 02 or 03 of part 01 with a reference signature.
    ''' </summary>
    Private Shared Function CanShowAcousticControls(ByVal orderCode As IOrderCode) As Boolean
        Select Case orderCode.Serie
            ' For W, acoustics show only when the current signature of option 03 equals signature
            ' 02, and a missing signature 02 hides them.
            Case "W"
                Dim pw03 = orderCode.GetPart("01").GetOption("03").GetSignature("02")
                Dim pw03presenet = orderCode.GetPart("01").GetOption("03").CurrentSignature
                If pw03 Is Nothing Then
                    Return False
                Else
                    If pw03presenet.GetValue(Of String) = pw03.GetValue(Of String) Then
                        Return True
                    Else
                        Return False

                    End If
                End If
            ' For HCF and PASS, the rule is inverted: acoustics show when option 02's current
            ' value differs from signature 01, and are hidden if signature 01 is missing.
            Case "HCF", "PASS"
                Dim pw02 = orderCode.GetPart("01").GetOption("02").GetSignature("01")
                Dim pw02presenet = orderCode.GetPart("01").GetOption("02").CurrentSignature

                If pw02 Is Nothing Then
                    Return False
                End If

                Return (pw02presenet.GetValue(Of String) <> pw02.GetValue(Of String))


            ' Same comparison as HCF, but without the check for a missing signature.
            Case "RA", "WD"
                Dim pw02 = orderCode.GetPart("01").GetOption("02").GetSignature("01")
                Return orderCode.GetPart("01").GetOption("02").CurrentSignature.GetValue(Of String) <> pw02.GetValue(Of String)

            Case Else
                Return True
        End Select

    End Function

    ''' <summary>
    ''' The aerodynamic inputs and results follow the same signature rule for W, depend on a
    ''' presentation value for SB, and are shown for every other series.
    ''' </summary>
    Private Shared Function CanShowAeroDynamicControls(ByVal orderCode As IOrderCode) As Boolean
        Select Case orderCode.Serie
            Case "W"
                Dim pw03 = orderCode.GetPart("01").GetOption("03").GetSignature("02")
                Dim pw03presenet = orderCode.GetPart("01").GetOption("03").CurrentSignature
                If pw03 Is Nothing Then
                    Return False
                Else
                    If pw03presenet.GetValue(Of String) = pw03.GetValue(Of String) Then
                        Return True
                    Else
                        Return False

                    End If
                End If
            ' For SB, a K100 presentation in option 2 of part 0 hides the aerodynamic controls;
            ' any exception while reading the order code leaves them shown.
            Case "SB"
                Try

                
                    Dim drd = orderCode
                    If (drd.Serie.StartsWith("SB")) Then
                        If (drd.GetPart(0).GetOption(2).CurrentPresentation.Equals("K100")) Then
                            Return False
                        End If
                    End If
                    Return True
                Catch
                    Return True
                End Try

            Case "RA", "WD"
                Return True

            Case Else
                Return True
        End Select

        Return True
    End Function


    ''' <summary>
    ''' Places the result fields once and labels each row with its title, unit and sign; the values
    ''' themselves come from PerformCalculations.
    ''' </summary>
    Private Sub CreateOutputAerodynamic()


        With Me._pnlAirtechResults
            .Dock = DockStyle.Fill
            .BringToFront()
            .Parent = Me.grpAirtechResults
            .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        End With


        ' PASS shows 2 result rows, PCD shows 3, and every other series shows 4.
        Dim numberResults As Integer
        Select Case Me._dataObject.NewOrdercode.Serie
            Case "PASS"
                numberResults = 2
            Case "PCD"
                numberResults = 3
            Case Else
                numberResults = 4
        End Select

        If Me._ResultfieldAeroDynamic Is Nothing Then
            Me._ResultfieldAeroDynamic = New ResultFields(numberResults, 24)
        End If
        With Me._ResultfieldAeroDynamic
            .Parent = Me._pnlAirtechResults
            .Dock = DockStyle.Fill
            .AutoSize = True
            .BringToFront()
            .TextAlignment = ContentAlignment.MiddleLeft
            .ColumnStyles(2).Width = 60
            .ColumnStyles(3).Width = 60

            .ValueLabel(0).Text = ""
            ' PCD labels its first two rows as maximum velocity and room temperature difference
            ' instead of the h1 values.
            .Title(0) = If(Me._dataObject.NewOrdercode.Serie.Equals("PCD"), "v\max", "v\h1")
            .Unit(0) = Tools.Interchange.clsUnits.eUnit.eUnitVelocity
            .Sign(0) = "="

            .Title(1) = If(Me._dataObject.NewOrdercode.Serie.Equals("PCD"), "Δt\R", "Δt\h1")
            .Unit(1) = Tools.Interchange.clsUnits.eUnit.eUnitTemperatureDifference
            .Sign(1) = "="

            ' PASS has only two rows, so rows 2 and 3 are labelled for every other series.
            If Not {"PASS"}.Contains(Me._dataObject.NewOrdercode.Serie) Then
                .Title(2) = "v\L"
                .Unit(2) = Tools.Interchange.clsUnits.eUnit.eUnitVelocity
                .Sign(2) = "="

                .Title(3) = "Δt\L"
                .Unit(3) = Tools.Interchange.clsUnits.eUnit.eUnitTemperatureDifference
                .Sign(3) = "="
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sets the three acoustic output fields: sound power level, NC correction and pressure drop.
    ''' </summary>
    Private Sub CreateOutputAcoustic()
        With Me._pnlAcousticResults
            .Dock = DockStyle.Fill
            .BringToFront()
            .Parent = Me.grpAcousticResults
        End With
        Dim lOutput As New List(Of AcousticDataControlOutput)
        lOutput.Add(New AcousticDataControlOutput("L\WA", "36", Tools.Interchange.clsUnits.eUnit.eUnitAUnbewerteterSchallleistungspegel, Nothing))
        lOutput.Add(New AcousticDataControlOutput("L\WNC", "23", Tools.Interchange.clsUnits.eUnit.eUnitSchalleistungskorrektur, Nothing))
        lOutput.Add(New AcousticDataControlOutput("Δp\t", "10", Tools.Interchange.clsUnits.eUnit.eUnitDruckabfall, Nothing))

        ' These initial texts stay until PerformCalculations overwrites them, which only happens
        ' when the connection box is not "0".
        Dim Values() As String = {"36", "23", "10"}

        With acdAcousticData
            .OutputFields = lOutput
            .OutputValues = Values
        End With
    End Sub


#End Region

#Region "Calculate Output Fields"
    ''' <summary>
    ''' Feeds all current inputs into the calculator, then reads its results into the labels and
    ''' back into the data object; it does nothing until a calculator exists.
    ''' </summary>
    Private Sub PerformCalculations()
        If _Calculator Is Nothing Then Exit Sub

        Dim lsettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim lunits = New Tools.Interchange.clsUnits(lsettingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)

        Dim lDistA As Double
        Dim lEffektivluftgeschwindigkeit As Double
        Dim lTemperaturdifferenzLuft As Double
        Dim lEffektivluftgeschwindigkeitWand As Double
        Dim lTemperaturdifferenzWand As Double

        Dim lDistX As Double
        With Me._Calculator
            ' All inputs are assigned before any result is read, so the wall values read next
            ' already reflect every input.
            .Volumenstrom = Me._dataObject.VolumeFlow.Value
            If Me._dataObject.NewOrdercode.Serie.Equals("HKS") Or Me._dataObject.OrderCode.Serie.Equals("SB") Then
                Me._lblVolumeflow.Text = GetSlotdiffuserVolumeflow
            End If

            .Deckenabstand = Me._dataObject.DistanceH1.Value 'h1
            .Raumhoehe = Me._dataObject.DistanceH.Value          'H
            .Ausblashoehe = Me._dataObject.DistanceHD.Value  'HD
            .Achsabstand = Me._dataObject.DistanceA.Value    'a
            .Achsabstand2 = Me._dataObject.DistanceB.Value
            .Wandabstand = Me._dataObject.DistanceX.Value    'X
            .TemperaturDifferenz = Me._dataObject.TempDiff.Value
            lDistX = Me._dataObject.DistanceX.Value
            lEffektivluftgeschwindigkeitWand = .EffektiveLuftgeschwindigkeitWand
            lTemperaturdifferenzWand = .TemperaturdifferenzWand

            ' The four listed series types copy a into lDistA; for any other type, lDistA keeps
            ' its default 0, which is not NaN, so the room results are still read.
            Select Case Me._Calculator.Serientyp
                Case AirDiffuserCalculator.Serientypen.eReiheGemischt, AirDiffuserCalculator.Serientypen.eReiheWandstrahl
                    lDistA = Me._dataObject.DistanceA.Value
                    Dim lDistB = Me._dataObject.DistanceB.Value


                Case AirDiffuserCalculator.Serientypen.eReiheDrall, AirDiffuserCalculator.Serientypen.eReiheFreistrahl
                    lDistA = Me._dataObject.DistanceA.Value

            End Select

            ' A NaN distance a, for example an empty a field, shows NaN for both room results
            ' instead of asking the calculator.
            Select Case True
                Case Double.IsNaN(lDistA)
                    lEffektivluftgeschwindigkeit = Double.NaN
                    lTemperaturdifferenzLuft = Double.NaN

                Case Not Double.IsNaN(lDistA)

                    lEffektivluftgeschwindigkeit = .EffektiveLuftgeschwindigkeitRaum
                    lTemperaturdifferenzLuft = .TemperaturdifferenzRaum

            End Select

            Me._ResultfieldAeroDynamic.ValueLabel(0).Text = lunits.DisplayValue(lEffektivluftgeschwindigkeit, Tools.Interchange.clsUnits.eUnit.eUnitVelocity)
            Me._ResultfieldAeroDynamic.ValueLabel(1).Text = lunits.DisplayValue(lTemperaturdifferenzLuft, Tools.Interchange.clsUnits.eUnit.eUnitAirTemp)
            ' PASS has no rows 2 and 3, so the wall results are only written for other series.
            If Not Me._dataObject.OrderCode.Serie.Equals("PASS") Then
                Me._ResultfieldAeroDynamic.ValueLabel(2).Text = lunits.DisplayValue(lEffektivluftgeschwindigkeitWand, Tools.Interchange.clsUnits.eUnit.eUnitVelocity)
                Me._ResultfieldAeroDynamic.ValueLabel(3).Text = lunits.DisplayValue(lTemperaturdifferenzWand, Tools.Interchange.clsUnits.eUnit.eUnitAirTemp)
            End If

            Me.acdAcousticData.Visible = CanShowAcousticControls(Me._dataObject.NewOrdercode)

            ' Octave levels and the three acoustic values are refreshed only when the connection
            ' box is not "0"; otherwise the previous values stay.
            If Me._dataObject.GetConnectionBox() <> "0" Then
                ' Negative octave levels are clamped to zero; for example, -3.2 dB at 63 Hz is
                ' shown as 0.
                Me.acdAcousticData.FrequencyLWValues = New Double() {System.Math.Max(.SchallleistungspegelOktaven.Hz0063, 0), System.Math.Max(.SchallleistungspegelOktaven.Hz0125, 0), System.Math.Max(.SchallleistungspegelOktaven.Hz0250, 0), System.Math.Max(.SchallleistungspegelOktaven.Hz0500, 0), System.Math.Max(.SchallleistungspegelOktaven.Hz1000, 0), System.Math.Max(.SchallleistungspegelOktaven.Hz2000, 0), System.Math.Max(.SchallleistungspegelOktaven.Hz4000, 0), System.Math.Max(.SchallleistungspegelOktaven.Hz8000, 0)}
                Me.acdAcousticData.OutputValues = New String() {lunits.DisplayValue(.Schallleistungspegel, Tools.Interchange.clsUnits.eUnit.eUnitAUnbewerteterSchallleistungspegel), lunits.DisplayValue(.LwNC, Tools.Interchange.clsUnits.eUnit.eUnitSchalleistungskorrektur), lunits.DisplayValue(.Druckabfall, Tools.Interchange.clsUnits.eUnit.eUnitDruckabfall)}
            End If
        End With

        ' The pressure drop and base velocity are stored on the product before the change is
        ' published, so subscribers see the new results.
        Me._dataObject.AirPressureDrop = Me._Calculator.Druckabfall
        Me._dataObject.AirVelocity = Me._Calculator.BasisGeschwindigkeit
        SendProductDataChangedEvent()
    End Sub

#End Region

#Region "Event Handler"
    ''' <summary>
    ''' Reloads values and the calculator for the new order code, then refreshes visibility; the
    ''' fields, captions and result rows keep the layout built in InitGui.
    ''' </summary>
    Private Sub _Module_OrdercodeChanged(sender As Object, e As EventArgs) Handles _Module.OrdercodeChanged
        InitValues()
        UpdateLayout()

    End Sub

    ''' <summary>
    ''' Dispatches on the sender's Name, so each Name set in CreateInputFields must match one of
    ''' these cases. PutValueInto reports whether the stored value changed.
    ''' </summary>
    Private Sub _Input_Validated(sender As Object, e As EventArgs) Handles _InputDistanceB.Validated, _InputDistanceH1.Validated, _InputDistanceHD.Validated, _InputTempDiff.Validated, _InputVolumeflow.Validated, _InputDistanceH.Validated, _InputDistanceA.Validated, _InputDistanceX.Validated
        Dim lDirty As Boolean = False
        With DirectCast(sender, InputField)
            Select Case .Name
                Case "InputVolumeFlow"
                    lDirty = .PutValueInto(Me._dataObject.VolumeFlow)

                Case "InputDistanceA"
                    lDirty = .PutValueInto(Me._dataObject.DistanceA)
                    ' With single row checked, b always follows a, even when a did not change.
                    If Me._CheckEinreihig IsNot Nothing AndAlso Me._CheckEinreihig.Checked Then
                        Me._dataObject.DistanceB.Value = Me._dataObject.DistanceA.Value
                    End If

                Case "InputDistanceB"
                    lDirty = .PutValueInto(Me._dataObject.DistanceB)

                Case "InputDistanceH"
                    lDirty = .PutValueInto(Me._dataObject.DistanceH)

                Case "InputDistanceH1"
                    lDirty = .PutValueInto(Me._dataObject.DistanceH1)

                Case "InputDistanceX"
                    lDirty = .PutValueInto(Me._dataObject.DistanceX)

                Case "InputTempDiff"
                    lDirty = .PutValueInto(Me._dataObject.TempDiff)

                Case "InputDistanceHD"
                    lDirty = .PutValueInto(Me._dataObject.DistanceHD)


            End Select
        End With

        ' Only a real change recalculates and marks the product dirty, so revalidating an
        ' unchanged field publishes nothing.
        If lDirty Then
            PerformCalculations()
            SetDirtyFlag()
        End If

    End Sub

    ''' <summary>
    ''' Checking hides and disables b and ties it to a; unchecking shows b again and takes its value
    ''' from the field. Both cases recalculate, but neither calls SetDirtyFlag.
    ''' </summary>
    Private Sub _Input_Validated_Checkbox(sender As Object, e As EventArgs) Handles _CheckEinreihig.CheckedChanged
        If DirectCast(sender, DevExpress.XtraEditors.CheckEdit).Checked Then
            Me._InputDistanceB.Enabled = False
            Me._InputDistanceB.Visible = False

            ' b mirrors a from the moment of checking. A later change of a updates b in
            ' _Input_Validated.
            _dataObject.DistanceB.Value = _dataObject.DistanceA.Value

            Me._dataObject.SingleRowArrangement = True

        Else
            Me._InputDistanceB.Visible = True
            Me._InputDistanceB.Enabled = True
            Me._InputDistanceB.Focus()

            ' The field still holds the value it had before the box was checked, so unchecking
            ' restores that b.
            Me._dataObject.DistanceB.Value = Me._InputDistanceB.Value
            Me._dataObject.SingleRowArrangement = False

        End If

        Me.PerformCalculations()
    End Sub

    ''' <summary>
    ''' The cast throws if the data object is not a ProductData.ProductData.
    ''' </summary>
    Private Sub SetDirtyFlag()
        CType(_dataObject, ProductData.ProductData).IsDirty = True
    End Sub

#End Region

End Class
