' Edits threshold values for each series chosen in the cboSerie combo box. Assigning Data copies
' the selected series' set into the input controls. Changing the series reads the newly selected
' set, and each input's Validated handler writes its value back into that set. The combo is filled
' in the constructor and again in Translate, so a series is selected before ActiveSet is read.
Imports CYSADEX.Productgroup.Jalousie.Data

Public Class SettingsUI : Implements Core.Settings.ISettingsUI(Of SettingsData)

#Region "Members"

  ''' <summary>
  ''' Holds Nothing until the host assigns Data; every sync and write-back handler exits early while
  ''' it is Nothing.
  ''' </summary>
  Private _Data As SettingsData

#End Region 'Members 

#Region "Interface"
  Public Property Data() As SettingsData Implements Core.Settings.ISettingsUI(Of SettingsData).Data
    Get
      Return Me._Data
    End Get
    Set(ByVal value As SettingsData)
      Me._Data = value
      ' Refreshes the inputs at once so they show the newly assigned object, not the previous one.
      Me.SynchronizeControlData()
    End Set
  End Property

#End Region 'Interface

  ''' <summary>
  ''' Finds the set by the enum Value of the selected combo item, so it depends on LoadCombo having
  ''' selected an item.
  ''' </summary>
  Private ReadOnly Property ActiveSet() As SettingsDataSet
    Get
      Return Me.Data.SettingsSets(DirectCast(Me.cboSerie.SelectedItem, FormattedEnumValue(Of eJalousieSeries)).Value)
    End Get
  End Property
  Public Sub New()

    ' This call is required by the Windows Form Designer.
    Me.InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Me.InitializeControlValues()
  End Sub

#Region "SyncData"
  Private Sub InitializeControlValues()


    ' Filling the combo here gives the control a selected series before any Data is assigned.
    Call Me.LoadCombo()

  End Sub
  Private Sub SynchronizeControlData()

    ' SelectedValueChanged can fire while LoadCombo runs in the constructor, before Data is
    ' assigned; this guard keeps ActiveSet from being read then.
    If Me._Data Is Nothing Then Exit Sub

    Me.iptPressureDropMax.InternalValue = Me.ActiveSet.PressureDropMax
    Me.iptPressureDropMin.InternalValue = Me.ActiveSet.PressureDropMin
    Me.iptSoundPowerMax.InternalValue = Me.ActiveSet.SoundPowerLevelMax
    Me.iptSoundPowerMin.InternalValue = Me.ActiveSet.SoundPowerLevelMin
    Me.iptUpstreamVelocityDef.InternalValue = Me.ActiveSet.UpstreamVelocityDef
    Me.iptUpstreamVelocityMax.InternalValue = Me.ActiveSet.UpstreamVelocityMax
    Me.iptUpstreamVelocityMin.InternalValue = Me.ActiveSet.UpstreamVelocityMin
  End Sub

  Public Sub Translate(ByVal service As Core.ITranslatingService) Implements Core.Settings.ISettingsUI(Of SettingsData).Translate
    Me.grpInput.Text = service.Translate("Product")
    Me.grpThreshold.Text = service.Translate("Threshold values")
    Me.btnReset.Text = service.Translate("Default")
    Me.lblDefault.Text = service.Translate("Default")

    ' Reloading rebuilds the items and selects index 0 again, so a translated control always shows
    ' the first series.
    Me.LoadCombo()
    Me.cboSerie.Refresh()
  End Sub

  Private Sub cboSerie_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSerie.SelectedValueChanged
    Me.SynchronizeControlData()
  End Sub
  Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
    ' Replaces the whole SettingsSets collection, which discards edits for every series, not only
    ' the one shown.
    Me.Data.SettingsSets = SettingsValues.DefaultSettingsSets
    ' The inputs still show the old numbers until they are synchronized with the default sets.
    Me.SynchronizeControlData()
  End Sub
#End Region 'SyncData 

  Private Sub iptPressureDropMax_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles iptPressureDropMax.Validated
    If Me._Data Is Nothing Then Exit Sub
    ' Runs only after the control passes validation, and stores into whichever series is selected
    ' at that moment; the other six handlers work the same way.
    Me.ActiveSet.PressureDropMax = Me.iptPressureDropMax.InternalValue
  End Sub
  Private Sub iptPressureDropMin_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles iptPressureDropMin.Validated
    If Me._Data Is Nothing Then Exit Sub
    Me.ActiveSet.PressureDropMin = Me.iptPressureDropMin.InternalValue
  End Sub
  Private Sub iptSoundPowerMax_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles iptSoundPowerMax.Validated
    If Me._Data Is Nothing Then Exit Sub
    Me.ActiveSet.SoundPowerLevelMax = Me.iptSoundPowerMax.InternalValue
  End Sub
  Private Sub iptSoundPowerMin_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles iptSoundPowerMin.Validated
    If Me._Data Is Nothing Then Exit Sub
    Me.ActiveSet.SoundPowerLevelMin = Me.iptSoundPowerMin.InternalValue
  End Sub
  Private Sub iptUpstreamVelocityDef_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles iptUpstreamVelocityDef.Validated
    If Me._Data Is Nothing Then Exit Sub
    Me.ActiveSet.UpstreamVelocityDef = Me.iptUpstreamVelocityDef.InternalValue
  End Sub
  Private Sub iptUpstreamVelocityMax_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles iptUpstreamVelocityMax.Validated
    If Me._Data Is Nothing Then Exit Sub
    Me.ActiveSet.UpstreamVelocityMax = Me.iptUpstreamVelocityMax.InternalValue
  End Sub
  Private Sub iptUpstreamVelocityMin_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles iptUpstreamVelocityMin.Validated
    If Me._Data Is Nothing Then Exit Sub
    Me.ActiveSet.UpstreamVelocityMin = Me.iptUpstreamVelocityMin.InternalValue
  End Sub

  Private Sub LoadCombo()
    ' Clearing first keeps repeated calls, such as those from Translate, from adding duplicate
    ' entries.
    Me.cboSerie.Properties.Items.Clear()

    Dim allItems() As FormattedEnumValue(Of eJalousieSeries) = FormattedEnumValue(Of eJalousieSeries).GetFormattedEnumValues(AddressOf FormatSerie)
    ' Keeps only members whose enum value is at least WG, so any member with a lower value never
    ' appears in the combo even though FormatSerie handles it.
    Dim items() As FormattedEnumValue(Of eJalousieSeries) = Array.FindAll(allItems, Function(ByVal i As FormattedEnumValue(Of eJalousieSeries)) i.Value >= eJalousieSeries.WG)

    Me.cboSerie.Properties.Items.AddRange(items)
    ' Selecting the first item makes sure ActiveSet has a selection to index with.
    Me.cboSerie.SelectedIndex = 0
  End Sub
  ''' <summary>
  ''' Builds the display text for each series; a member without its own case falls back to its enum
  ''' name.
  ''' </summary>
  Private Function FormatSerie(ByVal serie As eJalousieSeries) As String
    Select Case serie
      Case eJalousieSeries.JZ_ST
        Return "JZ ST"
      Case eJalousieSeries.JZ_AL
        Return "JZ AL"
      Case eJalousieSeries.JZ_LUFTDICHT
        Return "JZ L ST"
      Case eJalousieSeries.JZ_LUFTDICHT_ALU
        Return "JZ L Alu"
      Case eJalousieSeries.WG
        Return "WG"
      Case eJalousieSeries.WGK
        Return "WGK"
      Case eJalousieSeries.JZ_2014
        Return "JZ"
      Case eJalousieSeries.JZ_AL_2014
        Return "JZ-AL"
      Case eJalousieSeries.JZ_LL_2014
        Return "JJ-LL"
      Case eJalousieSeries.JZ_HL_2014
        Return "JZ-HL"
      Case eJalousieSeries.JZ_LL_AL_2014
        Return "JJ-LL-AL"
      Case eJalousieSeries.JZ_HL_AL_2014
        Return "JZ-HL-AL"

      Case Else
        Return serie.ToString

    End Select
  End Function

End Class
