' Binds a SettingsUnitsData object to a DevExpress settings panel in both directions. The
' constructor fills the look-up editors with their choice lists. The Data setter then pushes the
' data's values into the controls, and from then on each control's change handler writes the
' edited value straight back into that same object. Translate relabels the captions and rewrites
' only the display text of look-up entries, so each entry's Value, which is what gets stored,
' stays the untranslated string. The sync step and every handler do nothing while no data object
' is assigned.
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports CYSADEX.Core.Settings.Data

Public Class SettingsUnitsUI
    Implements ISettingsUI(Of SettingsUnitsData)

    ''' <summary>
    ''' Stays Nothing until Data is set; every change handler checks it before writing.
    ''' </summary>
    Private _Data As SettingsUnitsData
    Public Property Data As SettingsUnitsData Implements ISettingsUI(Of SettingsUnitsData).Data
        Set(value As SettingsUnitsData)
            ' Assigned before syncing, so any change handlers raised while the controls are filled
            ' already write back into the new object.
            _Data = value
            SynchronizeControlData()
        End Set
        Get
            Return _Data
        End Get
    End Property


#Region "Constructor"

    Public Sub New()
        InitializeComponent()
        ' Choice lists are built once here, before any Data arrives, so a later EditValue can
        ' match an existing entry.
        InitializeControlValues()
    End Sub

#End Region

#Region "Initialize"

    Private Sub InitializeControlValues()
        InitializeLookUpEditWithValues(lueUnits, SettingsUnitsValues.SystemsOfUnits)
        ' The market area list depends on the current user's internal rights, read through the
        ' service locator, so the locator must be configured before this control is constructed.
        Dim hasUserInternalRights As Boolean = ServiceLocator.Current.GetInstance(Of IEnvironmentService)().HasUserInternalRights
        InitializeLookUpEditWithValues(lueMarketarea, SettingsUnitsValues.GetSupportedCountries(hasUserInternalRights).ToArray)
        InitializeLookUpEditWithValues(lueLanguage, SettingsUnitsValues.Languages)
        'We cannot use InitializeLookUpEditWithValues because the list of separators is a list of strings
        lueSeparator.Properties.DataSource = SettingsUnitsValues.Separators
        lueSeparator.Properties.DropDownRows = SettingsUnitsValues.Separators.Count
    End Sub

    ''' <summary>
    ''' Each entry gets a Value used for EditValue and a Text shown in one column; the drop-down is
    ''' sized to the entry count, e.g. 3 values give 3 rows, so all show without scrolling.
    ''' </summary>
    Private Sub InitializeLookUpEditWithValues(lue As LookUpEdit, data As Object())
        lue.Properties.DataSource = CreateLookupEditValues(data)
        lue.Properties.DropDownRows = data.Count
        lue.Properties.Columns.Add(New LookUpColumnInfo("Text"))
        lue.Properties.ValueMember = "Value"
        lue.Properties.DisplayMember = "Text"
    End Sub

#End Region

    ''' <summary>
    ''' Copies every stored setting into its control; returns at once when no data is assigned.
    ''' </summary>
    Private Sub SynchronizeControlData()
        If _Data Is Nothing Then
            Return
        End If

        lueUnits.EditValue = _Data.SystemOfUnits
        lueMarketarea.EditValue = _Data.Country
        lueLanguage.EditValue = _Data.Language
        lueSeparator.EditValue = _Data.Separator
        txeStartValue.EditValue = _Data.StartValue
        txeIncrement.EditValue = _Data.Increment
        speDigits.EditValue = _Data.Digits
        ceDeleteConfimationIngnore.Checked = _Data.DeleteConfirmationIgnore
        ceHorizontalLayout.Checked = _Data.HorizontalLayout
        ceLimitProjectPositions.Checked = _Data.LimitProjectPositions
        ceOrdercodeChangeConfirmationIgnore.Checked = _Data.OrdercodeChangeConfirmationIgnore
    End Sub

#Region "Translate"

    Public Sub Translate(service As ITranslatingService) Implements ISettingsUI(Of SettingsUnitsData).Translate
        grpUnits.Text = service.Translate("Units")
        grpMarketarea.Text = service.Translate("Location of project")
        grpLanguage.Text = service.Translate("Language")
        grpLvPosition.Text = service.Translate("LV Position number")
        lblStartValue.Text = service.Translate("Prefix (max. 10 characters)")
        lblSeparator.Text = service.Translate("Separator")
        lblIncrement.Text = service.Translate("Increment (1..99)")
        lblDigits.Text = service.Translate("Number of digits with leading zeros")
        ceDeleteConfimationIngnore.Text = service.Translate("Do not ask user confirmation on deletion")
        ceHorizontalLayout.Text = service.Translate("Horizontal layout for single selection")
        ' Translation happens before formatting, so the translated text must keep the {0}
        ' placeholder that receives the default maximum.
        ceLimitProjectPositions.Text = String.Format(service.Translate("Limit number of positions to {0} (otherwise performance issues could appear)"),
                                                     SettingsUnitsValues.DefaultMaxProjectPositions)
        ceOrdercodeChangeConfirmationIgnore.Text = service.Translate("Do not ask user approval for Ordercode change")

        TranslateLookupEditValues(service, lueUnits)
        ' Only the market area list is reordered by its translated names; the other lists keep
        ' their initial order.
        TranslateLookupEditValues(service, lueMarketarea, True)
        TranslateLookupEditValues(service, lueLanguage)
    End Sub

    Private Function CreateLookupEditValues(data As Object()) As SettingsLookUpEditValue()
        ' VB array bounds are inclusive, so Count - 1 as the upper bound gives exactly Count
        ' slots, e.g. 3 values give indices 0 to 2; an empty input gives an empty array.
        Dim result = New SettingsLookUpEditValue(data.Count - 1) {}
        For i = 0 To data.Count - 1
            result(i) = New SettingsLookUpEditValue() With {
                .Value = data(i).ToString(),
                .Text = data(i).ToString()
            }
        Next
        Return result
    End Function

    ''' <summary>
    ''' The DataSource must be the SettingsLookUpEditValue array built by CreateLookupEditValues, or
    ''' the cast fails. Text is always rebuilt from the untranslated Value, so calling Translate
    ''' again with another service replaces the earlier texts.
    ''' </summary>
    Private Sub TranslateLookupEditValues(service As ITranslatingService, lookUpEdit As LookUpEdit, Optional sortByTranslation As Boolean = False)
        If lookUpEdit.Properties.DataSource Is Nothing Then
            Return
        End If

        Dim values As SettingsLookUpEditValue() = DirectCast(lookUpEdit.Properties.DataSource, SettingsLookUpEditValue())
        For Each value As SettingsLookUpEditValue In values
            value.Text = service.Translate(value.Value)
        Next
        If sortByTranslation Then
            ' Sorts the bound array in place, changing the order of the editor's own DataSource;
            ' the Refresh below redraws it.
            Array.Sort(DirectCast(lookUpEdit.Properties.DataSource, SettingsLookUpEditValue()), New SettingsLookUpEditValueTextComparer())
        End If
        lookUpEdit.Refresh()
    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Every handler below follows the same pattern: skip when no data is assigned, else convert
    ''' the editor value and store it on the shared object.
    ''' </summary>
    Private Sub txeStartValue_EditValueChanged(sender As Object, e As EventArgs) Handles txeStartValue.EditValueChanged
        If _Data Is Nothing Then
            Return
        End If

        _Data.StartValue = CStr(txeStartValue.EditValue)
    End Sub

    Private Sub lueSeparator_EditValueChanged(sender As Object, e As EventArgs) Handles lueSeparator.EditValueChanged
        If _Data Is Nothing Then
            Return
        End If

        _Data.Separator = CStr(lueSeparator.EditValue)
    End Sub

    Private Sub txeIncrement_EditValueChanged(sender As Object, e As EventArgs) Handles txeIncrement.EditValueChanged
        If _Data Is Nothing Then
            Return
        End If

        ' CInt converts the editor's raw value, so text that cannot be read as a number raises an
        ' exception here.
        _Data.Increment = CInt(txeIncrement.EditValue)
    End Sub

    Private Sub speDigits_EditValueChanged(sender As Object, e As EventArgs) Handles speDigits.EditValueChanged
        If _Data Is Nothing Then
            Return
        End If

        _Data.Digits = CInt(speDigits.EditValue)
    End Sub

    Private Sub lueUnits_EditValueChanged(sender As Object, e As EventArgs) Handles lueUnits.EditValueChanged
        If _Data Is Nothing Then
            Return
        End If

        _Data.SystemOfUnits = CStr(lueUnits.EditValue)
    End Sub

    Private Sub lueMarketarea_EditValueChanged(sender As Object, e As EventArgs) Handles lueMarketarea.EditValueChanged
        If _Data Is Nothing Then
            Return
        End If

        _Data.Country = CStr(lueMarketarea.EditValue)
    End Sub

    Private Sub lueLanguage_EditValueChanged(sender As Object, e As EventArgs) Handles lueLanguage.EditValueChanged
        If _Data Is Nothing Then
            Return
        End If

        _Data.Language = CStr(lueLanguage.EditValue)
    End Sub

    Private Sub ceDeleteConfimationIngnore_CheckedChanged(sender As Object, e As EventArgs) Handles ceDeleteConfimationIngnore.CheckedChanged
        If _Data Is Nothing Then
            Return
        End If

        _Data.DeleteConfirmationIgnore = ceDeleteConfimationIngnore.Checked
    End Sub

    ''' <summary>
    ''' The Handles clause ties this handler to ceHorizontalLayout, which sets HorizontalLayout,
    ''' whatever the method name says.
    ''' </summary>
    Private Sub ceTwoColumnTechnicalSet_CheckedChanged(sender As Object, e As EventArgs) Handles ceHorizontalLayout.CheckedChanged
        If _Data Is Nothing Then
            Return
        End If

        _Data.HorizontalLayout = ceHorizontalLayout.Checked
    End Sub

    Private Sub ceLimitProjectPositions_CheckedChanged(sender As Object, e As EventArgs) Handles ceLimitProjectPositions.CheckedChanged
        If _Data Is Nothing Then
            Return
        End If

        _Data.LimitProjectPositions = ceLimitProjectPositions.Checked
    End Sub

    Private Sub ceOrdercodeChangeConfirmationIgnore_CheckedChanged(sender As Object, e As EventArgs) Handles ceOrdercodeChangeConfirmationIgnore.CheckedChanged
        If _Data Is Nothing Then
            Return
        End If

        _Data.OrdercodeChangeConfirmationIgnore = ceOrdercodeChangeConfirmationIgnore.Checked
    End Sub

#End Region

End Class
