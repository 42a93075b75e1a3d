' Builds and drives the editing panel for the air-water product series: it lays out the operation,
' strategy and aerodynamic input groups, the media group and a cooling/heating tab area, then
' wires the input fields and power panels to one validation path. Each accepted input is written
' into the matching value of ProductDataObject, and UpdateControls then recomputes the power data
' before the comfort data and refreshes the shared ComfortDiffuser_Binding. Order-code buttons
' open a part dialog or the RAL picker, and the chosen code drives photo filtering and combo
' enabling, followed by recalculation. Setup has to follow the order in Init_tabProduct: the
' layout creates the groups that Init_Controls fills, and the data binding needs the controls that
' Init_Controls creates.
Imports DevExpress.XtraTab
Imports DevExpress.XtraEditors

Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Controls

Imports CYSADEX.Productgroup.AirWaterSystems.Lib.AirWaterSystemsDataManager
Imports CYSADEX.Productgroup.AirWaterSystems.Lib.enums
Imports CYSADEX.Productgroup.AirWaterSystems.Data

Imports Tools.Interchange
Imports CYSADEX.Core.Model
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports System.ComponentModel
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.AirWaterSystems.Lib

Partial Public Class clsAirWaterSystems

    Inherits CYSADEX.Productgroup.AirDiffuser.clsAirDiffusersBase

#Region "fields declaration"

    ''' <summary>
    ''' Tab control that holds the cooling and heating pages; it is created once in Init_FormLayout,
    ''' and its page-change handler rebinds the power panel for the selected operation.
    ''' </summary>
    Private tbcCoolHeatContainer As XtraTabControl
    ''' <summary>
    ''' Created in Init_Controls; tabCooling is the parent of pnlPowerdata(0) and tabHeating of
    ''' pnlPowerdata(1), and the page-change handler tells them apart by reference identity.
    ''' </summary>
    Private tabCooling, tabHeating As DevExpress.XtraTab.XtraTabPage

    'Power data
    Private pnlPowerdata() As PowerdataPanel
    'Input
    Private cmbCoolHeat() As DevExpress.XtraEditors.ComboBoxEdit

    'Resultfield fields (for Aerodynamic data)
    Private rlAerodynamicsResults As ResultFields

    ' PKV fields
    Private lblPKV As Label

    Private tabPageHeating As DevExpress.XtraTab.XtraTabPage

#End Region

#Region " fields, properties  "
    Protected lblInputData(,) As LabelValue
    Protected lblCooling(,) As LabelValue
    Protected lblHeating(,) As LabelValue

    Private Shared ntSpecialIndex As Integer = -1
    Private Shared ntSeparatorIndex As Integer = -1

#End Region

#Region "  IAirWaterSystems Interface Implementation "


#End Region

#Region " new typed properties only used inside this project "

    ''' <summary>
    ''' Typed view of the base product data; CType passes Nothing through unchanged but throws
    ''' InvalidCastException if the base holds an object of another type.
    ''' </summary>
    Private Shadows Property ProductDataObject() As AirWaterSystemsData
        ' ------------------------------------------------------------------------------
        ' Description  : 
        '
        ' Parameter    :
        '
        Get
            Return CType(MyBase.ProductDataObject, AirWaterSystemsData)
        End Get
        Set(ByVal value As AirWaterSystemsData)
            MyBase.ProductDataObject = value
        End Set
    End Property

    ' ------------------------------------------------------------------------------
#End Region

    ''' <summary>
    ''' Derives the aerodynamic comfort results (H1 and L velocities and temperature differences,
    ''' penetration depth, pressure drop, sound and dew point) from the current inputs. Several
    ''' arguments are outputs of CalcPowerData (WaterCapacity_Cool, TotalCapacity_Cool,
    ''' AirCapacity_Cool, WaterTemperatureRoomAverageDiff_Cool, WaterCapacity_Heat), so
    ''' UpdateControls runs the power calculation first.
    ''' </summary>
    Private Sub CalcComfortData()
        With ProductDataObject
            Dim oc = .AirWaterSystemsOrderCode.Options
            ' Primary cooling air temperature minus room temperature; e.g. room 26 and primary 18
            ' give -(26 - 18) = -8.
            Dim Tdiff = -(.AirTemperatureRoom_Cool.Value - .AirTemperaturePrim_Cool.Value)
            ' Every series except BID gets L recomputed as X + H1, e.g. X 2.0 and H1 1.5 give L
            ' 3.5; for BID the entered L stays as it is.
            Select Case .OrderCode.Serie
                Case "BID"
                Case Else
                    .DistanceL.Value = .DistanceX.Value + .DistanceH1.Value
            End Select
            ' QLI uses the supply formulas, IDH computes only the penetration depth, and all other
            ' series compute velocity and temperature difference at H1.
            Select Case .OrderCode.Serie
                Case "QLI"
                    .AirVelocityH1 = AirVelocitySupply(.AirVolumeFlow.Value, .AirWaterSystemsOrderCode.Options)
                    ' Unlike the other branches, QLI passes the order code's nozzle type instead
                    ' of the option set to the temperature formula.
                    .AirTemperatureDiffH1 = AirTemperatureDiffSupply(.AirVolumeFlow.Value, .WaterCapacity_Cool, Tdiff, .AirWaterSystemsOrderCode.NozzleType)
                Case "IDH"
                    ' For IDH the H1 velocity and temperature difference are not recomputed here
                    ' and keep whatever values they already had.
                    .PenetrationDepth = PenetrationDepth(oc, .AirVolumeFlow.Value, .WaterCapacity_Heat, .DisCharge.Value)
                Case Else
                    .AirVelocityH1 = AirVelocityH1(.AirVolumeFlow.Value, .DistanceA.Value, .DistanceH1.Value, oc)
                    .AirTemperatureDiffH1 = AirTemperatureDiffH1(.DistanceA.Value, .DistanceH1.Value, .WaterTemperatureRoomAverageDiff_Cool, Tdiff, _
                                                                 .AirVolumeFlow.Value, .TotalCapacity_Cool, oc)
            End Select
            ' BID evaluates the L point with 0 as H1 and the full DistanceL as distance; the other
            ' series pass H1 and X separately.
            Select Case .OrderCode.Serie
                Case "BID"
                    .AirVelocityL = AirVelocityL(.AirVolumeFlow.Value, 0, .DistanceL.Value, oc)
                    ' For example, BID with L = 4.0 calls AirVelocityL(flow, 0, 4.0, oc), while a
                    ' non-BID unit with H1 1.5 and X 2.5 calls AirVelocityL(flow, 1.5, 2.5, oc).
                    .AirTemperatureDiffL = AirTemperatureDiffL(.AirVolumeFlow.Value, 0, .DistanceL.Value, .AirCapacity_Cool, .WaterCapacity_Cool, .WaterTemperatureRoomAverageDiff_Cool, Tdiff, .AirTemperatureRoom_Cool.Value, oc)
                Case Else
                    .AirVelocityL = AirVelocityL(.AirVolumeFlow.Value, .DistanceH1.Value, .DistanceX.Value, oc)
                    .AirTemperatureDiffL = AirTemperatureDiffL(.AirVolumeFlow.Value, .DistanceH1.Value, .DistanceX.Value, .AirCapacity_Cool, .WaterCapacity_Cool, .WaterTemperatureRoomAverageDiff_Cool, Tdiff, .AirTemperatureRoom_Cool.Value, oc)
            End Select
            ' Pressure drop, sound power and LWNC depend only on the air volume flow and the
            ' option set, so every series gets them from the same call.
            .AirPressureDrop = AirPressureDrop(.AirVolumeFlow.Value, oc)
            .SoundPowerLevel = SoundPowerLevel(.AirVolumeFlow.Value, oc)
            .LWNC = LWNC(.AirVolumeFlow.Value, oc)
            ' Dew point uses the cooling room temperature and humidity for every series, including
            ' IDH.
            .AirTemperatureDew = Ttau(.AirTemperatureRoom_Cool.Value, .Humidity.Value)
        End With
    End Sub

    ''' <summary>
    ''' Computes the water-side and air-side power results per series and strategy and writes them
    ''' back into ProductDataObject, then lets CheckResults decide whether results are shown. Within
    ''' each branch, derived values are produced in a set order: return temperature or volume flow
    ''' first, then capacity, and the water pressure drop last, because DPWater reads the volume
    ''' flow and return temperature that the earlier calls just stored.
    ''' </summary>
    Private Sub CalcPowerData()
        Dim Kuehlen As Boolean
        ' Only ever assigned 0 in this method (and 0 is also its default), so every cooling-side
        ' call gets the enum value 0, while heating-side calls pass eCoolHeat.Heat or
        ' cCoolHeatWaterTemperature explicitly.
        Dim cCoolHeat As eCoolHeat
        Dim oc As OrderCodeOptions
        ' Needed only for the in-house mode check after the calculation.
        Dim settingsService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        ' Starts empty and is filled only by the in-house block at the end.
        Dim sText As String = ""

        With ProductDataObject
            Select Case .OperationID
                Case eOperation.Cooling
                    Kuehlen = True
                Case eOperation.CoolingHeating
                    Kuehlen = True
                Case eOperation.Heating
                    Kuehlen = False
            End Select

            ' The order-code option set, handed to every formula and to CheckResults.
            oc = .AirWaterSystemsOrderCode.Options
            Select Case .OrderCode.Serie
                ' PKV is handled as cooling only: no heating value is computed here, whatever the
                ' operation.
                Case "PKV"

                    cCoolHeat = 0
                    Select Case .StrategyID
                        ' Here the water volume flow is an input; the return temperature and then
                        ' the water capacity are derived from it.
                        Case eStrategy.DT_Water_Constant
                            'Wasser Ruecklauftemperatur
                            .WaterTemperatureRet_Cool = TWaterReturn(oc, cCoolHeat, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperaturePrim_Cool.Value, .AirTemperatureRoom_Cool.Value, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool.Value)
                            .WaterCapacity_Cool = QWaterVwConst(oc, cCoolHeat, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperaturePrim_Cool.Value, .AirTemperatureRoom_Cool.Value, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool.Value)
                        ' Here the volume flow is an output: VWater derives it from the current
                        ' return temperature, bounded by the flow's MinValue and MaxValue, and the
                        ' capacity uses the same bounds.
                        Case eStrategy.V_Water_Constant
                            'VWasser
                            .WaterVolumeFlow_Cool.Value = VWater(oc, cCoolHeat, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperatureRoom_Cool.Value, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool.MinValue, .WaterVolumeFlow_Cool.MaxValue, .WaterTemperatureRet_Cool)
                            .WaterCapacity_Cool = QWaterDTConst(oc, cCoolHeat, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperatureRoom_Cool.Value, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool.MinValue, .WaterVolumeFlow_Cool.MaxValue, .WaterTemperatureRet_Cool)
                    End Select
                    ' PKV reports no air-side capacity, so only the water side contributes.
                    .AirCapacity_Cool = 0
                    ' The PKV pressure drop passes the primary air temperature as its last
                    ' argument, whereas the DID604 branch passes the room temperature there.
                    .WaterPressureDrop_Cool = DPWater(oc, cCoolHeat, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool.Value, .WaterTemperatureRet_Cool, .AirTemperaturePrim_Cool.Value)
                    .AirTemperatureDew = Ttau(.AirTemperatureRoom_Cool.Value, .Humidity.Value)
                ' DID604 computes cooling and heating in separate blocks chosen by OperationID;
                ' CoolingHeating satisfies both conditions and runs both.
                Case "DID604"
                    Dim WaterVolFlow As Double

                    If .OperationID = eOperation.Cooling Or .OperationID = eOperation.CoolingHeating Then
                        If .StrategyID = eStrategy.V_Water_Constant Then
                            ' The volume flow comes from the stepping search below; a NaN result
                            ' leaves the previous flow untouched.
                            WaterVolFlow = evaluateWaterVolumeFlowDTWaterConst(oc, cCoolHeat)
                            If Not Double.IsNaN(WaterVolFlow) Then
                                .WaterVolumeFlow_Cool.Value = WaterVolFlow
                            End If
                        End If
                        ' Cooling results are recomputed only for a positive air volume flow; with
                        ' zero flow the previous cooling values remain. The heating block has no
                        ' such guard.
                        If .AirVolumeFlow.Value > 0 Then
                            .WaterTemperatureRet_Cool = TWaterReturn(oc, cCoolHeat, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperaturePrim_Cool.Value, .AirTemperatureRoom_Cool.Value, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool.Value)
                            .WaterCapacity_Cool = QWaterVwConst(oc, cCoolHeat, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperaturePrim_Cool.Value, .AirTemperatureRoom_Cool.Value, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool.Value)
                            .WaterPressureDrop_Cool = DPWater(oc, cCoolHeat, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool.Value, .WaterTemperatureRet_Cool, .AirTemperatureRoom_Cool.Value)
                            .AirCapacity_Cool = QAir(oc, .AirVolumeFlow.Value, .AirTemperaturePrim_Cool.Value, .AirTemperatureRoom_Cool.Value)
                        End If
                    End If

                    If .OperationID = eOperation.Heating Or .OperationID = eOperation.CoolingHeating Then
                        If .StrategyID = eStrategy.V_Water_Constant Then
                            WaterVolFlow = evaluateWaterVolumeFlowDTWaterConst(oc, eCoolHeat.Heat)
                            If Not Double.IsNaN(WaterVolFlow) Then
                                .WaterVolumeFlow_Heat.Value = WaterVolFlow
                            End If
                        End If
                        ' Return temperature is computed before capacity and pressure drop because
                        ' DPWater reads the stored WaterTemperatureRet_Heat.
                        .WaterTemperatureRet_Heat = TWaterReturn(oc, eCoolHeat.Heat, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperaturePrim_Heat.Value, .AirTemperatureRoom_Heat.Value, .WaterTemperaturePrim_Heat.Value, .WaterVolumeFlow_Heat.Value)
                        .WaterCapacity_Heat = QWaterVwConst(oc, eCoolHeat.Heat, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperaturePrim_Heat.Value, .AirTemperatureRoom_Heat.Value, .WaterTemperaturePrim_Heat.Value, .WaterVolumeFlow_Heat.Value)
                        .WaterPressureDrop_Heat = DPWater(oc, eCoolHeat.Heat, .WaterTemperaturePrim_Heat.Value, .WaterVolumeFlow_Heat.Value, .WaterTemperatureRet_Heat, .AirTemperatureRoom_Heat.Value)
                        .AirCapacity_Heat = QAir(oc, .AirVolumeFlow.Value, .AirTemperaturePrim_Heat.Value, .AirTemperatureRoom_Heat.Value)
                    End If
                    ' The dew point is taken from cooling room conditions even when only heating
                    ' is selected.
                    .AirTemperatureDew = Ttau(.AirTemperatureRoom_Cool.Value, .Humidity.Value)
                Case Else
                    Dim cCoolHeatWaterTemperature As eCoolHeat
                    Select Case .OrderCode.Serie
                        Case "BID"  'BID -  control with water temperature difference
                            If .OperationID = eOperation.Cooling Then
                                Dim dDTWaterCool As Double = .AnsaugtempdiffCool.Value
                            End If
                            If .OperationID = eOperation.Heating Then
                                Dim dDTWaterHeat As Double = .AnsaugtempdiffHeat.Value
                            End If
                    End Select
                    ' Mode used for all heating-side temperature and capacity calls in the
                    ' DT_Water_Constant branch and for the heating pressure drop.
                    cCoolHeatWaterTemperature = eCoolHeat.Heat ' Used for temperature calculations

                    ' For a two-pipe DID-E the heating side is evaluated with the Cool mode, since
                    ' such a unit has a single coil path.
                    If IsTwoPipeDIDE() Then
                        cCoolHeatWaterTemperature = eCoolHeat.Cool
                    End If

                    ' In this branch cooling and heating are both computed whatever the operation,
                    ' and the room temperature handed to each formula is raised by the Ansaugtemp
                    ' offset, e.g. room 26 with AnsaugtempdiffCool 1 is passed as 27.
                    Select Case .StrategyID
                        Case eStrategy.DT_Water_Constant
                            'K
                            cCoolHeat = 0
                            'LwK,LwH
                            .WaterTemperatureRoomAverageDiff_Cool = DTRoomWaterAverageVwConst(oc, cCoolHeat, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperaturePrim_Cool.Value, .AirTemperatureRoom_Cool.Value + .AnsaugtempdiffCool.Value, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool.Value)
                            'Wasser Ruecklauftemperatur
                            .WaterTemperatureRet_Cool = TWaterReturn(oc, cCoolHeat, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperaturePrim_Cool.Value, .AirTemperatureRoom_Cool.Value + .AnsaugtempdiffCool.Value, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool.Value)
                            'Wasser Kapazität
                            .WaterCapacity_Cool = QWaterVwConst(oc, cCoolHeat, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperaturePrim_Cool.Value, .AirTemperatureRoom_Cool.Value + .AnsaugtempdiffCool.Value, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool.Value)

                            'H
                            'LwK,LwH
                            .WaterTemperatureRoomAverageDiff_Heat = DTRoomWaterAverageVwConst(oc, cCoolHeatWaterTemperature, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperaturePrim_Heat.Value, .AirTemperatureRoom_Heat.Value + .AnsaugtempdiffHeat.Value, .WaterTemperaturePrim_Heat.Value, .WaterVolumeFlow_Heat.Value)
                            'Wasser Ruecklauftemperatur
                            .WaterTemperatureRet_Heat = TWaterReturn(oc, cCoolHeatWaterTemperature, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperaturePrim_Heat.Value, .AirTemperatureRoom_Heat.Value + .AnsaugtempdiffHeat.Value, .WaterTemperaturePrim_Heat.Value, .WaterVolumeFlow_Heat.Value)
                            'Wasser Kapazität
                            .WaterCapacity_Heat = QWaterVwConst(oc, cCoolHeatWaterTemperature, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperaturePrim_Heat.Value, .AirTemperatureRoom_Heat.Value + .AnsaugtempdiffHeat.Value, .WaterTemperaturePrim_Heat.Value, .WaterVolumeFlow_Heat.Value)
                        ' The average room-water difference uses the current return temperature,
                        ' so it is computed before VWater replaces the flow. The heating VWater
                        ' and QWaterDTConst calls pass eCoolHeat.Heat directly, not
                        ' cCoolHeatWaterTemperature.
                        Case eStrategy.V_Water_Constant
                            'LwK,LwH
                            .WaterTemperatureRoomAverageDiff_Cool = DTRoomWaterAverageDTConst(.AirTemperatureRoom_Cool.Value + .AnsaugtempdiffCool.Value, .WaterTemperaturePrim_Cool.Value, .WaterTemperatureRet_Cool)
                            'VWasser
                            .WaterVolumeFlow_Cool.Value = VWater(oc, cCoolHeat, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperatureRoom_Cool.Value + .AnsaugtempdiffCool.Value, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool.MinValue, .WaterVolumeFlow_Cool.MaxValue, .WaterTemperatureRet_Cool)
                            'Wasser Kapazität
                            .WaterCapacity_Cool = QWaterDTConst(oc, cCoolHeat, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperatureRoom_Cool.Value + .AnsaugtempdiffCool.Value, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool.MinValue, .WaterVolumeFlow_Cool.MaxValue, .WaterTemperatureRet_Cool)

                            'H
                            'LwK,LwH
                            .WaterTemperatureRoomAverageDiff_Heat = DTRoomWaterAverageDTConst(.AirTemperatureRoom_Heat.Value + .AnsaugtempdiffHeat.Value, .WaterTemperaturePrim_Heat.Value, .WaterTemperatureRet_Heat)
                            'VWasser
                            .WaterVolumeFlow_Heat.Value = VWater(oc, eCoolHeat.Heat, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperatureRoom_Heat.Value + .AnsaugtempdiffHeat.Value, .WaterTemperaturePrim_Heat.Value, .WaterVolumeFlow_Heat.MinValue, .WaterVolumeFlow_Heat.MaxValue, .WaterTemperatureRet_Heat)
                            'Wasser Kapazität
                            .WaterCapacity_Heat = QWaterDTConst(oc, eCoolHeat.Heat, .DistanceZ.Value, .AirVolumeFlow.Value, .AirTemperatureRoom_Heat.Value + .AnsaugtempdiffHeat.Value, .WaterTemperaturePrim_Heat.Value, .WaterVolumeFlow_Heat.MinValue, .WaterVolumeFlow_Heat.MaxValue, .WaterTemperatureRet_Heat)
                    End Select

                    'K
                    .WaterPressureDrop_Cool = DPWater(oc, cCoolHeat, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool.Value, .WaterTemperatureRet_Cool, .AirTemperaturePrim_Cool.Value)
                    ' Air capacity uses the plain room temperature, without the Ansaugtemp offset
                    ' applied in the water formulas above.
                    .AirCapacity_Cool = QAir(oc, .AirVolumeFlow.Value, .AirTemperaturePrim_Cool.Value, .AirTemperatureRoom_Cool.Value)
                    .AirTemperatureDew = Ttau(.AirTemperatureRoom_Cool.Value, .Humidity.Value)

                    'H
                    .WaterPressureDrop_Heat = DPWater(oc, cCoolHeatWaterTemperature, .WaterTemperaturePrim_Heat.Value, .WaterVolumeFlow_Heat.Value, .WaterTemperatureRet_Heat, .AirTemperaturePrim_Heat.Value)
                    ' Heating air capacity, computed in this branch even for cooling-only
                    ' operation.
                    .AirCapacity_Heat = QAir(oc, .AirVolumeFlow.Value, .AirTemperaturePrim_Heat.Value, .AirTemperatureRoom_Heat.Value)
            End Select
        End With
        ' Runs after all values are stored so the warnings see the final volume flows and
        ' temperatures.
        CheckResults(oc)
        ' for enabling in IL:
        If settingsService.GetSettings(Of SettingsGlobalData).IsInHouseMode Then
            ' In-house diagnostic: Re is evaluated for cooling and heating with the just-computed
            ' values, and the smaller one is reported with its mode letter.
            With ProductDataObject
                Dim Re1, Re2 As Double
                Re1 = Re(oc, cCoolHeat, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool.Value, .WaterTemperatureRet_Cool)
                Re2 = Re(oc, eCoolHeat.Heat, .WaterTemperaturePrim_Heat.Value, .WaterVolumeFlow_Heat.Value, .WaterTemperatureRet_Heat)

                Select Case .OrderCode.Serie
                    ' For example, Re1 = 3000 and Re2 = 2500 give "Re(H)=2500"; with veffK 1.23
                    ' and veffH 1.5 the template becomes "Re(H)=2500; veff(K)=1.2m/s" via the f1
                    ' format and the %1 replacement. If a compared value is NaN, neither Case
                    ' matches and that part of the text is left as it was.
                    Case "AKV", "DID300", "DID300B", "DID600B", "DID600B-L", "DID-R", "IDH", "QLI"
                        Dim veffK, veffH As Double
                        Select Case True
                            Case Re1 <= Re2
                                sText = "Re(K)=" & Re1
                            Case Re1 > Re2
                                sText = "Re(H)=" & Re2
                        End Select
                        sText &= "; veff(%1)={0:f1}m/s"
                        veffK = AirVelocityEff(cCoolHeat, .AirVolumeFlow.Value, .AirWaterSystemsOrderCode.Options)
                        veffH = AirVelocityEff(eCoolHeat.Heat, .AirVolumeFlow.Value, .AirWaterSystemsOrderCode.Options)
                        Select Case True
                            Case veffK <= veffH
                                sText = String.Format(sText, veffK).Replace("%1", "K")
                            Case veffK > veffH
                                sText = String.Format(sText, veffH).Replace("%1", "H")
                        End Select

                    ' PKV has only the cooling side, so only Re1 is reported.
                    Case "PKV"
                        sText = "Re(K)=" & Re1
                End Select
            End With
        End If
    End Sub

    ''' <summary>
    ''' Layout first, then controls, then bindings: Init_Controls parents its combos and result
    ''' fields into groups created by Init_FormLayout, and binding needs those controls to exist.
    ''' </summary>
    Protected Overrides Sub Init_tabProduct(ByVal p As DevExpress.XtraEditors.XtraPanel, ByVal DiffuserGroup As OrderCode.eProductGroupType)

        ' fixed values
        Init_FormLayout(p)    ' everything except Databindings



        Init_Controls()
        Init_DataBinding(DiffuserGroup)
    End Sub

    ''' <summary>
    ''' Builds the outer and inner table layouts and the group boxes once; when tlpComfortDiffuser
    ''' already exists, the call does nothing.
    ''' </summary>
    Protected Overrides Sub Init_FormLayout(p As DevExpress.XtraEditors.XtraPanel)

        Dim translate As Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()

        If tlpComfortDiffuser Is Nothing Then
            ' Three tables are allocated: index 0 is the main grid and index 1 sits inside the
            ' aerodynamic group; index 2 is not configured in this method.
            tlpComfortDiffuser = New TableLayoutPanel() {New TableLayoutPanel, New TableLayoutPanel, New TableLayoutPanel}
            With tlpComfortDiffuser(0)
                .Parent = p
                .Dock = DockStyle.Fill
                .BringToFront()
                ' Main grid: two equal flexible columns plus a fixed 333-pixel media column, and
                ' rows of 52 pixels (operation/strategy), 308 pixels (aerodynamics) and the
                ' remaining height (cooling/heating tabs).
                .ColumnCount = 3
                .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
                .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
                .ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 333))
                .RowCount = 3
                .RowStyles.Add(New RowStyle(SizeType.Absolute, 52))
                .RowStyles.Add(New RowStyle(SizeType.Absolute, 308))
                .RowStyles.Add(New RowStyle(SizeType.Percent, 100))
                .CellBorderStyle = TableLayoutPanelCellBorderStyle.None
            End With

            ' Five groups are created; indices 0 to 2 get titles in the loop, index 3 is titled
            ' later as the strategy input, and index 4 is not configured here.
            grbInput = New GroupControl() {New GroupControl, New GroupControl, New GroupControl, New GroupControl, New GroupControl}
            For i As Integer = 0 To grbInput.GetUpperBound(0)
                With grbInput(i)
                    .Dock = DockStyle.Fill
                    .BringToFront()
                    ' The name carries the index, e.g. "grbInput(2)".
                    .Name = String.Format("grbInput({0})", i)
                    Select Case i
                        Case 0
                            .Text = translate.Translate("Operation")
                            .Padding = New Padding(4, 2, 4, 2)
                        Case 1
                            .Text = translate.Translate("Strategy")
                            .Padding = New Padding(4, 2, 4, 2)
                        Case 2
                            .Text = translate.Translate("Aerodynamic data")
                    End Select
                End With
            Next

            grbMediaData = New GroupControl
            grbMediaData.Text = translate.Translate("Application/Photo/Video")
            grbMediaData.Dock = DockStyle.Fill
            grbMediaData.Padding = New Padding(4)
            ' The media group is handed to the base class, which fills it.
            MyBase.InitMediaData(grbMediaData)

            ' Operation
            tbcCoolHeatContainer = New XtraTabControl
            With tbcCoolHeatContainer
                .Dock = DockStyle.Fill
                .BringToFront()
                ' Switching tabs rebinds the power panel of the newly selected operation.
                AddHandler .SelectedPageChanged, AddressOf tbcCoolHeatContainer_SelectedPageChanged
            End With

            ' Operation at (0,0), strategy at (1,0), aerodynamics at (0,1) across two columns,
            ' media at (2,0) across two rows, and the tab area at (0,2) across all three columns.
            With tlpComfortDiffuser(0)
                .Controls.Add(grbInput(0), 0, 0)                       ' Operation
                .Controls.Add(grbInput(1), 1, 0)                       ' Strategy
                .Controls.Add(grbInput(2), 0, 1)                       ' Aerodynamic Data
                .SetColumnSpan(grbInput(2), 2)
                .Controls.Add(grbMediaData, 2, 0)                       ' Media data 
                .SetRowSpan(grbMediaData, 2)
                .Controls.Add(tbcCoolHeatContainer, 0, 2)              ' tabs for cooling, heating
                .SetColumnSpan(tbcCoolHeatContainer, 3)
            End With

            ' Inner single-column table inside the aerodynamic group: the input group gets 54
            ' percent of the height and the results group 46 percent.
            With tlpComfortDiffuser(1)
                ' local input for aerodynamic data
                .ColumnCount = 1
                .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
                .RowCount = 2
                .RowStyles.Add(New RowStyle(SizeType.Percent, 54))
                .RowStyles.Add(New RowStyle(SizeType.Percent, 46))
                .CellBorderStyle = TableLayoutPanelCellBorderStyle.None
                .Parent = grbInput(2)
                .Dock = DockStyle.Fill
                .BringToFront()
            End With
            ' Strategy input
            With grbInput(3)
                ' Group 3 holds the aerodynamic inputs and is placed in the inner table's top row
                ' below.
                .Dock = DockStyle.Fill
                .BringToFront()
                .Name = String.Format("grbInput({0})", 3)
                .Text = translate.Translate("Input")
                .Padding = New Padding(5, 0, 0, 0)
            End With

            ' A single results group; rlAerodynamicsResults is parented into it by Init_Controls.
            grbResults = New GroupControl() {New GroupControl}
            With grbResults(0)
                .Dock = DockStyle.Fill
                .BringToFront()
                .Name = "grbResults(0)"
                .Text = translate.Translate("Cooling Results")
                .Padding = New Padding(5, 0, 0, 0)
            End With
            With tlpComfortDiffuser(1)
                .Controls.Add(grbInput(3), 0, 0)
                .Controls.Add(grbResults(0), 0, 1)
            End With

        End If
    End Sub

    ''' <summary>
    ''' Creates the combos, aerodynamic input fields, result fields, cooling and heating pages and
    ''' the two power panels, and attaches every input to the shared Validating/Validated handlers.
    ''' It relies on grbInput and grbResults already existing, so Init_FormLayout must run first.
    ''' </summary>
    Private Sub Init_Controls()

        ' fixed values

        Dim settingsService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        ' fixed for this product
        Dim units As New clsUnits(settingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        ' Supplies the translated captions used for labels, combo items and tab texts below.
        Dim translate As Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()

        ' ------------------------------------------------------------------------------------
        ' PKV controls
        lblPKV = New Label
        ' Message label used for PKV; it is only created and captioned here, not parented.
        With lblPKV
            .Dock = DockStyle.Fill
            .Padding = New Padding(5, 5, 5, 5)
            .BringToFront()
            .Text = translate.Translate("This product has no aerodynamical data!")
        End With

        ' Two combos: index 0 goes into the operation group and index 1 into the strategy group,
        ' matching grbInput(i).
        ReDim cmbCoolHeat(1)

        For i As Integer = 0 To cmbCoolHeat.GetUpperBound(0)
            cmbCoolHeat(i) = New DevExpress.XtraEditors.ComboBoxEdit
            With cmbCoolHeat(i)
                .Parent = grbInput(i)
                .Dock = DockStyle.Fill
                .BringToFront()
                ' The text cannot be typed; only list entries can be selected.
                .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                If i = 1 Then
                    ' Only the strategy combo gets items here, and their order fixes which
                    ' SelectedIndex stands for which strategy text.
                    .Properties.Items.AddRange(New Object() {translate.Translate("V Water=const"), translate.Translate("Δt Water=const")})
                End If
            End With
            ' Both combos share one handler, which has to tell them apart by sender.
            AddHandler cmbCoolHeat(i).SelectedIndexChanged, AddressOf cmbCoolHeat_SelectedIndexChanged
        Next

        ' Six aerodynamic input fields, indices 0 to 5.
        ReDim txtInputField(5)

        For i As Integer = 0 To txtInputField.GetUpperBound(0)
            Select Case i
                    ' Strategy input
                Case 0
                    ' Index 0 is a flow, index 5 a percentage limited to 0 to 90, and indices 1 to
                    ' 4 are heights.
                    txtInputField(i) = New InputField("", InputField.eInputFieldStyle.AllowDecimals, units, clsUnits.eUnit.Flow, InputField.eLabelDimensions.Horizontal, InputField.eLabelRange.Full, 60, 45, 65, 100)
                Case 5
                    txtInputField(i) = New InputField("", InputField.eInputFieldStyle.Percentage, units, clsUnits.eUnit.Percentage, InputField.eLabelDimensions.Horizontal, InputField.eLabelRange.Full, 60, 45, 65, 100)
                    txtInputField(i).NewRange(New Object() {"0", "90"})
                Case Else
                    txtInputField(i) = New InputField("", InputField.eInputFieldStyle.AllowDecimals, units, clsUnits.eUnit.Height, InputField.eLabelDimensions.Horizontal, InputField.eLabelRange.Full, 60, 45, 65, 100)
            End Select

            With txtInputField(i)
                .Dock = DockStyle.Top
                .BringToFront()
                .Padding = New Padding(3, 1, 1, 1)
                .TabIndex = i
                ' The discharge field (5) has no Validating handler; it commits on selection
                ' change and on Validated, while the others are checked in Validating before
                ' Validated writes the value.
                If i = 5 Then
                    AddHandler txtInputField(i).SelectIndexChanged, AddressOf txtInputField_Validated
                    AddHandler txtInputField(i).Validated, AddressOf txtInputField_Validated
                Else
                    AddHandler txtInputField(i).Validating, New CancelEventHandler(AddressOf txtInputField_Validating)
                    AddHandler txtInputField(i).Validated, AddressOf txtInputField_Validated
                End If
            End With
        Next

        ' local input for aerodynamic data
        txtInputField(0).Titel = "V\Pr\"
        txtInputField(1).Titel = "A"
        txtInputField(2).Titel = "H\1\"
        txtInputField(3).Titel = "L"
        txtInputField(4).Titel = "X"
        ' Row order matters: txtInputField_Validated maps index 0 to air flow, 1 to A, 2 to H1
        ' (room height for IDH), 3 to L (discharge for IDH), 4 to X and 5 to discharge.
        txtInputField(5).Titel = "Discharge"

        ' local result fields for aerodynamic data
        rlAerodynamicsResults = New ResultFields(System.Enum.GetNames(GetType(eRAero)).Length, txtInputField(0).Height)

        ' One result row per eRAero name, with the row height matching the input fields; the title
        ' and unit indexers are addressed by eRAero values.
        With rlAerodynamicsResults
            .Parent = grbResults(0)
            .Padding = New Padding(2, 1, 1, 1)
            .Title(eRAero.VH1) = "v\H1\"
            .Title(eRAero.DTH1) = "Δt\H1\"
            .Title(eRAero.VL) = "v\L\"
            .Title(eRAero.DTL) = "Δt\L\"
            .Title(eRAero.PenetrationDepth) = translate.Translate("Penetration depth")
            ' Set units
            .Unit(eRAero.VH1) = clsUnits.eUnit.Velocity
            .Unit(eRAero.DTH1) = clsUnits.eUnit.K
            .Unit(eRAero.VL) = clsUnits.eUnit.Velocity
            .Unit(eRAero.DTL) = clsUnits.eUnit.K
            .Unit(eRAero.PenetrationDepth) = clsUnits.eUnit.Height
        End With

        ' Both tab pages take the form's background colour so the panels blend in.
        tabCooling = New DevExpress.XtraTab.XtraTabPage
        With tabCooling
            .Dock = DockStyle.Fill
            .BringToFront()
            .Text = translate.Translate("Cooling")
            .BackColor = Me.BackColor
        End With

        tabHeating = New DevExpress.XtraTab.XtraTabPage
        With tabHeating
            .Dock = DockStyle.Fill
            .BringToFront()
            .Text = translate.Translate("Heating")
            .BackColor = Me.BackColor
        End With


        ' Two power panels: index 0 for cooling on tabCooling and index 1 for heating on
        ' tabHeating; elsewhere they are also addressed with eCoolHeat values.
        ReDim pnlPowerdata(1)
        For cPage As Integer = 0 To 1
            ' The caption argument chooses the cooling or heating text; row height again matches
            ' the input fields.
            pnlPowerdata(cPage) = New PowerdataPanel(If(cPage = 0, translate.Translate("Cooling"), translate.Translate("Heating")).ToString(), units, txtInputField(0).Height)

            With pnlPowerdata(cPage)
                If cPage = 0 Then
                    .Parent = tabCooling
                End If
                If cPage = 1 Then
                    .Parent = tabHeating
                End If
                .Dock = DockStyle.Fill
                .BringToFront()

                ' Iterates over as many slots as eIPower has values; slots the panel leaves
                ' Nothing are skipped, and the others reach txtInputField_Validated through the
                ' index -1 identity checks.
                For i As Integer = 0 To System.Enum.GetValues(GetType(eIPower)).GetUpperBound(0)
                    If Not .PowerInputValue(i) Is Nothing Then
                        AddHandler .PowerInputValue(i).Validating, AddressOf txtInputField_Validating
                        AddHandler .PowerInputValue(i).Validated, AddressOf txtInputField_Validated
                    End If
                Next
            End With
        Next

    End Sub

    ''' <summary>
    ''' Prepares the form for the order code's product type and records that product type as
    ''' DiffuserType.
    ''' </summary>
    Public Overrides Sub Init(ByVal parent As Control)
        InitForm(ProductDataObject.AirWaterSystemsOrderCode.ProductType)
        Me.Name = "AirWaterSystems"
        DiffuserType = ProductDataObject.OrderCode.ProductType
    End Sub

    ''' <summary>
    ''' Handles a click on an order-code button: it puts back the order code kept in
    ''' pnlOrdercode.Tag, saves its state, and snapshots the options page and RAL parts. The RAL
    ''' part goes to the colour picker; any other part opens the part dialog. On OK the new code is
    ''' applied and the side effects for the edited part follow; on Cancel the saved state is
    ''' restored. Finally, if the series or operation changed, the product data is reloaded and the
    ''' bindings are refreshed.
    ''' </summary>
    Private Overloads Sub OrderCodeButtonClick(sender As Object, e As Forms.OrderCodeBar.ButtonDescriptions.ButtonEventArgs) Handles ocButtons.ButtonClick
        Dim bCancel As Boolean = False
        ' Requires the order code to be a Tools.OrderCode.Ordercode; TryCast otherwise gives
        ' Nothing and PartFromIndex would throw.
        Dim newPartIdent = TryCast(ProductDataObject.OrderCode, Tools.OrderCode.Ordercode).PartFromIndex(e.Button.Index)
        Dim sRAL, sPage As String
        ' Keeps the order code object held before the Tag object is put back; it is sent with the
        ' change message and compared as text at the end.
        Dim cOrderCode = ProductDataObject.OrderCode
        ProductDataObject.OrderCode = CType(pnlOrdercode.Tag, Tools.OrderCode.Ordercode)
        ' Saved before any edit so that Cancel can restore it with RestoreState.
        CType(ProductDataObject.OrderCode, Tools.OrderCode.Ordercode).SaveState()

        Dim ordercode = ProductDataObject.AirWaterSystemsOrderCode
        With ProductDataObject.AirWaterSystemsOrderCode
            ' Page and RAL snapshots used to detect a change and to undo it when the RAL picker is
            ' cancelled.
            sPage = .Part(eOrderCodePart.Optionspage)
            sRAL = .Part(eOrderCodePart.RAL)
        End With

        Select Case newPartIdent
            Case eOrderCodePart.RAL
                ' The picker sets bCancel on Cancel, which suppresses the update block after the
                ' Select.
                SelectRalColor(bCancel)
            Case Else
                Dim dlgNeuerCode As New frmAWSOrderCode(newPartIdent)
                Dim pService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim project = pService.GetItemById(ProductDataObject.Id)
                ' Wizard mode is assumed only when the project lookup finds an item and that item
                ' reports wizard mode.
                Dim isWizardItem As Boolean = project IsNot Nothing AndAlso project.IsWizardMode
                ' Lets the dialog ask, through this class, whether wizard data should be deleted.
                dlgNeuerCode.DeleteWizardData = AddressOf Ask_DeleteWizardData
                dlgNeuerCode.Ordercode = ProductDataObject.OrderCode
                dlgNeuerCode.IsWizardItem = isWizardItem

                ' The selectable options are limited to the current series and the clicked part.
                dlgNeuerCode.dtOptions = Tools.Zalnero.GetOrdercodeOptions(ProductDataObject.OrderCode.Serie, newPartIdent).ToArray

                dlgNeuerCode.StartPosition = FormStartPosition.CenterParent

                Select Case dlgNeuerCode.ShowDialog()
                    Case DialogResult.OK
                        ProductDataObject.OrderCode = dlgNeuerCode.Ordercode
                        ' update buttons
                        RefreshOrderCodeButtonsText()
                        ' see if we need a new photo
                        SetPhoto()

                        ' Follow-up depends on which part was edited: series and operation adjust
                        ' the operation combo, the options page adjusts the RAL part.
                        Select Case newPartIdent
                            Case eOrderCodePart.Serie
                                Select Case ProductDataObject.AirWaterSystemsOrderCode.Serie
                                    ' PKV allows cooling only, so the operation combo is locked to
                                    ' the Cool index.
                                    Case "PKV"
                                        cmbCoolHeat(0).Enabled = False
                                        cmbCoolHeat(0).SelectedIndex = eCoolHeat.Cool
                                    Case "DID604"
                                        ' not 4-pipe
                                        If ProductDataObject.OrderCode.Query("2", eOrderCodePart.Serie) = True Then
                                            cmbCoolHeat(0).Enabled = False
                                            cmbCoolHeat(0).SelectedIndex = eCoolHeat.Cool
                                        Else
                                            cmbCoolHeat(0).Enabled = True
                                        End If
                                    ' DID-R leaves the combo's enabled state unchanged.
                                    Case "DID-R"
                                    Case Else
                                        cmbCoolHeat(0).Enabled = True
                                End Select
                            Case eOrderCodePart.Operation
                                Select Case ProductDataObject.AirWaterSystemsOrderCode.Serie
                                    ' After an operation change, DID604 and DID-R keep their
                                    ' current combo state; the others are enabled.
                                    Case "DID604", "DID-R"
                                    Case Else
                                        cmbCoolHeat(0).Enabled = True
                                End Select
                            ' Options-page changes act only when the page or RAL differ from the
                            ' snapshot. Page "0" gives IDH/BID the "Galvanised" finish; page "P1"
                            ' gives BID/IDH "RAL 9005", while other series open the picker and
                            ' revert page, RAL and button texts when it is cancelled.
                            Case eOrderCodePart.Optionspage
                                With ProductDataObject.AirWaterSystemsOrderCode
                                    Select Case .Serie
                                        Case "QLI"
                                            ' no changes for QL
                                        Case Else
                                            ' Page changed ?
                                            If sPage <> .Part(eOrderCodePart.Optionspage) OrElse sRAL <> .Part(eOrderCodePart.RAL) Then
                                                ' je nach page noch RAL abfragen
                                                If .Part(eOrderCodePart.Optionspage) = "0" Then       ' weiss
                                                    Select Case .Serie
                                                        Case "IDH", "BID"
                                                            .Part(eOrderCodePart.RAL) = "Galvanised"
                                                    End Select
                                                    Dim translate As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                                                    ocButtons(.IndexFromPart(eOrderCodePart.RAL)).Text = translate.Translate(.Part(eOrderCodePart.RAL))

                                                ElseIf .Part(eOrderCodePart.Optionspage) = "P1" Then ' powdercoated
                                                    ' Case-insensitive comparison, so "bid" or "Idh"
                                                    ' also match.
                                                    If String.Compare(.Serie, "BID", True) = 0 OrElse String.Compare(.Serie, "IDH", True) = 0 Then
                                                        .Part(eOrderCodePart.RAL) = "RAL 9005"
                                                        ocButtons(.IndexFromPart(eOrderCodePart.RAL)).Text = .Part(eOrderCodePart.RAL)
                                                    Else
                                                        SelectRalColor(bCancel)
                                                        If bCancel = True Then                            ' restore values
                                                            .Part(eOrderCodePart.Optionspage) = sPage
                                                            .Part(eOrderCodePart.RAL) = sRAL
                                                            ocButtons(.IndexFromPart(eOrderCodePart.Optionspage)).Text = .Part(eOrderCodePart.Optionspage)
                                                            ocButtons(.IndexFromPart(eOrderCodePart.RAL)).Text = .Part(eOrderCodePart.RAL)
                                                            ' The RAL button is enabled only when the restored
                                                            ' RAL text begins with "RAL", e.g. "RAL 9010" but
                                                            ' not "Galvanised".
                                                            ocButtons(.IndexFromPart(eOrderCodePart.RAL)).Enabled = .Part(eOrderCodePart.RAL).StartsWith("RAL")
                                                        End If
                                                    End If
                                                End If


                                            End If
                                    End Select
                                End With

                        End Select

                        ' The order matters: the dirty flag and order-code message come first,
                        ' then UpdateControls recomputes results, so the data-changed event
                        ' carries the new values.
                        SetDirtyFlag()
                        SendOrderCodeChangedEvent(cOrderCode, ProductDataObject.OrderCode)
                        UpdateControls()
                        SendProductDataChangedEvent(ProductDataObject)


                    Case DialogResult.Cancel
                        ' Reverts to the state saved before the dialog and sets bCancel so the
                        ' update block below is skipped.
                        CType(ProductDataObject.OrderCode, Tools.OrderCode.Ordercode).RestoreState()
                        bCancel = True
                End Select

                dlgNeuerCode.Dispose()

        End Select
        ' The Tag always receives the current order code, so the next click starts from it.
        pnlOrdercode.Tag = ProductDataObject.OrderCode
        With ProductDataObject.AirWaterSystemsOrderCode
            ' Runs only when neither the part dialog nor the RAL picker was cancelled.
            If Not bCancel And Not ProductDataObject Is Nothing Then
                ' A change of series or operation relative to the saved state requires reloading
                ' the dependent product data; the bindings are reset with layout suspended to
                ' avoid repeated relayouts.
                If .StateChanged(eOrderCodePart.Serie, eOrderCodePart.Operation) Then
                    ProductDataObject.UpdateData()
                    Me.SuspendLayout()
                    ComfortDiffuser_Binding.ResetBindings(False)
                    Me.ResumeLayout(True)
                End If


                ' Runs on every non-cancelled click, whether or not the series or operation
                ' changed.
                SetDataDiffusers()

                SendProductDataChangedEvent(ProductDataObject)
            End If
            If cOrderCode.ToString <> ProductDataObject.OrderCode.ToString Then
                Dim d As New Dictionary(Of String, Object)
                d.Add("eventType", "EventStatus.valueChanged")
                d.Add("value", "Value changed")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Base data first, then the photo for the series; WizardDataObject returns Nothing in this
    ''' class, so the input controls end up enabled.
    ''' </summary>
    Public Overrides Sub SetData()
        MyBase.SetData()
        SetPhoto()
        EnableInputControls(WizardDataObject Is Nothing)
        SendProductDataChangedEvent(ProductDataObject)
    End Sub

    ''' <summary>
    ''' Publishes only the new order code, wrapped for the notification service; the old code
    ''' parameter is not part of the message.
    ''' </summary>
    Private Sub SendOrderCodeChangedEvent(oldOrderCode As Tools.Interchange.OrderCode.IOrdercodeBase, ordercodeBase As Tools.Interchange.OrderCode.IOrdercodeBase)
        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New OrderCodeChangedMessage(New Core.ProductData.OrderCodeWrapper(ordercodeBase)))
    End Sub

    ''' <summary>
    ''' set source (dataobject) for every input field (databinding)
    ''' </summary>
    Protected Overrides Sub SetDataSource()


        ' The binding source is created only once; on that first call all existing DataBindings of
        ' the inputs, result labels and power panel values are cleared.
        If ComfortDiffuser_Binding Is Nothing Then
            ComfortDiffuser_Binding = New BindingSource

            'clear all DataBindings
            For Each cntrl As InputField In txtInputField
                If Not cntrl Is Nothing Then cntrl.DataBindings.Clear()
            Next
            ' The loop stops at RowCount - 2, e.g. rows 0 to 3 when RowCount is 5.
            For i As Integer = 0 To rlAerodynamicsResults.RowCount - 2
                rlAerodynamicsResults.ValueLabel(i).DataBindings.Clear()
            Next

            For i As Integer = 0 To System.Enum.GetValues(GetType(eIPower)).GetUpperBound(0)
                ' Input slots can be Nothing and are checked; result and acoustic slots are
                ' cleared without a check.
                If pnlPowerdata(0).PowerInputValue(i) IsNot Nothing Then pnlPowerdata(0).PowerInputValue(i).DataBindings.Clear()
                If pnlPowerdata(1).PowerInputValue(i) IsNot Nothing Then pnlPowerdata(1).PowerInputValue(i).DataBindings.Clear()
            Next
            For i As Integer = 0 To System.Enum.GetValues(GetType(eRPower)).GetUpperBound(0)
                pnlPowerdata(0).PowerResultValue(i).DataBindings.Clear()
                pnlPowerdata(1).PowerResultValue(i).DataBindings.Clear()
            Next
            For i As Integer = 0 To System.Enum.GetValues(GetType(eRAcoustic)).GetUpperBound(0)
                pnlPowerdata(0).AcousticResultValue(i).DataBindings.Clear()
                pnlPowerdata(1).AcousticResultValue(i).DataBindings.Clear()
            Next
        End If

        ' Repointed on every call so the bindings follow the current ProductDataObject.
        ComfortDiffuser_Binding.DataSource = ProductDataObject
    End Sub

    ''' <summary>
    ''' Loads the media for the current series, marks each item valid or invalid for the current
    ''' order code, and hands the collection and the series name to the viewer.
    ''' </summary>
    Protected Sub SetPhoto(Optional parentControl As Control = Nothing)

        Dim mediaService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.IMediumRepository)()

        ' Add extra photo/videos/links
        wsMedia = Model.Media.MediaCollection.Parse(mediaService.GetBySeries(ProductDataObject.OrderCode.Serie))

        ' Validity is set before the collection reaches the viewer, so the viewer receives the
        ' filtered flags.
        For Each itm In wsMedia
            EnableDisableMedium(itm)
        Next

        MediaViewer1.Text = ProductDataObject.OrderCode.Serie
        MediaViewer1.Media = wsMedia
    End Sub

    ''' <summary>
    ''' Decides per series which photo, CAD or video items fit the current order code, only ever
    ''' clearing IsValid. Every branch ends by forcing IsValid to True for an item whose PhotoKey
    ''' equals PhotoKey2, so that rule overrides the earlier ones.
    ''' </summary>
    Private Sub EnableDisableMedium(itm As Model.Media.MediaItem)
        ' standard photo and scema for orientation
        Select Case ProductDataObject.OrderCode.Serie
            ' Select Case True takes the first matching case: an "S-D" item is judged only by the
            ' "F" query and never reaches the PhotoKey comparison. E.g. key "S-D" with Query("F")
            ' true becomes invalid, and a key "X" differing from PhotoKey becomes invalid.
            Case "AKV"
                Select Case True
                    Case itm.PhotoKey = "S-D", itm.PhotoKey = "F-D"
                        If ProductDataObject.AirWaterSystemsOrderCode.Query("F", eOrderCodePart.Serie) Then
                            itm.IsValid = False
                        End If
                    Case itm.PhotoKey = "S-F", itm.PhotoKey = "F-F"
                        If ProductDataObject.AirWaterSystemsOrderCode.Query("D", eOrderCodePart.Serie) Then
                            itm.IsValid = False
                        End If
                    Case itm.PhotoKey <> ProductDataObject.AirWaterSystemsOrderCode.PhotoKey
                        itm.IsValid = False
                End Select
                If ProductDataObject.AirWaterSystemsOrderCode.PhotoKey2 = itm.PhotoKey Then
                    itm.IsValid = True
                End If
            ' Same scheme for IDH: "S-1" is dropped when the series part matches "2", "S-2" when
            ' it matches "1", and other keys must equal PhotoKey.
            Case "IDH"
                Select Case True
                    Case itm.PhotoKey = "S-1"
                        If ProductDataObject.AirWaterSystemsOrderCode.Query("2", eOrderCodePart.Serie) Then
                            itm.IsValid = False
                        End If
                    Case itm.PhotoKey = "S-2"
                        If ProductDataObject.AirWaterSystemsOrderCode.Query("1", eOrderCodePart.Serie) Then
                            itm.IsValid = False
                        End If
                    Case itm.PhotoKey <> ProductDataObject.AirWaterSystemsOrderCode.PhotoKey
                        itm.IsValid = False
                End Select
                If ProductDataObject.AirWaterSystemsOrderCode.PhotoKey2 = itm.PhotoKey Then
                    itm.IsValid = True
                End If
            ' "F" items are left untouched, "H" is dropped when the series part matches "V" and
            ' "V" when it matches "H"; other keys must equal PhotoKey.
            Case "DID300B", "DID600B-L"
                Select Case True
                    Case itm.PhotoKey = "F"
                    Case itm.PhotoKey = "H"
                        If ProductDataObject.AirWaterSystemsOrderCode.Query("V", eOrderCodePart.Serie) Then
                            itm.IsValid = False
                        End If
                    Case itm.PhotoKey = "V"
                        If ProductDataObject.AirWaterSystemsOrderCode.Query("H", eOrderCodePart.Serie) Then
                            itm.IsValid = False
                        End If
                    Case itm.PhotoKey <> ProductDataObject.AirWaterSystemsOrderCode.PhotoKey
                        itm.IsValid = False
                End Select
                If ProductDataObject.AirWaterSystemsOrderCode.PhotoKey2 = itm.PhotoKey Then
                    itm.IsValid = True
                End If
            ' Filtering is by media type: photos must match PhotoKey; CAD items with keys GL, GQ,
            ' LQ or LR need the series part to contain "DE-" plus that key; videos and other CAD
            ' keys are left untouched.
            Case "DID312", "DID632", "DID604"
                Select Case itm.Type
                    Case Core.Model.Media.MediaType.Photo
                        If itm.PhotoKey <> ProductDataObject.AirWaterSystemsOrderCode.PhotoKey Then
                            itm.IsValid = False
                        End If
                    Case Core.Model.Media.MediaType.CAD
                        Select Case True
                            Case itm.PhotoKey = "GL" AndAlso Not ProductDataObject.AirWaterSystemsOrderCode.Part(eOrderCodePart.Serie).Contains("DE-GL")
                                itm.IsValid = False
                            Case itm.PhotoKey = "GQ" AndAlso Not ProductDataObject.AirWaterSystemsOrderCode.Part(eOrderCodePart.Serie).Contains("DE-GQ")
                                itm.IsValid = False
                            Case itm.PhotoKey = "LQ" AndAlso Not ProductDataObject.AirWaterSystemsOrderCode.Part(eOrderCodePart.Serie).Contains("DE-LQ")
                                itm.IsValid = False
                            Case itm.PhotoKey = "LR" AndAlso Not ProductDataObject.AirWaterSystemsOrderCode.Part(eOrderCodePart.Serie).Contains("DE-LR")
                                itm.IsValid = False
                        End Select
                    Case Core.Model.Media.MediaType.Video
                End Select

                If ProductDataObject.AirWaterSystemsOrderCode.PhotoKey2 = itm.PhotoKey Then
                    itm.IsValid = True
                End If
            ' Items keyed "S" or "F" are left untouched; all other keys must equal PhotoKey.
            Case "PKV", "DID-R", "QLI", "DID-E", "TDE", "DID612", "BID"
                Select Case True
                    Case itm.PhotoKey = "S", itm.PhotoKey = "F"
                    Case itm.PhotoKey <> ProductDataObject.AirWaterSystemsOrderCode.PhotoKey
                        itm.IsValid = False
                End Select
                If ProductDataObject.AirWaterSystemsOrderCode.PhotoKey2 = itm.PhotoKey Then
                    itm.IsValid = True
                End If
            ' Any other series keeps only items whose key equals PhotoKey (plus the PhotoKey2
            ' override below).
            Case Else
                If itm.PhotoKey <> ProductDataObject.AirWaterSystemsOrderCode.PhotoKey Then
                    itm.IsValid = False
                End If
                If ProductDataObject.AirWaterSystemsOrderCode.PhotoKey2 = itm.PhotoKey Then
                    itm.IsValid = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Opens the RAL picker preselected with the current RAL part. On OK it stores the chosen RAL
    ''' and derives the options page from it. On Cancel it sets the ByRef bCancel, which callers use
    ''' to undo related changes.
    ''' </summary>
    Protected Overrides Sub SelectRalColor(ByRef bCancel As Boolean)
        Dim dlgRal As New Forms.RalPicker(Tools.Zalnero.GetLegacy_RAL.ToArray, Tools.Zalnero.GetLegacy_RALName.ToArray, ProductDataObject.OrderCode.Serie)
        Dim cOrderCode = ProductDataObject.OrderCode

        dlgRal.RALNumber = ProductDataObject.OrderCode.Part(eOrderCodePart.RAL)
        dlgRal.StartPosition = FormStartPosition.CenterParent

        With ProductDataObject.AirWaterSystemsOrderCode
            ' at BID is only weiss 9005
            If .Serie = "BID" Then
                ' For BID the picker is opened with ShowOnly set.
                dlgRal.ShowOnly = True
            End If
            Select Case dlgRal.ShowDialog()
                Case DialogResult.OK
                    .Part(eOrderCodePart.RAL) = dlgRal.RALNumber
                    ' The options page follows the colour: RAL 9010 gives "P0" for IDH, "P1" for
                    ' PKV when Query("!R") holds, and "0" otherwise; RAL 9005 gives "0" for PKV
                    ' with Query("!R") and "P1" otherwise; any other colour gives "P1". E.g. IDH
                    ' with RAL 9005 ends on "P1".
                    Select Case dlgRal.RALNumber
                        Case "RAL 9010"
                            If .Serie = "IDH" Then
                                ' Spezialfall IDH
                                .Part(eOrderCodePart.Optionspage) = "P0"
                            Else
                                If .Serie = "PKV" AndAlso .Query("!R", eOrderCodePart.Serie) Then
                                    .Part(eOrderCodePart.Optionspage) = "P1"
                                Else
                                    .Part(eOrderCodePart.Optionspage) = "0"
                                End If
                            End If
                        Case "RAL 9005"
                            If .Serie = "PKV" AndAlso .Query("!R", eOrderCodePart.Serie) Then
                                .Part(eOrderCodePart.Optionspage) = "0"
                            Else
                                .Part(eOrderCodePart.Optionspage) = "P1"
                            End If
                        Case Else
                            .Part(eOrderCodePart.Optionspage) = "P1"
                    End Select

                    ' Button positions come from IndexFromPart, so the texts stay correct whatever
                    ' part order the series uses.
                    ocButtons(.IndexFromPart(eOrderCodePart.Optionspage)).Text = .Part(eOrderCodePart.Optionspage)
                    ocButtons(.IndexFromPart(eOrderCodePart.RAL)).Text = .Part(eOrderCodePart.RAL)
                    SetDirtyFlag()
                    ' Bei bCancel wurde evtl. andere page gewählt !!!!
                    SendProductDataChangedEvent(ProductDataObject)


                    ' Sent after the data-changed event, with the order code taken before the
                    ' dialog.
                    SendOrderCodeChangedEvent(cOrderCode, ProductDataObject.OrderCode)
                Case DialogResult.Cancel
                    bCancel = True
            End Select
            ' Disposed in both outcomes, since it sits after the Select.
            dlgRal.Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Rebinds the power values for whichever tab became visible, then refreshes the bindings
    ''' unless an input is in the cancelled state or the binding source does not exist yet.
    ''' </summary>
    Private Sub tbcCoolHeatContainer_SelectedPageChanged(sender As Object, e As EventArgs)
        If tbcCoolHeatContainer.SelectedTabPage Is tabCooling Then
            Init_PowerBindings(eOperation.Cooling)
        ElseIf tbcCoolHeatContainer.SelectedTabPage Is tabHeating Then
            Init_PowerBindings(eOperation.Heating)
        End If
        If Not ProductDataObject.Cancel And Not ComfortDiffuser_Binding Is Nothing Then
            Me.SuspendLayout()
            ComfortDiffuser_Binding.ResetBindings(False)
            Me.ResumeLayout(True)
        End If

    End Sub

    ''' <summary>
    ''' Shared Validated handler: it finds which product value the sender edits, either by its
    ''' position in txtInputField or, for power panel inputs, by reference identity, and writes the
    ''' field value there only if it differs. A change triggers a full recalculation, the
    ''' data-changed event and the dirty flag. A sender matching no case leaves fValue as the fresh
    ''' instance created at the start.
    ''' </summary>
    Protected Overrides Sub txtInputField_Validated(ByVal Sender As Object, ByVal e As EventArgs)
        Dim fValue As MinMaxValue = New MinMaxValue
        Dim txtInput As Forms.Controls.InputField = CType(Sender, Forms.Controls.InputField)

        ' Array.IndexOf gives -1 for any sender outside txtInputField, which sends power panel
        ' inputs into the identity checks under Case -1.
        Dim cInputRow As Integer = System.Array.IndexOf(txtInputField, txtInput)

        With ProductDataObject
            Select Case cInputRow
                Case 0
                    fValue = .AirVolumeFlow
                Case 1
                    fValue = .DistanceA
                Case 2
                    ' For IDH, rows 2 and 3 edit room height and discharge instead of H1 and L.
                    Select Case .OrderCode.Serie
                        Case "IDH"
                            fValue = .RoomHeight
                        Case Else
                            fValue = .DistanceH1
                    End Select
                Case 3
                    Select Case .OrderCode.Serie
                        Case "IDH"
                            fValue = .DisCharge
                        Case Else
                            fValue = .DistanceL
                    End Select
                Case 4
                    fValue = .DistanceX
                Case 5
                    fValue = .DisCharge
                Case -1
                    Select Case True
                        ' Slot 0 (DistanceZ) and slot 6 (humidity) are read only from the cooling
                        ' panel; the heating panel has mappings for slots 1 to 5 only.
                        Case txtInput Is pnlPowerdata(0).PowerInputValue(0)
                            fValue = .DistanceZ
                        Case txtInput Is pnlPowerdata(0).PowerInputValue(1)
                            fValue = .AirTemperaturePrim_Cool
                        Case txtInput Is pnlPowerdata(0).PowerInputValue(2)
                            fValue = .WaterTemperaturePrim_Cool
                        Case txtInput Is pnlPowerdata(0).PowerInputValue(3)
                            ' Slot 3 is strategy-dependent: under DT_Water_Constant it edits the
                            ' volume flow, which CalcPowerData then treats as input; otherwise it
                            ' edits the water temperature difference.
                            If .StrategyID = eStrategy.DT_Water_Constant Then
                                fValue = .WaterVolumeFlow_Cool
                            Else
                                fValue = .WaterTemperatureDiff_Cool
                            End If
                        Case txtInput Is pnlPowerdata(0).PowerInputValue(4)
                            fValue = .AirTemperatureRoom_Cool
                        Case txtInput Is pnlPowerdata(0).PowerInputValue(5)
                            fValue = .AnsaugtempdiffCool
                        Case txtInput Is pnlPowerdata(1).PowerInputValue(5)
                            fValue = .AnsaugtempdiffHeat
                        Case txtInput Is pnlPowerdata(0).PowerInputValue(6)
                            fValue = .Humidity

                            ' heating
                        Case txtInput Is pnlPowerdata(1).PowerInputValue(1)
                            fValue = .AirTemperaturePrim_Heat
                        Case txtInput Is pnlPowerdata(1).PowerInputValue(2)
                            fValue = .WaterTemperaturePrim_Heat
                        Case txtInput Is pnlPowerdata(1).PowerInputValue(3)
                            If .StrategyID = eStrategy.DT_Water_Constant Then
                                fValue = .WaterVolumeFlow_Heat
                            Else
                                fValue = .WaterTemperatureDiff_Heat
                            End If
                        Case txtInput Is pnlPowerdata(1).PowerInputValue(4)
                            fValue = .AirTemperatureRoom_Heat

                    End Select

            End Select
        End With

        ' Wert übernehmen
        If fValue.Value <> txtInput.Value Then
            fValue.Value = txtInput.Value
            ' Ergebnisse updaten
            UpdateControls()
            SendProductDataChangedEvent(ProductDataObject)
            SetDirtyFlag()
        End If

    End Sub

    ''' <summary>
    ''' Checks the cooling side for Cooling or CoolingHeating and the heating side for Heating or
    ''' CoolingHeating, so the combined operation runs both checks, cooling first.
    ''' </summary>
    Private Sub CheckResults(ByVal cOptions As OrderCodeOptions)
        With ProductDataObject
            Select Case .OperationID
                Case eOperation.Cooling, eOperation.CoolingHeating
                    CheckResults(eCoolHeat.Cool, .StrategyID, cOptions, .AirVolumeFlow.Value, .AirTemperatureRoom_Cool.Value, .WaterTemperaturePrim_Cool.Value, .WaterVolumeFlow_Cool, .Humidity.Value)
            End Select
            Select Case .OperationID
                Case eOperation.Heating, eOperation.CoolingHeating
                    CheckResults(eCoolHeat.Heat, .StrategyID, cOptions, .AirVolumeFlow.Value, .AirTemperatureRoom_Heat.Value, .WaterTemperaturePrim_Heat.Value, .WaterVolumeFlow_Heat, .Humidity.Value)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Lets CheckWarnings decide whether the solver result for one mode is usable, shows or hides
    ''' that mode's power results, and reports the same flag to the product data.
    ''' </summary>
    Private Sub CheckResults(ByVal nCoolHeat As eCoolHeat, ByVal nStrategy As eStrategy, ByVal cOptions As OrderCodeOptions, ByVal dVAir As Double, ByVal dTAirRoom As Double, _
                             ByVal dTWater As Double, ByVal dVWater As MinMaxValue, dHumidity As Double)
        Dim bShow As Boolean = True

        bShow = CheckWarnings(nCoolHeat, ProductDataObject.StrategyID, cOptions, dVAir, dTAirRoom, dTWater, dVWater, dHumidity)

        ' Show only warnings when Solver went ok
        pnlPowerdata(nCoolHeat).ShowResults = bShow
        ' Each call assigns a new dictionary, so under CoolingHeating the heating call runs last
        ' and its flag is the one left in ReportDataControl.
        Dim dict = New Dictionary(Of String, Object)
        dict.Add("showAirWaterSystemsPowerResults", bShow)
        ProductDataObject.ReportDataControl = dict
    End Sub

    ''' <summary>
    ''' Update Comfortdata, Results, Error- and Warningprovider
    ''' </summary>

    Public Overrides Sub UpdateControls()
        'Initialize TabControls
        ' this workaround is necessary because the controls shifted in the tab control, when
        ' changes were made in the other tab
        pnlPowerdata(eCoolHeat.Cool).SetSerie = ProductDataObject.OrderCode.Serie
        ' Both panels receive the series on every update, whichever tab is visible.
        pnlPowerdata(eCoolHeat.Heat).SetSerie = ProductDataObject.OrderCode.Serie

        ' Cancel is cleared and then set again if any enabled, visible input still holds a
        ' cancelled (invalid) entry; a hidden or disabled invalid field does not block the
        ' results.
        ProductDataObject.Cancel = False

        For Each InputLine As InputField In txtInputField
            If Not InputLine Is Nothing Then
                If (InputLine.Cancel AndAlso InputLine.Enabled AndAlso InputLine.Visible) Then
                    ProductDataObject.Cancel = True
                End If
            End If
        Next
        With pnlPowerdata(0)
            ' Cooling panel slots 1 to 6 and heating slots 1 to 5 are checked; slot 0 is not
            ' included in either loop.
            For i As Integer = 1 To 6
                If Not .PowerInputValue(i) Is Nothing Then                                'StartIndex
                    If (.PowerInputValue(i).Cancel AndAlso .PowerInputValue(i).Enabled AndAlso .PowerInputValue(i).Visible) Then
                        ProductDataObject.Cancel = True
                    End If
                End If
            Next
        End With

        With pnlPowerdata(eCoolHeat.Heat)
            For i As Integer = 1 To 5
                If Not .PowerInputValue(i) Is Nothing Then                                'StartIndex
                    If (.PowerInputValue(i).Cancel AndAlso .PowerInputValue(i).Enabled AndAlso .PowerInputValue(i).Visible) Then
                        ProductDataObject.Cancel = True
                    End If
                End If
            Next
        End With
        ' Power data is computed even when Cancel is set, and before the comfort data, because
        ' CalcComfortData reads capacities and temperature differences produced here; PKV has no
        ' comfort calculation.
        CalcPowerData()

        Select Case ProductDataObject.OrderCode.Serie
            Case "PKV"
            Case Else
                CalcComfortData()
        End Select

        ' With valid inputs the bindings are reset so the labels show the new values; otherwise
        ' the result labels are blanked so that stale numbers do not remain.
        If Not ProductDataObject.Cancel Then

            If Not ComfortDiffuser_Binding Is Nothing Then

                Me.SuspendLayout()
                Select Case ProductDataObject.OrderCode.Serie
                    Case "DID-E"
                    Case Else
                End Select
                ComfortDiffuser_Binding.ResetBindings(False)
                Me.ResumeLayout(True)
            End If
        Else
            ' Blanks aerodynamic rows 0 to 3, cooling results 0 to 4 and heating results 0 to 3.
            For i As Integer = 0 To 3
                rlAerodynamicsResults.ValueLabel(i).Text = ""
            Next
            With pnlPowerdata(eCoolHeat.Cool)
                For i As Integer = 0 To 4
                    .PowerResultValue(i).Text = ""
                Next
            End With
            With pnlPowerdata(eCoolHeat.Heat)
                For i As Integer = 0 To 3
                    .PowerResultValue(i).Text = ""
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Set Databinding Dependences
    ''' </summary>
    Protected Overrides Sub UpdateDataDependences()
        ' Repoints the existing binding source to the current product data and refreshes it in one
        ' suspended layout pass; it does nothing before SetDataSource has created the source.
        If Not ComfortDiffuser_Binding Is Nothing Then
            ComfortDiffuser_Binding.DataSource = ProductDataObject

            Me.SuspendLayout()
            ComfortDiffuser_Binding.ResetBindings(False)
            Me.ResumeLayout(True)

        End If
    End Sub

    ''' <summary>
    ''' Clears and also disposes the control, so the control must not be used after this call.
    ''' </summary>
    Private Sub ClearBindings(ByVal ctl As Control)
        If Not ctl Is Nothing Then
            ctl.DataBindings.Clear()
            ctl.Dispose()
        End If
    End Sub

#Region "  Wizard "

    ''' <summary>
    ''' Nothing to remove, since this class keeps no wizard data.
    ''' </summary>
    Public Overrides Sub RemoveWizardData()
        ' Do nothing
    End Sub

    ''' <summary>
    ''' Returns Nothing in this class, so the wizard drawing below is skipped and SetData enables
    ''' the inputs.
    ''' </summary>
    Private ReadOnly Property WizardDataObject As Wizards.Data.AirWaterSystemsRoomWizardData
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Draws the diffuser arrangement sized to the picture box, but only when wizard data exists.
    ''' </summary>
    Private Sub picCeiling_Paint(ByVal Sender As Object, ByVal e As PaintEventArgs)
        If WizardDataObject IsNot Nothing Then
            Dim cImage = CType(Sender, PictureBox)
            With WizardDataObject
                e.Graphics.DrawImage(DrawingTools.GetDiffusersArrangementPicture(.ArrangementData, cImage.Width, cImage.Height, Font, False, False, False), 0, 0)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Attached to the tab pages only while inputs are disabled; a release over an input control
    ''' asks whether the wizard data should be deleted so that editing becomes possible.
    ''' </summary>
    Protected Sub Controls_MouseUp(Sender As Object, e As MouseEventArgs)
        If IsInputControlAtLocation(CType(Sender, Control), e.Location) Then
            Ask_DeleteWizardData(CType(Sender, Control))
        End If
    End Sub

    ''' <summary>
    ''' Descends through the child control at the given point until it finds an input control (True)
    ''' or runs out of children (False); the same location value is passed down unchanged at each
    ''' level.
    ''' </summary>
    Private Function IsInputControlAtLocation(ByVal anyControl As Control, ByVal location As Point) As Boolean
        ' Return True only if the location is on an InputControl 
        ' or on a non-InputControl that has no children
        IsInputControlAtLocation = False
        Select Case True
            Case IsInputControl(anyControl)
                Return True
            Case Else
                Dim childControl As Control = anyControl.GetChildAtPoint(location)
                Select Case True
                    Case childControl Is Nothing 'e.g. no child control on background
                        Return False
                    Case Else
                        Return IsInputControlAtLocation(childControl, location) 'No InputControl and (recursively) has children
                End Select
        End Select

    End Function


    ''' <summary>
    ''' Input controls are input fields, check boxes, radio buttons and both plain and DevExpress
    ''' combo boxes.
    ''' </summary>
    Private Function IsInputControl(ByVal anyControl As Control) As Boolean
        IsInputControl = False
        Select Case True
            Case TypeOf anyControl Is Forms.Controls.InputField
                Return True
            Case TypeOf anyControl Is CheckBox
                Return True
            Case TypeOf anyControl Is ComboBoxEdit
                Return True
            Case TypeOf anyControl Is ComboBox
                Return True
            Case TypeOf anyControl Is RadioButton
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Enables or disables the first three input groups and both power panels together. While
    ''' disabled, mouse-up handlers on the tab pages offer wizard-data deletion; RemoveHandler for a
    ''' handler that is not attached does nothing.
    ''' </summary>
    Protected Overrides Sub EnableInputControls(ByVal enable As Boolean)
        If enable Then
            grbInput(0).Enabled = True
            grbInput(1).Enabled = True
            ' it's not possible to change Einbauart(1) after wizard usage because arrangement is missing
            grbInput(2).Enabled = True
            pnlPowerdata(0).Enabled = True
            pnlPowerdata(1).Enabled = True
            RemoveHandler tabCooling.MouseUp, AddressOf Controls_MouseUp
            RemoveHandler tabHeating.MouseUp, AddressOf Controls_MouseUp

        Else
            grbInput(0).Enabled = False
            grbInput(1).Enabled = False
            ' it's not possible to change Einbauart(1) after wizard usage because arrangement is missing
            grbInput(2).Enabled = False
            pnlPowerdata(0).Enabled = False
            pnlPowerdata(1).Enabled = False
            AddHandler tabCooling.MouseUp, AddressOf Controls_MouseUp
            AddHandler tabHeating.MouseUp, AddressOf Controls_MouseUp
        End If
    End Sub
#End Region

    Private Sub SetDirtyFlag()
        ' Marks the product data as changed.
        ProductDataObject.IsDirty = True
    End Sub

    ''' <summary>
    ''' Remembers the focused button, disables the button parent while the texts are rebuilt, and in
    ''' Finally re-enables it and restores focus, so an exception during refresh still leaves the
    ''' bar usable.
    ''' </summary>
    Public Overrides Sub RefreshOrderCodeButtonsText()

        Dim cIndex As Integer = -1
        Try
            cIndex = ocButtons.GetIndexOfFocusedButton
            ocButtons.SetParentEnabledDisabled(False)
            MyBase.RefreshOrderCodeButtonsText()
            EnableDisableRALButton()
        Finally
            ocButtons.SetParentEnabledDisabled(True)
            ocButtons.SetFocusOnButton(cIndex)
        End Try
    End Sub
    ''' <summary>
    ''' Button 5 is enabled whenever it exists; the RAL button is enabled only when the RAL part
    ''' begins with "RAL" and the series is not IDH, e.g. "RAL 9010" on BID enabled, "Galvanised"
    ''' disabled. An index of -1 skips the RAL button.
    ''' </summary>
    Private Sub EnableDisableRALButton()
        With ProductDataObject.AirWaterSystemsOrderCode
            If ocButtons.Count >= .IndexFromPart(eOrderCodePart.RAL) Then
                If ocButtons.Count > 5 Then
                    ocButtons.Item(5).Enabled = True
                End If

                If .IndexFromPart(eOrderCodePart.RAL) > -1 Then
                    ocButtons.Item(.IndexFromPart(eOrderCodePart.RAL)).Enabled = .Part(eOrderCodePart.RAL).StartsWith("RAL") And .Serie <> "IDH"
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' True only for a DID-E whose series part matches "2" in the order-code query.
    ''' </summary>
    Private Function IsTwoPipeDIDE() As Boolean
        IsTwoPipeDIDE = False
        If ProductDataObject.AirWaterSystemsOrderCode.Serie = "DID-E" AndAlso ProductDataObject.OrderCode.Query("2", eOrderCodePart.Serie) = True Then
            IsTwoPipeDIDE = True
        End If
    End Function

    ''' <summary>
    ''' Searches the water volume flow that meets the requested water temperature difference by
    ''' stepping upward in 0.05 increments from MinValue. After each step it compares return minus
    ''' supply temperature with the target and stops once that difference crosses the target or the
    ''' flow exceeds MaxValue. It also installs an information validator on the slot-3 power input,
    ''' and returns the found flow clamped to MaxValue.
    ''' </summary>
    Private Function evaluateWaterVolumeFlowDTWaterConst(ByVal cOptions As OrderCodeOptions, CoolHeat As eCoolHeat) As Double

        Const cTolerance_dTWaterDiff As Double = 0.1
        Const cStepVolumeFlowWater As Double = 0.05
        Dim dTWater, dTAirPrim, dTAirRoom, dTWaterPrim, dTWaterDiffOriginal, dVWaterMax As Double
        Dim dTWaterDiff As Double
        Dim translate As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        With ProductDataObject
            Dim dTotalVolumeFlow As Double
            Dim b4dt As Boolean
            dTWaterDiff = .WaterTemperatureDiff_Cool.Value
            ' Cooling start value; the heating case replaces it with the heating MinValue.
            ' Starting one step below makes the first tested flow equal to MinValue.
            dTotalVolumeFlow = .WaterVolumeFlow_Cool.MinValue - 0.05
            b4dt = False
            Select Case CoolHeat
                Case eCoolHeat.Cool
                    dTAirPrim = .AirTemperaturePrim_Cool.Value
                    dTAirRoom = .AirTemperatureRoom_Cool.Value
                    dTWaterPrim = .WaterTemperaturePrim_Cool.Value
                    dTWaterDiffOriginal = .WaterTemperatureDiff_Cool.Value
                    dVWaterMax = .WaterVolumeFlow_Cool.MaxValue
                    dTWaterDiff = .WaterTemperatureDiff_Cool.Value
                Case eCoolHeat.Heat
                    dTAirPrim = .AirTemperaturePrim_Heat.Value
                    dTAirRoom = .AirTemperatureRoom_Heat.Value
                    dTWaterPrim = .WaterTemperaturePrim_Heat.Value
                    dTWaterDiffOriginal = .WaterTemperatureDiff_Heat.Value
                    dVWaterMax = .WaterVolumeFlow_Heat.MaxValue
                    dTotalVolumeFlow = .WaterVolumeFlow_Heat.MinValue - 0.05
                    dTWaterDiff = .WaterTemperatureDiff_Heat.Value
            End Select


            ' Cooling continues while the computed difference still exceeds the target, heating
            ' while it is still below it. If the target has the wrong sign from the start, e.g. 0
            ' for cooling, the loop never runs and MinValue - 0.05 is returned.
            Do While If(CoolHeat = eCoolHeat.Cool, dTWaterDiff > 0, dTWaterDiff < 0) AndAlso dTotalVolumeFlow <= dVWaterMax

                dTotalVolumeFlow += cStepVolumeFlowWater

                ' Worked example (cooling, target 3): flows 0.10, 0.15 and 0.20 might give 4.0,
                ' 3.3 and 2.9 K, i.e. differences 1.0, 0.3 and -0.1, so the search stops at 0.20.
                dTWater = TWaterReturn(cOptions, CoolHeat, .DistanceZ.Value, .AirVolumeFlow.Value, dTAirPrim, dTAirRoom, dTWaterPrim, dTotalVolumeFlow) - dTWaterPrim
                dTWaterDiff = dTWater - dTWaterDiffOriginal
            Loop
            ' The flag is set when the rounded result misses the target by more than 0.1 K; in the
            ' example above, |3 - 2.9| = 0.1 does not set it.
            If Math.Abs(dTWaterDiffOriginal - Math.Round(dTWater, 1)) > cTolerance_dTWaterDiff Then b4dt = True

            Select Case CoolHeat
                Case eCoolHeat.Cool
                    ' The lambda captures the final flow and flag of this call; the message is
                    ' shown only when the flow ended above MaxValue or at or below MinValue and
                    ' the target was missed.
                    pnlPowerdata(eCoolHeat.Cool).PowerInputValue(3).ErrorValidator = New Core.Forms.Controls.CustomErrorValidator(Function(ByRef message As String, ByRef type As DevExpress.XtraEditors.DXErrorProvider.ErrorType) As Boolean
                                                                                                                                       message = String.Format("{0}" & vbCrLf & "{1}",
                                                                                                                                            translate.Translate("The selection can not be reached with the given parameter."),
                                                                                                                                            translate.Translate("Input value was propably adapted."))
                                                                                                                                       type = DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information
                                                                                                                                       Return (dTotalVolumeFlow > ProductDataObject.WaterVolumeFlow_Cool.MaxValue Or dTotalVolumeFlow <= ProductDataObject.WaterVolumeFlow_Cool.MinValue) And b4dt
                                                                                                                                   End Function)
                Case eCoolHeat.Heat
                    pnlPowerdata(eCoolHeat.Heat).PowerInputValue(3).ErrorValidator = New Core.Forms.Controls.CustomErrorValidator(Function(ByRef message As String, ByRef type As DevExpress.XtraEditors.DXErrorProvider.ErrorType) As Boolean
                                                                                                                                       message = String.Format("{0}" & vbCrLf & "{1}",
                                                                                                                                            translate.Translate("The selection can not be reached with the given parameter."),
                                                                                                                                            translate.Translate("Input value was propably adapted."))
                                                                                                                                       type = DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information
                                                                                                                                       Return (dTotalVolumeFlow > ProductDataObject.WaterVolumeFlow_Heat.MaxValue Or dTotalVolumeFlow <= ProductDataObject.WaterVolumeFlow_Heat.MinValue) And b4dt
                                                                                                                                   End Function)
            End Select

            ' The result never exceeds the MaxValue of the selected mode, even after the loop has
            ' stepped past it.
            If dTotalVolumeFlow > dVWaterMax Then
                Return dVWaterMax
            Else
                Return dTotalVolumeFlow
            End If
        End With

    End Function

End Class
