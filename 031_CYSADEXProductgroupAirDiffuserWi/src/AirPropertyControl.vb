' Lets the user pick one of three ways to give air properties (air change rate, air volume flow or
' cooling/heating load) and edit the matching value on an AirPropertyBuisness object. Assigning
' Buisness sets the check edits from its Method and then binds each input's range and value to
' that object through a fresh BindingSource. The bindings only push data into the controls. Edited
' values go back to the object in each input's Validated handler, and checking a box writes Method
' back. The setup and refresh methods return early in the development environment.
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Data
Imports Tools.Interchange
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Extensions
Imports System.Windows.Forms
Imports System.ComponentModel
Imports NLog
Imports CYSADEX.Core.Forms
Imports CommonServiceLocator

<ToolboxItem(False)>
Public Class AirPropertyControl
    Inherits XtraUserControl

    ''' <summary>
    ''' Every event handler dereferences this field, so it must be assigned before the user
    ''' interacts with the control.
    ''' </summary>
    Private _Buisness As AirPropertyBuisness

    ''' <summary>
    ''' Hidden, so the designer does not serialize the business object into generated code.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Buisness As AirPropertyBuisness
        Get
            Return _Buisness
        End Get
        Set(ByVal Value As AirPropertyBuisness)
            _Buisness = Value
            ' Controls are set from Method before bindings are built. Setting CheckState there
            ' raises the CheckStateChanged handlers, which write the same Method back and refresh
            ' the enabled states. Outside the development environment, assigning Nothing fails in
            ' InitializeControls when it reads Method.
            InitializeControls()
            InitializeDataBinding()
        End Set
    End Property

    ''' <summary>
    ''' Recreated on each Buisness assignment, so the bindings follow the current object.
    ''' </summary>
    Private _BindingSource As BindingSource

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        UpdateLanguage()
    End Sub

    ''' <summary>
    ''' Clicking a caption selects its method just as ticking its box would, and the other two
    ''' captions work the same way.
    ''' </summary>
    Private Sub airChangeRateLabel_Click(sender As Object, e As EventArgs) Handles airChangeRateLabel.Click
        airChangeRateCheckEdit.Checked = True
    End Sub

    Private Sub airChangeRateCheckEdit_CheckStateChanged(sender As Object, e As EventArgs) Handles airChangeRateCheckEdit.CheckStateChanged
        ' Only the checked transition is handled, so unchecking a box never changes Method, and
        ' Method ends up as the last box that was checked.
        If airChangeRateCheckEdit.Checked Then
            _Buisness.Method = AirPropertyData.AirPropertyMethod.AirChangeRate
            UpdateControls()
        End If
    End Sub

    ''' <summary>
    ''' The bindings use DataSourceUpdateMode.Never, so this handler is the only path from the input
    ''' back to the business object.
    ''' </summary>
    Private Sub airChangeRateInputControl_Validated(sender As Object, e As EventArgs) Handles airChangeRateInputControl.Validated
        _Buisness.AirChangeRate = airChangeRateInputControl.InternalValue
    End Sub

    Private Sub airVolumFlowLabel_Click(sender As Object, e As EventArgs) Handles airVolumFlowLabel.Click
        airVolumeFlowCheckEdit.Checked = True
    End Sub

    Private Sub airVolumeFlowCheckEdit_CheckStateChanged(sender As Object, e As EventArgs) Handles airVolumeFlowCheckEdit.CheckStateChanged
        If airVolumeFlowCheckEdit.Checked Then
            _Buisness.Method = AirPropertyData.AirPropertyMethod.AirVolume
            UpdateControls()
        End If
    End Sub

    Private Sub airVolumFlowInputControl_Validated(sender As Object, e As EventArgs) Handles airVolumFlowInputControl.Validated
        _Buisness.AirVolumeFlow = airVolumFlowInputControl.InternalValue
    End Sub

    Private Sub coolingHeatingLoadLabel_Click(sender As Object, e As EventArgs) Handles coolingHeatingLoadLabel.Click
        coolingHeatingLoadCheckEdit.Checked = True
    End Sub

    Private Sub coolingHeatingLoadCheckEdit_CheckStateChanged(sender As Object, e As EventArgs) Handles coolingHeatingLoadCheckEdit.CheckStateChanged
        If coolingHeatingLoadCheckEdit.Checked Then
            _Buisness.Method = AirPropertyData.AirPropertyMethod.AirCoolingHeatingLoad
            UpdateControls()
        End If
    End Sub

    Private Sub coolingHeatingLoadInputControl_Validated(sender As Object, e As EventArgs) Handles coolingHeatingLoadInputControl.Validated
        _Buisness.CoolingHeatingLoad = coolingHeatingLoadInputControl.InternalValue
    End Sub

    Private Sub InitializeControls()
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Exit Sub
        End If

        ' Each of the three blocks checks its box and enables its input only when Method matches.
        ' If Method is one of the three values, exactly one input ends up enabled; for any other
        ' value, all three stay disabled.
        If _Buisness.Method = AirPropertyData.AirPropertyMethod.AirChangeRate Then
            airChangeRateCheckEdit.CheckState = CheckState.Checked
            airChangeRateInputControl.Enabled = True
        Else
            airChangeRateCheckEdit.CheckState = CheckState.Unchecked
            airChangeRateInputControl.Enabled = False
        End If
        ' The range is shown whichever method is active.
        airChangeRateInputControl.RangeIsVisible = True

        If _Buisness.Method = AirPropertyData.AirPropertyMethod.AirVolume Then
            airVolumeFlowCheckEdit.CheckState = CheckState.Checked
            airVolumFlowInputControl.Enabled = True
        Else
            airVolumeFlowCheckEdit.CheckState = CheckState.Unchecked
            airVolumFlowInputControl.Enabled = False
        End If
        airVolumFlowInputControl.RangeIsVisible = True

        If _Buisness.Method = AirPropertyData.AirPropertyMethod.AirCoolingHeatingLoad Then
            coolingHeatingLoadCheckEdit.CheckState = CheckState.Checked
            coolingHeatingLoadInputControl.Enabled = True
        Else
            coolingHeatingLoadCheckEdit.CheckState = CheckState.Unchecked
            coolingHeatingLoadInputControl.Enabled = False
        End If
        coolingHeatingLoadInputControl.RangeIsVisible = True

    End Sub

    Private Sub InitializeDataBinding()
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Exit Sub
        End If

        _BindingSource = New BindingSource() With {
            .DataSource = _Buisness
        }

        With airChangeRateInputControl.DataBindings
            ' Clearing first prevents a second binding to the same property when Buisness is
            ' assigned again, which WinForms rejects with an exception.
            .Clear()
            ' Each input takes its min, max and value from object properties that share its
            ' prefix. Never keeps each binding one-way, into the control only.
            .Add("MinValue", _BindingSource, "AirChangeRateMin", False, DataSourceUpdateMode.Never)
            .Add("MaxValue", _BindingSource, "AirChangeRateMax", False, DataSourceUpdateMode.Never)
            .Add("InternalValue", _BindingSource, "AirChangeRate", False, DataSourceUpdateMode.Never)
        End With

        With airVolumFlowInputControl.DataBindings
            .Clear()
            .Add("MinValue", _BindingSource, "AirVolumeFlowMin", False, DataSourceUpdateMode.Never)
            .Add("MaxValue", _BindingSource, "AirVolumeFlowMax", False, DataSourceUpdateMode.Never)
            .Add("InternalValue", _BindingSource, "AirVolumeFlow", False, DataSourceUpdateMode.Never)
        End With

        With coolingHeatingLoadInputControl.DataBindings
            .Clear()
            .Add("MinValue", _BindingSource, "CoolingHeatingLoadMin", False, DataSourceUpdateMode.Never)
            .Add("MaxValue", _BindingSource, "CoolingHeatingLoadMax", False, DataSourceUpdateMode.Never)
            .Add("InternalValue", _BindingSource, "CoolingHeatingLoad", False, DataSourceUpdateMode.Never)
        End With

    End Sub

    Private Sub UpdateControls()
        ' The enabled state comes from the boxes, not from Method, so it matches whatever the
        ' check edits currently show.
        airChangeRateInputControl.Enabled = CBool(airChangeRateCheckEdit.CheckState = CheckState.Checked)
        airVolumFlowInputControl.Enabled = CBool(airVolumeFlowCheckEdit.CheckState = CheckState.Checked)
        coolingHeatingLoadInputControl.Enabled = CBool(coolingHeatingLoadCheckEdit.CheckState = CheckState.Checked)
    End Sub

    ''' <summary>
    ''' Called from Me_Load; being Friend, code in the same assembly can also call it to refresh the
    ''' captions.
    ''' </summary>
    Friend Sub UpdateLanguage()

        If EnvironmentHelper.InDevelopmentEnvironment Then
            Exit Sub
        End If


        ' The translator is resolved through the service locator on each call, and the English
        ' captions serve as the lookup keys.
        With ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            groupControl.Text = .Translate("Air change rate, Air volume, Cooling/Heating load")
            airChangeRateLabel.Text = .Translate("Air change rate")
            airVolumFlowLabel.Text = .Translate("Air volume flow")
            coolingHeatingLoadLabel.Text = .Translate("Cooling/Heating load")


        End With
    End Sub

    ''' <summary>
    ''' Each input converts its own display through ConvertToUIMetric.
    ''' </summary>
    Friend Sub UpdateSystemOfUnits(systemOfUnits As CYSADEX.Core.CYSADEXGlobalization.SystemOfUnits)

        If EnvironmentHelper.InDevelopmentEnvironment Then
            Exit Sub
        End If

        airChangeRateInputControl.ConvertToUIMetric()
        airVolumFlowInputControl.ConvertToUIMetric()
        coolingHeatingLoadInputControl.ConvertToUIMetric()
    End Sub
End Class
