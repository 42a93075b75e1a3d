' Builds a column of unit inputs under a strategy radio group and keeps them in step with a
' DisplacementFlowDiffuserBO. Setting BusinessObject copies its values and limits into the inputs
' under a loading flag. After that, each validated input and each strategy choice writes back to
' the object and calls Calculate. UpdateVisibility works out which inputs show from the Product
' flag and the object's strategy, so it runs after each of these changes.
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Productgroup.DisplacementFlowDiffuser.Data
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports Tools.Interchange

''' <summary>
''' Input panel of the displacement flow diffuser page. In product mode it takes the diffuser's
''' volume flow and the temperatures; with room data it takes the room, the number of diffusers,
''' the calculation strategy and that strategy's inputs. Each validated value is written to the
''' business object, which then recalculates.
''' </summary>
Public Class DisplacementFlowDiffuserInput
    Inherits XtraUserControl

    ''' <summary>
    ''' Raised only when the user picks a strategy, not while BusinessObject loads values. It is
    ''' raised before the layout is updated and before Calculate runs.
    ''' </summary>
    Public Event StrategyChanged(sender As Object, e As CalculationStrategy)

    Private m_BusinessObject As DisplacementFlowDiffuserBO
    ''' <summary>
    ''' Starts True, so a new panel shows the product layout until Product is set to False.
    ''' </summary>
    Private m_Product As Boolean = True
    ''' <summary>
    ''' True while BusinessObject pushes values into the controls, so the Validated and
    ''' SelectedIndexChanged handlers neither write them back nor recalculate.
    ''' </summary>
    Private m_Loading As Boolean

    Private rgpStrategy As RadioGroup
    Private pnlInputs As FlowLayoutPanel
    Private inpVolumeflow, inpVolumeflowRoom, inpSpecificPower, inpQuantity As InputControl
    Private inpRoomSide1, inpRoomSide2, inpRoomHeight, inpTZL, inpTR, inpTRtB As InputControl

    Public Sub New()
        Dim translation = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' The Fill panel is added before the Top radio group, so docking gives the group the top
        ' strip and the panel the rest. Top-down flow without wrapping stacks the inputs in one
        ' scrolling column.
        pnlInputs = New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True}
        Controls.Add(pnlInputs)

        rgpStrategy = New RadioGroup With {.Dock = DockStyle.Top, .Height = 66}
        rgpStrategy.Properties.Items.Add(New Controls.RadioGroupItem(CalculationStrategy.Strategy1, translation.Translate("Volume flow and temperatures of the room")))
        rgpStrategy.Properties.Items.Add(New Controls.RadioGroupItem(CalculationStrategy.Strategy2, translation.Translate("Volume flow of the room and temperature difference")))
        rgpStrategy.Properties.Items.Add(New Controls.RadioGroupItem(CalculationStrategy.Strategy3, translation.Translate("Specific cooling load")))
        Controls.Add(rgpStrategy)
        AddHandler rgpStrategy.SelectedIndexChanged, AddressOf rgpStrategy_SelectedIndexChanged

        ' The inputs appear top to bottom in the order of these calls.
        inpVolumeflow = AddInput("V", clsUnits.eUnit.Volumeflow)
        inpVolumeflowRoom = AddInput("V\" & translation.Translate("Room") & "\", clsUnits.eUnit.VolumeFlowRoom)
        inpSpecificPower = AddInput("q", clsUnits.eUnit.SpecificPower)
        inpQuantity = AddInput("n", clsUnits.eUnit.Number)
        inpRoomSide1 = AddInput("l\1\", clsUnits.eUnit.Length)
        inpRoomSide2 = AddInput("l\2\", clsUnits.eUnit.Length)
        inpRoomHeight = AddInput("h\R\", clsUnits.eUnit.Length)
        inpTZL = AddInput("t\ZL\", clsUnits.eUnit.Temperature)
        inpTR = AddInput("t\R\", clsUnits.eUnit.Temperature)
        inpTRtB = AddInput("Δt\C\", clsUnits.eUnit.Temperature_Difference)
        UpdateVisibility()
    End Sub

    Private Function AddInput(label As String, unit As clsUnits.eUnit) As InputControl
        Dim input As New InputControl With {.LabelID = label, .LabelWidth = 100, .Unit = unit, .Width = 360, .Height = 24}
        pnlInputs.Controls.Add(input)
        ' Every input shares one Validated handler, which tells the inputs apart by reference.
        AddHandler input.Validated, AddressOf Input_Validated
        Return input
    End Function

    ''' <summary>
    ''' True shows the product inputs, False the room inputs with the strategy choice.
    ''' </summary>
    Public Property Product As Boolean
        Get
            Return m_Product
        End Get
        Set(value As Boolean)
            m_Product = value
            UpdateVisibility()
        End Set
    End Property

    Public Property BusinessObject As DisplacementFlowDiffuserBO
        Get
            Return m_BusinessObject
        End Get
        Set(value As DisplacementFlowDiffuserBO)
            m_BusinessObject = value
            ' The object is kept even when it or its PositionData is Nothing. In that case the
            ' inputs keep their old values and the layout is not refreshed.
            If m_BusinessObject Is Nothing OrElse m_BusinessObject.PositionData Is Nothing Then Return
            m_Loading = True
            ShowValue(inpVolumeflow, m_BusinessObject.Volumeflow)
            ShowValue(inpVolumeflowRoom, m_BusinessObject.VolumeflowRoom)
            ShowValue(inpSpecificPower, m_BusinessObject.SpecificPower)
            ShowValue(inpRoomSide1, m_BusinessObject.RoomSide1)
            ShowValue(inpRoomSide2, m_BusinessObject.RoomSide2)
            ShowValue(inpRoomHeight, m_BusinessObject.RoomHeight)
            ShowValue(inpTZL, m_BusinessObject.tZL)
            ShowValue(inpTR, m_BusinessObject.tR)
            ShowValue(inpTRtB, m_BusinessObject.tRtB)
            ' The quantity has no MinMaxValue, so its lower limit of 1 is set here directly.
            inpQuantity.MinValue = 1
            inpQuantity.InternalValue = m_BusinessObject.QuantityForCalculation
            ' For the Product strategy the radio group keeps its previous choice, since Product
            ' has no radio item.
            If m_BusinessObject.Strategy <> CalculationStrategy.Product Then rgpStrategy.EditValue = m_BusinessObject.Strategy
            m_Loading = False
            UpdateVisibility()
        End Set
    End Property

    Private Shared Sub ShowValue(input As InputControl, value As MinMaxValue)
        ' A Nothing value leaves the input's value and limits as they were.
        If value Is Nothing Then Return
        ' Limits stored as 0/0 mean no limits were given.
        If value.MinValue < value.MaxValue Then
            ' Equal limits leave the earlier limits in place, while limits of 0.5 and 3 would be
            ' copied.
            input.MinValue = value.MinValue
            input.MaxValue = value.MaxValue
        End If
        input.InternalValue = value.Value
    End Sub

    Private Sub UpdateVisibility()
        ' Product mode forces the Product strategy, and without a business object the room layout
        ' falls back to Strategy1. For example, room mode with Strategy2 shows V room and Δt and
        ' hides q and t R.
        Dim strategy As CalculationStrategy = If(m_Product, CalculationStrategy.Product, If(m_BusinessObject Is Nothing, CalculationStrategy.Strategy1, m_BusinessObject.Strategy))
        rgpStrategy.Visible = Not m_Product
        ' Room height and t ZL have no rule here, so they stay visible in every layout.
        inpVolumeflow.Visible = m_Product
        inpVolumeflowRoom.Visible = strategy = CalculationStrategy.Strategy1 OrElse strategy = CalculationStrategy.Strategy2
        inpSpecificPower.Visible = strategy = CalculationStrategy.Strategy3
        inpQuantity.Visible = Not m_Product
        inpRoomSide1.Visible = Not m_Product
        inpRoomSide2.Visible = Not m_Product
        inpTR.Visible = strategy = CalculationStrategy.Product OrElse strategy = CalculationStrategy.Strategy1
        inpTRtB.Visible = strategy = CalculationStrategy.Strategy2 OrElse strategy = CalculationStrategy.Strategy3
    End Sub

    Private Sub rgpStrategy_SelectedIndexChanged(sender As Object, e As EventArgs)
        If m_Loading OrElse m_BusinessObject Is Nothing OrElse rgpStrategy.EditValue Is Nothing Then Return
        ' UpdateVisibility reads the strategy from the business object, not from the radio group.
        ' The layout therefore changes only once the new strategy is stored there, for example by
        ' a StrategyChanged handler, and raising the event first gives such a handler that chance.
        RaiseEvent StrategyChanged(Me, CType(rgpStrategy.EditValue, CalculationStrategy))
        UpdateVisibility()
        m_BusinessObject.Calculate()
    End Sub

    Private Sub Input_Validated(sender As Object, e As EventArgs)
        If m_Loading OrElse m_BusinessObject Is Nothing Then Return
        ' Each value is read as a Double and written into the matching field of the business
        ' object. The quantity goes through CInt, which rounds ties to even, so 2.5 becomes 2.
        Dim value As Double = DirectCast(sender, InputControl).InternalValue
        Select Case True
            Case sender Is inpVolumeflow : m_BusinessObject.Volumeflow.Value = value
            Case sender Is inpVolumeflowRoom : m_BusinessObject.VolumeflowRoom.Value = value
            Case sender Is inpSpecificPower : m_BusinessObject.SpecificPower.Value = value
            Case sender Is inpQuantity : m_BusinessObject.QuantityForCalculation = CInt(value)
            Case sender Is inpRoomSide1 : m_BusinessObject.RoomSide1.Value = value
            Case sender Is inpRoomSide2 : m_BusinessObject.RoomSide2.Value = value
            Case sender Is inpRoomHeight : m_BusinessObject.RoomHeight.Value = value
            Case sender Is inpTZL : m_BusinessObject.tZL.Value = value
            Case sender Is inpTR : m_BusinessObject.tR.Value = value
            Case sender Is inpTRtB : m_BusinessObject.tRtB.Value = value
        End Select
        m_BusinessObject.Calculate()
    End Sub

End Class
