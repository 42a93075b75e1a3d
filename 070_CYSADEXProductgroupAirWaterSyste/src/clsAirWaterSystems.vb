Imports CYSADEX.Core
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Productgroup.AirWaterSystems.Lib
Imports CYSADEX.Productgroup.AirWaterSystems.Lib.enums
Imports Tools.Interchange

''' <summary>
''' The page's bindings to its data object and its choice of operation and strategy.
''' </summary>
Partial Public Class clsAirWaterSystems

    ''' <summary>
    ''' Places the aerodynamic inputs, offers the operations, shows the tabs of the data's operation,
    ''' binds the inputs and results to the data object and calculates once.
    ''' </summary>
    Protected Overrides Sub Init_DataBinding(ByVal DiffuserGroup As OrderCode.eProductGroupType)
        Dim translate = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Docked to the top in reverse, so the fields stand in index order.
        For i As Integer = txtInputField.GetUpperBound(0) To 0 Step -1
            txtInputField(i).Parent = grbInput(3)
        Next
        txtInputField(eIAero.Discharge).Visible = (ProductDataObject.OrderCode.Serie = "IDH")
        cmbCoolHeat(0).Properties.Items.AddRange(New Object() {translate.Translate("Cooling"), translate.Translate("Heating"), translate.Translate("Cooling and heating")})

        SetDataSource()
        Dim inputs = {"AirVolumeFlow", "DistanceA", "DistanceH1", "DistanceL", "DistanceX", "DisCharge"}
        For i As Integer = 0 To txtInputField.GetUpperBound(0)
            txtInputField(i).DataBindings.Add(New Binding("txtMinMaxValue", ComfortDiffuser_Binding, inputs(i), False, DataSourceUpdateMode.Never))
        Next
        BindResult(rlAerodynamicsResults.ValueLabel(eRAero.v_H1), "AirVelocityH1", clsUnits.eUnit.Velocity)
        BindResult(rlAerodynamicsResults.ValueLabel(eRAero.dt_H1), "AirTemperatureDiffH1", clsUnits.eUnit.K)
        BindResult(rlAerodynamicsResults.ValueLabel(eRAero.v_L), "AirVelocityL", clsUnits.eUnit.Velocity)
        BindResult(rlAerodynamicsResults.ValueLabel(eRAero.dt_L), "AirTemperatureDiffL", clsUnits.eUnit.K)
        BindResult(rlAerodynamicsResults.ValueLabel(eRAero.PenetrationDepth), "PenetrationDepth", clsUnits.eUnit.Height)

        cmbCoolHeat(0).SelectedIndex = ProductDataObject.OperationID
        cmbCoolHeat(1).SelectedIndex = ProductDataObject.StrategyID
        ShowOperationTabs()
        UpdateControls()
    End Sub

    ''' <summary>
    ''' Binds the inputs and results of the power panel of the given operation. The fourth input is
    ''' the water flow when the water temperature difference is the result (strategy Δt water
    ''' constant), and the temperature difference otherwise.
    ''' </summary>
    Private Sub Init_PowerBindings(ByVal operation As eOperation)
        Dim heat = (operation = eOperation.Heating)
        Dim suffix = If(heat, "_Heat", "_Cool")
        Dim flowIsInput = (ProductDataObject.StrategyID = eStrategy.DT_Water_Constant)
        With pnlPowerdata(If(heat, eCoolHeat.Heat, eCoolHeat.Cool))
            .Strategy = ProductDataObject.StrategyID
            For i As Integer = 0 To System.Enum.GetValues(GetType(eIPower)).GetUpperBound(0)
                If .PowerInputValue(i) IsNot Nothing Then .PowerInputValue(i).DataBindings.Clear()
            Next
            Dim inputs As New Dictionary(Of eIPower, String) From {
                {eIPower.Dist_Z, "DistanceZ"}, {eIPower.t_pr, "AirTemperaturePrim" & suffix},
                {eIPower.t_wv, "WaterTemperaturePrim" & suffix},
                {eIPower.V_wT_wr, If(flowIsInput, "WaterVolumeFlow", "WaterTemperatureDiff") & suffix},
                {eIPower.t_r, "AirTemperatureRoom" & suffix}, {eIPower.t_an, "Ansaugtempdiff" & suffix.Substring(1)},
                {eIPower.phi, "Humidity"}}
            For Each field In inputs
                .PowerInputValue(field.Key).DataBindings.Add(New Binding("txtMinMaxValue", ComfortDiffuser_Binding, field.Value, False, DataSourceUpdateMode.Never))
            Next

            For i As Integer = 0 To System.Enum.GetValues(GetType(eRPower)).GetUpperBound(0)
                .PowerResultValue(i).DataBindings.Clear()
            Next
            BindResult(.PowerResultValue(eRPower.Q_ges), "TotalCapacity" & suffix, clsUnits.eUnit.kW)
            BindResult(.PowerResultValue(eRPower.Q_sec), "WaterCapacity" & suffix, clsUnits.eUnit.kW)
            BindResult(.PowerResultValue(eRPower.dP_w), "WaterPressureDrop" & suffix, clsUnits.eUnit.kPa)
            If flowIsInput Then
                BindResult(.PowerResultValue(eRPower.dt_wV_w), "WaterTemperatureDiff" & suffix, clsUnits.eUnit.K)
            Else
                BindResult(.PowerResultValue(eRPower.dt_wV_w), "WaterVolumeFlow" & suffix, clsUnits.eUnit.WaterVolumeflow)
            End If
            BindResult(.PowerResultValue(eRPower.t_tau), "AirTemperatureDew", clsUnits.eUnit.degC)

            For i As Integer = 0 To System.Enum.GetValues(GetType(eRAcoustic)).GetUpperBound(0)
                .AcousticResultValue(i).DataBindings.Clear()
            Next
            BindResult(.AcousticResultValue(eRAcoustic.dP), "AirPressureDrop", clsUnits.eUnit.Pa)
            BindResult(.AcousticResultValue(eRAcoustic.L_wa), "SoundPowerLevel", clsUnits.eUnit.dBA)
            BindResult(.AcousticResultValue(eRAcoustic.L_WNC), "LWNC", clsUnits.eUnit.NC)
        End With
    End Sub

    ''' <summary>
    ''' Shows a result of the data object in the label, formatted in the unit kept in its Tag.
    ''' </summary>
    Private Sub BindResult(ByVal label As Control, ByVal member As String, ByVal unit As clsUnits.eUnit)
        label.Tag = unit
        Dim result As New Binding("Text", ComfortDiffuser_Binding, member, True, DataSourceUpdateMode.Never)
        AddHandler result.Format, AddressOf FormatLabel
        label.DataBindings.Add(result)
    End Sub

    ''' <summary>
    ''' The cooling tab for cooling, the heating tab for heating, both for cooling and heating. A tab
    ''' left out is hidden, so that its inputs stop no update.
    ''' </summary>
    Private Sub ShowOperationTabs()
        tbcCoolHeatContainer.TabPages.Clear()
        pnlPowerdata(eCoolHeat.Cool).Visible = (ProductDataObject.OperationID <> eOperation.Heating)
        pnlPowerdata(eCoolHeat.Heat).Visible = (ProductDataObject.OperationID <> eOperation.Cooling)
        If pnlPowerdata(eCoolHeat.Cool).Visible Then tbcCoolHeatContainer.TabPages.Add(tabCooling)
        If pnlPowerdata(eCoolHeat.Heat).Visible Then tbcCoolHeatContainer.TabPages.Add(tabHeating)
        Init_PowerBindings(If(ProductDataObject.OperationID = eOperation.Heating, eOperation.Heating, eOperation.Cooling))
    End Sub

    ''' <summary>
    ''' The first combo chooses the operation, the second the strategy; either change is kept in the
    ''' data object and the page calculates again.
    ''' </summary>
    Private Sub cmbCoolHeat_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If ProductDataObject Is Nothing OrElse ComfortDiffuser_Binding Is Nothing Then Return
        Dim combo = DirectCast(sender, DevExpress.XtraEditors.ComboBoxEdit)
        If combo.SelectedIndex < 0 Then Return
        If combo Is cmbCoolHeat(0) Then
            If ProductDataObject.OperationID = CType(combo.SelectedIndex, eOperation) Then Return
            ProductDataObject.OperationID = CType(combo.SelectedIndex, eOperation)
        Else
            If ProductDataObject.StrategyID = CType(combo.SelectedIndex, eStrategy) Then Return
            ProductDataObject.StrategyID = CType(combo.SelectedIndex, eStrategy)
        End If
        ShowOperationTabs()
        UpdateControls()
        SetDirtyFlag()
        SendProductDataChangedEvent(ProductDataObject)
    End Sub

End Class
