' A Windows Forms user control for entering jet nozzle settings. It copies each value's limits and
' current value from a JetNozzleExtData into its input fields and translates its captions through
' an ITranslatingService taken from the service locator. User edits are reported to the host
' through three events, and only the operation type is written back to Data directly. Init does
' not assign the Data property, so the host sets it separately. Init also clears _Initializing,
' which changes how the swirl unit checkbox behaves.
Imports System.ComponentModel
Imports CYSADEX.Productgroup.JetNozzleExt.Data
Imports CYSADEX.Core
Imports DevExpress.XtraEditors
Imports CommonServiceLocator

Public Class JetNozzleExtInputControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised after the combo's selection has switched the dependent inputs on or off and has
    ''' updated Data.OperationType.
    ''' </summary>
    Public Event OperationModeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Raised only when the validated volume flow differs from Data.VolumeFlow.Value by more than
    ''' 0.00001.
    ''' </summary>
    Public Event UpdateAcousticResultControl(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event UpdateData(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Every handler checks this for Nothing, so edits made before the host sets it write nothing
    ''' back.
    ''' </summary>
    Public Property Data() As Data.JetNozzleExtData

    ''' <summary>
    ''' Stays True until Init finishes, so that setting the checkbox during Init does not force a
    ''' bobcup selection.
    ''' </summary>
    Private _Initializing As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Initialization"

    ''' <summary>
    ''' Radio group items are addressed by index 0 and 1, so each group needs at least two items.
    ''' Tab captions are translated from their current text, so a second call translates already
    ''' translated text.
    ''' </summary>
    Public Sub Translate()
        Dim trans As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Me.gbOperationMode.Text = trans.Translate("Anwendung/Eingaben")
        Me.grbCommonRequirements.Text = trans.Translate("Allgemeine Eingaben")

        Me.inpVolumeflow.LabelID = trans.Translate("Volumeflow")

        Me.inpDistanceA.LabelID = String.Format("{0} a", trans.Translate("Distance"))
        Me.inpDistanceB.LabelID = String.Format("{0} b", trans.Translate("Distance"))
        Me.inpDistanceH.LabelID = String.Format("{0} h", trans.Translate("Distance"))
        rbgBlowAgainstEachOther.Properties.Items.Item(0).Description = trans.Translate("Discharge to wall")
        rbgBlowAgainstEachOther.Properties.Items.Item(1).Description = trans.Translate("Discharging towards each other")

        Me.XtraTabCooling.Text = trans.Translate(Me.XtraTabCooling.Text)
        Me.XtraTabHeating.Text = trans.Translate(Me.XtraTabHeating.Text)

        gbBobCup.Text = trans.Translate("Select bobcup")

        chkSwirlUnit.Text = trans.Translate("Swirl unit")

        rbgSelectBobcup.Properties.Items.Item(0).Description = trans.Translate("With bobcup")
        rbgSelectBobcup.Properties.Items.Item(1).Description = trans.Translate("Without bobcup")

        trans = Nothing

    End Sub

    ''' <summary>
    ''' The operation mode is set first, so its SelectedIndexChanged handler enables or hides the
    ''' dependent inputs before their values are filled.
    ''' </summary>
    Public Sub Init(ByVal data As Data.JetNozzleExtData)

        InitializeOperationMode(data)
        InputCommonGroupboxInitialisation(data)
        InputCoolGroupboxInitialisation(data)
        InputHeatGroupboxInitialisation(data)

        _Initializing = False

    End Sub

    Private Sub InitializeOperationMode(ByVal data As Data.JetNozzleExtData)
        ' A Static local in an instance method is kept per control instance, so the list is built
        ' once and reused on later Init calls. Single throws unless exactly one item matches
        ' data.OperationType.
        Static operationItems As List(Of JetNozzleExtOperation.OperationType) = JetNozzleExt.Data.JetNozzleExtOperation.OperationTypeFactory.Create()
        Me.cmbOperation.Properties.Items.Clear()
        Me.cmbOperation.Properties.Items.AddRange(operationItems)
        Me.cmbOperation.EditValue = operationItems.Single(Function(x) x.Value = data.OperationType)
    End Sub

    Private Sub InputCommonGroupboxInitialisation(ByVal data As Data.JetNozzleExtData)
        With data
            '' Anwendung
            Me.inpVolumeflow.MinValue = .VolumeFlow.MinValue
            Me.inpVolumeflow.MaxValue = .VolumeFlow.MaxValue
            Me.inpVolumeflow.InternalValue = .VolumeFlow.Value

            Me.inpDistanceA.MinValue = .DistanceA.MinValue
            Me.inpDistanceA.MaxValue = .DistanceA.MaxValue
            Me.inpDistanceA.InternalValue = .DistanceA.Value

            Me.inpDistanceB.MinValue = .DistanceB.MinValue
            Me.inpDistanceB.MaxValue = .DistanceB.MaxValue
            Me.inpDistanceB.InternalValue = .DistanceB.Value

            Me.inpDistanceH.MinValue = .DistanceH.MinValue
            Me.inpDistanceH.MaxValue = .DistanceH.MaxValue
            Me.inpDistanceH.InternalValue = .DistanceH.Value

            ' Checked only when option 0 of order-code part 3 presents "D". This raises
            ' chkSwirlUnit_CheckedChanged, which during Init only enables the bobcup group and
            ' raises UpdateData.
            Me.chkSwirlUnit.Checked = data.OrderCode.GetPart(3).GetOption(0).CurrentPresentation = "D"

            ' Index 1 is "Discharging towards each other" and index 0 is "Discharge to wall",
            ' matching the items in Translate.
            Me.rbgBlowAgainstEachOther.SelectedIndex = If(.BlowingAgainstEachOther, 1, 0)

            Me.inpAlphaCool.LabelIsVisible = True
            Me.inpAlphaHeat.LabelIsVisible = True
            Me.inpAlphaCool.UnitIsVisible = True
            Me.inpAlphaHeat.UnitIsVisible = True

            Me.inpDeltaTCool.LabelIsVisible = True
            Me.inpDeltaTHeat.LabelIsVisible = True
            Me.inpDeltaTCool.UnitIsVisible = True
            Me.inpDeltaTHeat.UnitIsVisible = True

        End With

    End Sub

    Private Sub InputCoolGroupboxInitialisation(ByVal data As Data.JetNozzleExtData)
        With data
            Me.inpAlphaCool.MinValue = .AlphaCool.MinValue
            Me.inpAlphaCool.MaxValue = .AlphaCool.MaxValue
            Me.inpAlphaCool.InternalValue = .AlphaCool.Value

            Me.inpDeltaTCool.MinValue = .DeltaTCool.MinValue
            Me.inpDeltaTCool.MaxValue = .DeltaTCool.MaxValue
            Me.inpDeltaTCool.InternalValue = .DeltaTCool.Value

        End With
    End Sub

    Private Sub InputHeatGroupboxInitialisation(ByVal data As Data.JetNozzleExtData)
        With data
            Me.inpAlphaHeat.MinValue = .AlphaHeat.MinValue
            Me.inpAlphaHeat.MaxValue = .AlphaHeat.MaxValue
            Me.inpAlphaHeat.InternalValue = .AlphaHeat.Value

            Me.inpDeltaTHeat.MinValue = .DeltaTHeat.MinValue
            Me.inpDeltaTHeat.MaxValue = .DeltaTHeat.MaxValue
            Me.inpDeltaTHeat.InternalValue = .DeltaTHeat.Value

        End With
    End Sub

#End Region

#Region "GUI Events"

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Translate()
    End Sub

#Region "Operation Mode"

    Private Sub cmbOperation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOperation.SelectedIndexChanged

        ' Index 0 enables and shows the distance, alpha and delta-T inputs. Any other index,
        ' including -1 for no selection, disables them and hides their text boxes.
        Dim selectedMode As Integer = DirectCast(sender, ComboBoxEdit).SelectedIndex
        Me.inpDistanceA.Enabled = selectedMode = 0
        Me.inpDistanceA.TextInput.Visible = selectedMode = 0

        Me.inpDistanceB.Enabled = selectedMode = 0
        Me.inpDistanceB.TextInput.Visible = selectedMode = 0

        Me.inpDistanceH.Enabled = selectedMode = 0
        Me.inpDistanceH.TextInput.Visible = selectedMode = 0

        Me.inpAlphaCool.Enabled = selectedMode = 0
        Me.inpAlphaCool.TextInput.Visible = selectedMode = 0

        Me.inpDeltaTCool.Enabled = selectedMode = 0
        Me.inpDeltaTCool.TextInput.Visible = selectedMode = 0

        Me.inpAlphaHeat.Enabled = selectedMode = 0
        Me.inpAlphaHeat.TextInput.Visible = selectedMode = 0

        Me.inpDeltaTHeat.Enabled = selectedMode = 0
        Me.inpDeltaTHeat.TextInput.Visible = selectedMode = 0

        ' Only indices 0 and 1 map to "A" and "B". Any other index leaves OperationType unchanged.
        If Not Data Is Nothing Then
            Select Case selectedMode
                Case 0 : Data.OperationType = "A"
                Case 1 : Data.OperationType = "B"
            End Select
        End If

        RaiseEvent OperationModeChanged(sender, e)

    End Sub

#End Region

    Private Sub inpVolumeflow_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles inpVolumeflow.Validated
        ' The tolerance absorbs tiny floating-point differences. For example, 120.000001 against a
        ' stored 120 differs by 0.000001, so no event is raised.
        If Not Data Is Nothing AndAlso Math.Abs(inpVolumeflow.InternalValue - Data.VolumeFlow.Value) > 0.00001 Then
            RaiseEvent UpdateAcousticResultControl(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' This handler also covers inpVolumeflow, alongside the handler above. It makes no comparison,
    ''' so UpdateData fires on every validation, even when the value is unchanged.
    ''' </summary>
    Private Sub inpDataResult_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles inpVolumeflow.Validated, inpDistanceA.Validated, inpDistanceB.Validated, inpDistanceH.Validated, inpDeltaTCool.Validated, inpAlphaCool.Validated, inpDeltaTHeat.Validated, inpAlphaHeat.Validated
        RaiseEvent UpdateData(sender, e)
    End Sub

    Private Sub rbgBlowAgainstEachOther_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbgBlowAgainstEachOther.EditValueChanged
        ' SelectedIndex is -1 when nothing is selected, and that case raises nothing.
        If rbgBlowAgainstEachOther.SelectedIndex >= 0 Then
            RaiseEvent UpdateData(sender, e)
        End If
    End Sub

#End Region

    Private Sub rbgSelectBobcup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbgSelectBobcup.SelectedIndexChanged
        With rbgSelectBobcup
            ' Raises only when the new index differs from the previous edit value, so reselecting
            ' the same item raises nothing.
            If .SelectedIndex >= 0 AndAlso Not .OldEditValue.Equals(.SelectedIndex) Then
                RaiseEvent UpdateData(sender, e)
            End If
        End With
    End Sub

    Private Sub chkSwirlUnit_CheckedChanged(sender As Object, e As EventArgs) Handles chkSwirlUnit.CheckedChanged

        With rbgSelectBobcup

            .Enabled = chkSwirlUnit.Checked

            ' The handler is detached while index 1 ("Without bobcup") is forced, so that change
            ' raises no separate UpdateData. The single raise below covers it. During Init this is
            ' skipped, so the loaded selection is kept.
            If .Enabled AndAlso Not _Initializing Then
                RemoveHandler .SelectedIndexChanged, AddressOf rbgSelectBobcup_SelectedIndexChanged
                .SelectedIndex = 1

                AddHandler .SelectedIndexChanged, AddressOf rbgSelectBobcup_SelectedIndexChanged
            End If

            ' Raised both when checking and unchecking, and also during Init.
            RaiseEvent UpdateData(sender, e)

        End With

    End Sub

End Class
