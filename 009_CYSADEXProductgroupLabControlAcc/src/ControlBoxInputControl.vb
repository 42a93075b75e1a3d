' Lets the user choose a control box's type, power and relay option from three lookup combos and
' keeps that choice in step with ControlBoxData's order code. Initialize binds the option lists,
' copies the current order code into the combos, and only then hooks the change handlers. Each
' later combo change writes one combined key back into the order code and raises
' ControlBoxInputDataChanged.
Imports System.Collections.Generic
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.JalleDor.Common
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors

Public Class ControlBoxInputControl
    Public ControlBoxData As LabControlAccessoriesData
    Private NoEvents As Boolean = False
    Public Event ControlBoxInputDataChanged As EventHandler

    Public Sub Initialize(listTypes As IList(Of PanelOptionItem), listPower As IList(Of PanelOptionItem), listRelay As IList(Of PanelOptionItem))
        InitializeControls(listTypes, listPower, listRelay)
        ' Filling the combos before AddEventHandler keeps this first load from writing back to the
        ' data or raising the changed event.
        UpdateData(True)
        AddEventHandler()
    End Sub

    Private Sub InitializeControls(listTypes As IList(Of PanelOptionItem), listPower As IList(Of PanelOptionItem), listRelay As IList(Of PanelOptionItem))
        ' Without data the whole control is disabled and the combos stay unbound; UpdateData also
        ' returns early in this case.
        If ControlBoxData Is Nothing Then
            Enabled = False
            Return
        End If

        SetBinding(comboType, listTypes)
        SetBinding(comboPower, listPower)
        SetBinding(comboRelay, listRelay)
        ' The relay combo is enabled or disabled by data binding to CanHaveRelay on the data
        ' object.
        comboRelay.DataBindings.Add("Enabled", ControlBoxData, "CanHaveRelay")
    End Sub

    Private Sub SetBinding(control As LookUpEdit, list As IList(Of PanelOptionItem))
        control.Properties.DataSource = list
        control.Properties.DisplayMember = "DisplayValue"
        control.Properties.Columns.Clear()
        control.Properties.Columns.Add(New LookUpColumnInfo("DisplayValue"))
    End Sub
    Private Sub AddEventHandler()
        AddHandler comboType.EditValueChanged, AddressOf OnComboChanged
        AddHandler comboPower.EditValueChanged, AddressOf OnComboChanged
        AddHandler comboRelay.EditValueChanged, AddressOf OnComboChanged
    End Sub
    Private Sub RemoveEventHandler()
        RemoveHandler comboType.EditValueChanged, AddressOf OnComboChanged
        RemoveHandler comboPower.EditValueChanged, AddressOf OnComboChanged
        RemoveHandler comboRelay.EditValueChanged, AddressOf OnComboChanged
    End Sub

    Public Sub UpdateData(writeToControl As Boolean)
        If NoEvents OrElse ControlBoxData Is Nothing Then Return
        Dim mapper As New ControlBoxMapper()
        If writeToControl Then
            ' Setting EditValue fires OnComboChanged, and NoEvents makes its UpdateData(False)
            ' call return without writing back.
            NoEvents = True
            comboType.EditValue = mapper.GetTypeOption(ControlBoxData.NewOrdercode)
            comboPower.EditValue = mapper.GetPowerOption(ControlBoxData.NewOrdercode)
            comboRelay.EditValue = mapper.GetRelayOption(ControlBoxData.NewOrdercode)
            NoEvents = False
        Else
            ' Each combo needs a selected row, or the InternalValue access fails. The mapper
            ' combines the three internal values into one key.
            Dim selectedKey As String = mapper.GetSignatureKeyBy(DirectCast(comboType.GetSelectedDataRow(), PanelOptionItem).InternalValue, DirectCast(comboPower.GetSelectedDataRow(), PanelOptionItem).InternalValue,
                                                DirectCast(comboRelay.GetSelectedDataRow(), PanelOptionItem).InternalValue)
            ' The key becomes the current choice of option 01 in part 01 of the order code.
            ControlBoxData.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(selectedKey)
        End If
    End Sub

    Private Sub OnComboChanged(sender As Object, e As EventArgs)
        UpdateData(False)
        ' This event is raised even when UpdateData returned early, such as during a programmatic
        ' fill.
        RaiseEvent ControlBoxInputDataChanged(sender, e)
    End Sub
End Class
