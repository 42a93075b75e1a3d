' Provides a settings panel that shows one SettingsData object in editor controls and writes user
' edits back into it. Assigning Data fills every control from the object. Control events then copy
' changes back into the same object: numeric inputs on Validated, check boxes and the result-count
' list on EditValueChanged. The result-count list is filled once in the constructor, and its entry
' texts are replaced when Translate runs. Every handler returns early while no Data is set.
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.Silencers.Data
Imports DevExpress.XtraEditors
Imports CommonServiceLocator

Public Class SettingsUI
    Implements ISettingsUI(Of SettingsData)

#Region "Properties"
    ''' <summary>
    ''' Backing field for Data; assigning it directly skips the control refresh done by the property
    ''' setter.
    ''' </summary>
    Private _Data As SettingsData

    ''' <summary>
    ''' Die Settings-Daten
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Data As SettingsData Implements ISettingsUI(Of SettingsData).Data
        Get
            Return _Data
        End Get
        Set(value As SettingsData)
            ' The field is set before the controls are refreshed, so change events raised during
            ' the refresh write into the new object rather than the previous one.
            _Data = value
            SynchronizeControlData()
        End Set
    End Property

#End Region

#Region "Constructors and destructors"
    Public Sub New()

        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Must follow InitializeComponent, because it configures lueAnz, which the designer code
        ' creates.
        InitializeControlValues()

    End Sub
#End Region

#Region "private methods"


    Private Sub InitializeControlValues()
        ' lueAnz is the only list set up this way; its entries come from
        ' SettingsValues.NumbersPerSeries.
        InitializeLookUpEditWithValues(lueAnz, SettingsValues.NumbersPerSeries)
    End Sub

    ''' <summary>
    ''' Initialisiert ein LookUpEdit mit Werten
    ''' </summary>
    ''' <param name="lue"></param>
    ''' <param name="data"></param>
    ''' <remarks></remarks>
    Private Sub InitializeLookUpEditWithValues(lue As LookUpEdit, data As Object())
        'Bestimmt die Elemente der Auswahlliste
        lue.Properties.DataSource = CreateLookupEditValues(data)
        'Anzahl sichtbare Zeilen der Liste
        lue.Properties.DropDownRows = data.Count()
        ' Only the Text column is displayed, while EditValue holds the matching Value string, so
        ' later code reads and writes strings.
        lue.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Text"))
        lue.Properties.ValueMember = "Value"
        lue.Properties.DisplayMember = "Text"

    End Sub

    ''' <summary>
    ''' Die UI Konstrole mit Wert aktualisieren
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SynchronizeControlData()
        ' With no Data the controls keep their current values.
        If Data IsNot Nothing Then

            AllOctaven.EditValue = Data.SplitterAllOctavos
            AllOctaven2.EditValue = Data.CircularAllOctavos
            Input250hz.InternalValue = Data.SplitterAttenuationAt250Hz
            Input250Hz2.InternalValue = Data.CircularAttenuationAt250Hz
            InputAirPressureDrop.InternalValue = Data.AirPressureDrop
            InputAirVelocity.InternalValue = Data.AirVelocity
            InputSoundPowerLevel.InternalValue = Data.SoundPowerLevel
            chkFixDiameter.EditValue = Data.FixedDiameter
            chkFixHeight.EditValue = Data.FixedHeight
            chkFixLength.EditValue = Data.FixedLength
            chkFixLength2.EditValue = Data.FixedCircularLength
            chkFixWidth.EditValue = Data.FixedWidth
            'Ergebnisanzahl
            If Data.NumberOfResults = -1 Then
                ' A stored -1 is shown as the last list entry. If that entry is not numeric, the
                ' change handler's CInt fails and stores -1 again, so the value round-trips.
                lueAnz.EditValue = SettingsValues.NumbersPerSeries.Last
            Else
                ' Converted to a string to match the string Value members, e.g. 10 becomes "10"
                ' and selects that entry.
                lueAnz.EditValue = Data.NumberOfResults.ToString
            End If
        End If
    End Sub


    ''' <summary>
    ''' Übersetzt das UI
    ''' </summary>
    ''' <param name="service">Translation service responsible for the current language</param>
    ''' <remarks></remarks>
    Public Sub Translate(service As CYSADEX.Core.ITranslatingService) Implements ISettingsUI(Of SettingsData).Translate


        grpAerodynamicData.Text = service.Translate("Aerodynamic data")
        ' These three controls receive an untranslated key in LabelID instead of translated Text.
        InputAirVelocity.LabelID = "Air velocity Max."
        InputSoundPowerLevel.LabelID = "Flow noise Max."
        InputAirPressureDrop.LabelID = "Pressure drop Max."

        grpSplitterattenuatorsSize.Text = service.Translate("Splitter attenuators: Attenuator dimensions")
        lblWidth.Text = service.Translate("Width")
        lblLength.Text = service.Translate("Length")
        lblHeight.Text = service.Translate("Height")

        grpSplitterattenuatorsDe.Text = service.Translate("Splitter attenuators Insertion loss Min. [dB]")
        AllOctaven.Text = service.Translate("All octaves")

        grpResultDisplay.Text = service.Translate("Result display")
        lblAnz.Text = service.Translate("Products displayed per Series")
        grpCircularattenuatorsSize.Text = service.Translate("Circular attenuators: Attenuator dimensions")
        lblDiameter.Text = service.Translate("Diameter")
        lblLength2.Text = service.Translate("Length")
        grpCircularattenuatorsDe.Text = service.Translate("Circular attenuators Insertion loss Min. [dB]")
        AllOctaven2.Text = service.Translate("All octaves")

        btnReset.Text = service.Translate("Default")
        chkFixDiameter.Text = service.Translate("Fix")
        chkFixHeight.Text = service.Translate("Fix")
        chkFixLength.Text = service.Translate("Fix")
        chkFixLength2.Text = service.Translate("Fix")
        chkFixWidth.Text = service.Translate("Fix")
        ' Must run after InitializeControlValues has set the DataSource, which the constructor
        ' guarantees; otherwise the list texts stay untranslated.
        TranslateLookupEditValues(service, lueAnz)

    End Sub


    ''' <summary>
    ''' Builds one entry per input item, with Value and Text both set to the item's string form;
    ''' e.g. {5, 10} gives ("5","5") and ("10","10"). Empty input gives an empty array.
    ''' </summary>
    Private Function CreateLookupEditValues(data As Object()) As SettingsLookUpEditValue()
        Dim values(data.Count - 1) As SettingsLookUpEditValue

        For i = 0 To data.Count - 1
            values(i) = New SettingsLookUpEditValue With {.Value = data(i).ToString, .Text = data(i).ToString}
        Next

        Return values
    End Function

    ''' <summary>
    ''' Übersetzt die Werte der Lookup Edits
    ''' </summary>
    ''' <param name="service"></param>
    ''' <param name="lookUpEdit"></param>
    ''' <remarks></remarks>
    Private Sub TranslateLookupEditValues(service As ITranslatingService, lookUpEdit As LookUpEdit)
        ' Skips editors that were never given a data source.
        If lookUpEdit.Properties.DataSource IsNot Nothing Then
            ' The cast assumes the data source is the array built by CreateLookupEditValues; any
            ' other source type throws here.
            For Each item In DirectCast(lookUpEdit.Properties.DataSource, SettingsLookUpEditValue())
                ' Each text is translated from the unchanged Value key, so repeated calls with
                ' another language still work, and EditValue strings stay stable.
                item.Text = service.Translate(item.Value)
            Next
            ' Redraws the editor so the new texts show without reselecting an entry.
            lookUpEdit.Refresh()
        End If
    End Sub

#End Region

#Region "EventHandler"

    ''' <summary>
    ''' Setzt die Defaultwerte bei Klick des Buttons
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnReset_Click(sender As Object, e As System.EventArgs) Handles btnReset.Click
        ' Delegates resetting to the settings service resolved through the service locator. This
        ' handler changes neither Data nor the controls itself.
        ServiceLocator.Current.GetInstance(Of ISettingsService).Reset(Of SettingsData)(Nothing)
    End Sub

    ''' <summary>
    ''' Luftgeschwindigkeit
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub InputAirVelocity_Validated(sender As Object, e As System.EventArgs) Handles InputAirVelocity.Validated
        ' The numeric inputs commit only on Validated, so a value typed but not yet validated is
        ' not in Data.
        If Data Is Nothing Then Return
        Data.AirVelocity = InputAirVelocity.InternalValue
    End Sub

    ''' <summary>
    ''' Strömungsrauschen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub InputSoundPowerLevel_Validated(sender As Object, e As System.EventArgs) Handles InputSoundPowerLevel.Validated
        ' Same pattern as the air velocity input: the value is committed after validation only.
        If Data Is Nothing Then Return
        Data.SoundPowerLevel = InputSoundPowerLevel.InternalValue
    End Sub

    ''' <summary>
    ''' Druckverlust
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub InputAirPressureDrop_Validated(sender As Object, e As System.EventArgs) Handles InputAirPressureDrop.Validated
        ' Same pattern: the value is committed after validation only.
        If Data Is Nothing Then Return
        Data.AirPressureDrop = InputAirPressureDrop.InternalValue
    End Sub

    ''' <summary>
    ''' Splitter dämpfungsmaß Ausgangswert
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Input250hz_Validated(sender As Object, e As System.EventArgs) Handles Input250hz.Validated
        ' Writes the splitter value at 250 Hz; the circular value has its own handler below.
        If Data Is Nothing Then Return
        Data.SplitterAttenuationAt250Hz = Input250hz.InternalValue
    End Sub

    ''' <summary>
    ''' Rund dämpfungsmaß Ausgangswert
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Input250Hz2_Validated(sender As Object, e As System.EventArgs) Handles Input250Hz2.Validated
        ' Writes the circular value at 250 Hz.
        If Data Is Nothing Then Return
        Data.CircularAttenuationAt250Hz = Input250Hz2.InternalValue
    End Sub

    ''' <summary>
    ''' Ergebnisanzahl
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lueAnz_EditValueChanged(sender As Object, e As System.EventArgs) Handles lueAnz.EditValueChanged
        ' Also fires while SynchronizeControlData sets the list, which then writes the same value
        ' back.
        If Data Is Nothing Then Return
        Try
            ' EditValue is a Value string such as "10"; CInt turns it into 10.
            Data.NumberOfResults = CInt(lueAnz.EditValue)
        Catch
            ' A value CInt cannot convert is stored as -1, which SynchronizeControlData maps back
            ' to the last list entry.
            Data.NumberOfResults = -1
        End Try
    End Sub

    ''' <summary>
    ''' Ändert den Wert der Settings, wenn der Wert der ChreckBox sich ändert
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkFixWidth_EditValueChanged(sender As Object, e As System.EventArgs) Handles chkFixWidth.EditValueChanged
        ' Check boxes write at once on every change, unlike the numeric inputs.
        If Data Is Nothing Then Return
        Data.FixedWidth = CBool(chkFixWidth.EditValue)
    End Sub

    ''' <summary>
    ''' Same pattern as the width check box, for height.
    ''' </summary>
    Private Sub chkFixHeight_EditValueChanged(sender As Object, e As System.EventArgs) Handles chkFixHeight.EditValueChanged
        If Data Is Nothing Then Return
        Data.FixedHeight = CBool(chkFixHeight.EditValue)
    End Sub

    ''' <summary>
    ''' chkFixLength belongs to the splitter group; the circular length uses chkFixLength2.
    ''' </summary>
    Private Sub chkFixLength_EditValueChanged(sender As Object, e As System.EventArgs) Handles chkFixLength.EditValueChanged
        If Data Is Nothing Then Return
        Data.FixedLength = CBool(chkFixLength.EditValue)
    End Sub

    ''' <summary>
    ''' Same pattern, for the circular diameter.
    ''' </summary>
    Private Sub chkFixDiameter_EditValueChanged(sender As Object, e As System.EventArgs) Handles chkFixDiameter.EditValueChanged
        If Data Is Nothing Then Return
        Data.FixedDiameter = CBool(chkFixDiameter.EditValue)
    End Sub

    ''' <summary>
    ''' Writes FixedCircularLength, not FixedLength.
    ''' </summary>
    Private Sub chkFixLength2_EditValueChanged(sender As Object, e As System.EventArgs) Handles chkFixLength2.EditValueChanged
        If Data Is Nothing Then Return
        Data.FixedCircularLength = CBool(chkFixLength2.EditValue)
    End Sub

    ''' <summary>
    ''' Alle Oktafen aktiviert
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AllOctaven_EditValueChanged(sender As Object, e As System.EventArgs) Handles AllOctaven.EditValueChanged
        ' AllOctaven drives the splitter setting.
        If Data Is Nothing Then Return
        Data.SplitterAllOctavos = CBool(AllOctaven.EditValue)
    End Sub

    ''' <summary>
    ''' Alle Oktafen aktiviert
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AllOctaven2_EditValueChanged(sender As Object, e As System.EventArgs) Handles AllOctaven2.EditValueChanged
        ' AllOctaven2 drives the circular setting.
        If Data Is Nothing Then Return
        Data.CircularAllOctavos = CBool(AllOctaven2.EditValue)
    End Sub

#End Region


End Class
