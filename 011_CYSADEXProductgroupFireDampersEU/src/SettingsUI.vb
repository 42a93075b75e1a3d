' The constructor builds a three-column table. Row 0 holds the series selector, row 1 the
' Min/Max/Default headers, rows 2 to 5 the inputs and row 6 the reset button. Each input is
' registered with a getter in _Inputs and writes back through its setter when validated. Setting
' Data or changing the series refills every input from ActiveSet through those getters.
Imports CYSADEX.Core.Forms
Imports CYSADEX.Productgroup.FireDampersEU.Data
Imports Tools.Interchange

''' <summary>
''' The settings page of the fire and smoke-extract dampers: per series the limits of the
''' upstream velocity (with its default), the pressure drop, the sound power level and the
''' volume flow. Edits go into the set of the series shown when an input is validated.
''' </summary>
Public Class SettingsUI
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements Core.Settings.ISettingsUI(Of SettingsData)

    Private _Data As SettingsData
    Private ReadOnly cboSerie As New DevExpress.XtraEditors.ComboBoxEdit With {.Width = 204}
    Private ReadOnly btnReset As New DevExpress.XtraEditors.SimpleButton With {.Text = "Default"}
    Private ReadOnly lblMin As New DevExpress.XtraEditors.LabelControl With {.Text = "Min"}
    Private ReadOnly lblMax As New DevExpress.XtraEditors.LabelControl With {.Text = "Max"}
    Private ReadOnly lblDefault As New DevExpress.XtraEditors.LabelControl With {.Text = "Default"}
    Private ReadOnly tblInputs As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 3, .AutoSize = True}

    ''' <summary>
    ''' Each input with the value of the active set that it shows.
    ''' </summary>
    Private ReadOnly _Inputs As New List(Of Tuple(Of InputControl, Func(Of SettingsDataSet, Double)))

    Public Sub New()
        ' Row 0 holds only the series combo; the headers in row 1 sit above the min, max and
        ' default columns.
        tblInputs.Controls.Add(lblMin, 0, 1)
        tblInputs.Controls.Add(lblMax, 1, 1)
        tblInputs.Controls.Add(lblDefault, 2, 1)
        tblInputs.Controls.Add(cboSerie, 0, 0)
        ' Duct air velocity is the only quantity with a default, so it gets a third input in
        ' column 2 beside its min and max.
        AddRow(2, "Duct air velocity", clsUnits.eUnit.ivelocityFireDamper, Function(s) s.UpstreamVelocityMin, Sub(s, v) s.UpstreamVelocityMin = v, Function(s) s.UpstreamVelocityMax, Sub(s, v) s.UpstreamVelocityMax = v)
        AddInput(2, 2, Nothing, clsUnits.eUnit.ivelocityFireDamper, Function(s) s.UpstreamVelocityDef, Sub(s, v) s.UpstreamVelocityDef = v)
        AddRow(3, "Pressure drop", clsUnits.eUnit.Pa, Function(s) s.PressureDropMin, Sub(s, v) s.PressureDropMin = v, Function(s) s.PressureDropMax, Sub(s, v) s.PressureDropMax = v)
        AddRow(4, "Sound power level", clsUnits.eUnit.SoundPowerLevel, Function(s) s.SoundPowerLevelMin, Sub(s, v) s.SoundPowerLevelMin = v, Function(s) s.SoundPowerLevelMax, Sub(s, v) s.SoundPowerLevelMax = v)
        AddRow(5, "Volume flow", clsUnits.eUnit.iVolumeFlow, Function(s) s.VolumeFlowMin, Sub(s, v) s.VolumeFlowMin = v, Function(s) s.VolumeFlowMax, Sub(s, v) s.VolumeFlowMax = v)
        tblInputs.Controls.Add(btnReset, 0, 6)
        Me.Controls.Add(tblInputs)
        Me.Size = New Size(616, 260)
        ' LoadCombo runs before SelectedValueChanged is hooked, so its first selection triggers no
        ' sync; the inputs are first filled when Data is set.
        LoadCombo()
        AddHandler cboSerie.SelectedValueChanged, Sub() SynchronizeControlData()
        AddHandler btnReset.Click, AddressOf btnReset_Click
    End Sub

    Public Property Data() As SettingsData Implements Core.Settings.ISettingsUI(Of SettingsData).Data
        Get
            Return _Data
        End Get
        Set(ByVal value As SettingsData)
            _Data = value
            ' Assigning Data immediately refreshes every input from the selected series' set.
            SynchronizeControlData()
        End Set
    End Property

    Private ReadOnly Property ActiveSet() As SettingsDataSet
        Get
            ' The set is looked up by the enum value of the selected combo item, so every combo
            ' item must be a FormattedEnumValue(Of eFireDampersSerie).
            Return _Data.SettingsSets(DirectCast(cboSerie.SelectedItem, FormattedEnumValue(Of eFireDampersSerie)).Value)
        End Get
    End Property

    Public Sub Translate(ByVal service As Core.ITranslatingService) Implements Core.Settings.ISettingsUI(Of SettingsData).Translate
        btnReset.Text = service.Translate("Default")
        lblDefault.Text = service.Translate("Default")
        ' Reloading the combo re-formats the series names in the new language and puts the
        ' selection back on the first series.
        LoadCombo()
    End Sub

    Private Sub AddRow(row As Integer, labelId As String, unit As clsUnits.eUnit, getMin As Func(Of SettingsDataSet, Double), setMin As Action(Of SettingsDataSet, Double), getMax As Func(Of SettingsDataSet, Double), setMax As Action(Of SettingsDataSet, Double))
        ' The minimum goes in column 0 with the row label; the maximum goes unlabelled in column
        ' 1.
        AddInput(row, 0, labelId, unit, getMin, setMin)
        AddInput(row, 1, Nothing, unit, getMax, setMax)
    End Sub

    ''' <summary>
    ''' An input without label ID shows no label.
    ''' </summary>
    Private Sub AddInput(row As Integer, column As Integer, labelId As String, unit As clsUnits.eUnit, getValue As Func(Of SettingsDataSet, Double), setValue As Action(Of SettingsDataSet, Double))
        ' A labelled input is 272 wide against 110 for an unlabelled one, and 172 of that width
        ' goes to the label.
        Dim input As New InputControl With {.Unit = unit, .RangeIsVisible = False, .InputWidth = 60, .Size = New Size(If(labelId Is Nothing, 110, 272), 23)}
        If labelId Is Nothing Then
            input.LabelIsVisible = False
            input.LabelWidth = 0
        Else
            input.LabelID = labelId
            input.LabelWidth = 172
        End If
        AddHandler input.Validated, Sub()
                                        ' Values are written on validation, not on each keystroke,
                                        ' into whichever series is selected at that moment; with
                                        ' no Data, the edit is dropped.
                                        If _Data IsNot Nothing Then setValue(ActiveSet, input.InternalValue)
                                    End Sub
        _Inputs.Add(Tuple.Create(input, getValue))
        tblInputs.Controls.Add(input, column, row)
    End Sub

    Private Sub SynchronizeControlData()
        If _Data Is Nothing OrElse cboSerie.SelectedItem Is Nothing Then Exit Sub
        For Each entry In _Inputs
            ' Each input is read through its stored getter, so adding a row needs no change here.
            entry.Item1.InternalValue = entry.Item2(ActiveSet)
        Next
    End Sub

    ''' <summary>
    ''' Replaces the sets of every series with the defaults.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The combo selection is kept, so after the swap the inputs show the defaults of the same
        ' series.
        _Data.SettingsSets = SettingsValues.DefaultSettingsSets
        SynchronizeControlData()
    End Sub

    ''' <summary>
    ''' Offers the active series; the selection goes back to the first one.
    ''' </summary>
    Private Sub LoadCombo()
        cboSerie.Properties.Items.Clear()
        ' Only series listed in SettingsDataHelper.ActiveSeries are offered, with names from
        ' FormatSerie.
        Dim items = FormattedEnumValue(Of eFireDampersSerie).GetFormattedEnumValues(AddressOf SettingsDataHelper.FormatSerie).Where(Function(i) SettingsDataHelper.ActiveSeries.Contains(i.Value)).ToArray()
        cboSerie.Properties.Items.AddRange(items)
        cboSerie.SelectedIndex = 0
    End Sub

End Class
