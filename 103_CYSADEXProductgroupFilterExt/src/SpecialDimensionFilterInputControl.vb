' Edits a special-dimension filter by mirroring a SpecialDimensionFilterData object in four
' numeric inputs (air volume flow, height, width, pleat depth) and a construction radio group.
' Initialize builds the pleat combo formatter, copies the data into the controls with
' UpdateData(True) and then wires the change handlers. Each handler writes its one changed value
' back into the data and raises specialDimFilteInputDataChanged, while UpdateData(False) copies
' every control back at once without raising it. The data must be assigned before Initialize, and
' Initialize must run before UpdateData or any handler, because those use both the data and the
' formatter.
Imports CYSADEX.Productgroup.FilterExt.Data
Imports Tools.Interchange
Imports DevExpress.XtraEditors.Controls
Imports CommonServiceLocator
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Extensions
Imports DevExpress.Utils
Imports CYSADEX.Core.Services.UI

Public Class SpecialDimensionFilterInputControl

    ''' <summary>
    ''' SpecialDimensionFilterData
    ''' </summary>
    Public Property SpecialDimensionFilterData As Data.SpecialDimensionFilterData

    ''' <summary>
    ''' Raised only after the new value has been stored in SpecialDimensionFilterData, so
    ''' subscribers read data that is already updated.
    ''' </summary>
    Public Event specialDimFilteInputDataChanged As EventHandler

    ''' <summary>
    ''' Created in InitializeControls and left Nothing when no data was assigned; UpdateData(True)
    ''' and the pleat handler depend on it.
    ''' </summary>
    Private plaitFormatter As IControlFormatter

    ''' <summary>
    ''' The formatter must exist before UpdateData(True) formats the pleat value. UpdateData already
    ''' detaches and reattaches the handlers, and the extra Remove then Add keeps one subscription
    ''' per control when Initialize runs again, because RemoveHandler on a delegate that is not
    ''' attached does nothing.
    ''' </summary>
    Public Sub Initialize()
        InitializeControls()
        If SpecialDimensionFilterData Is Nothing Then Return
        UpdateData(True)
        RemoveEventHandler()
        AddEventHandler()
    End Sub

    ''' <summary>
    ''' InitializeControls
    ''' </summary>
    Private Sub InitializeControls()

        ' With no data the whole control is disabled and no formatter is built, and Initialize
        ' then returns right after this call.
        If SpecialDimensionFilterData Is Nothing Then
            Me.Enabled = False
            Return
        End If

        ' The formatter wraps the pleat combo with a fixed unit and the current PlaitHeight and
        ' fills the combo through FormatAll.
        plaitFormatter = New FilterComboBoxFormatter(plaitheightInputControl, clsUnits.eUnit.Additive11, SpecialDimensionFilterData.PlaitHeight)
        plaitFormatter.FormatAll()

    End Sub

    Private Sub AddEventHandler()
        AddHandler airvolumeflowInputControl.Validated, AddressOf OnAirVolumeflowInputControlValidated
        AddHandler heightInputControl.Validated, AddressOf OnHeightInputControlValidated
        AddHandler widthInputControl.Validated, AddressOf OnWidthInputControlValidated
        AddHandler plaitheightInputControl.Validated, AddressOf OnPlaitHeightInputControlValidated
        AddHandler constructionRadioGroup.EditValueChanged, AddressOf OnContructionRadioGroupValidated
    End Sub

    Private Sub RemoveEventHandler()
        RemoveHandler airvolumeflowInputControl.Validated, AddressOf OnAirVolumeflowInputControlValidated
        RemoveHandler heightInputControl.Validated, AddressOf OnHeightInputControlValidated
        RemoveHandler widthInputControl.Validated, AddressOf OnWidthInputControlValidated
        RemoveHandler plaitheightInputControl.Validated, AddressOf OnPlaitHeightInputControlValidated
        RemoveHandler constructionRadioGroup.EditValueChanged, AddressOf OnContructionRadioGroupValidated
    End Sub

    ''' <summary>
    ''' UpdateRanges
    ''' </summary>
    Public Sub UpdateRanges()
        'set min and max values
        Dim _dimension = SpecialDimensionFilterData

        airvolumeflowInputControl.MinValue = _dimension.AirVolumeflow.MinValue
        airvolumeflowInputControl.MaxValue = _dimension.AirVolumeflow.MaxValue
        airvolumeflowInputControl.ComparisonPrecisionMaxValue = 0.13

        heightInputControl.MinValue = _dimension.Height.MinValue
        heightInputControl.MaxValue = _dimension.Height.MaxValue

        widthInputControl.MinValue = _dimension.Width.MinValue
        widthInputControl.MaxValue = _dimension.Width.MaxValue
        ' Only height is clamped here. Once its maximum has dropped (see the width handler), a
        ' height above the new MaxValue is pulled down to it.
        If heightInputControl.InternalValue > heightInputControl.MaxValue Then heightInputControl.InternalValue = heightInputControl.MaxValue
    End Sub

    ''' <summary>
    ''' UpdateLanguage
    ''' </summary>
    Public Sub UpdateLanguage()

        ' The group captions below reuse the translated LabelIDs, so the labels must be translated
        ' first.
        Dim _translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()

        airvolumeflowInputControl.LabelID = _translationService.Translate("Air volume flow")
        heightInputControl.LabelID = _translationService.Translate("Height")
        widthInputControl.LabelID = _translationService.Translate("Width")
        plaitheightInputControl.LabelID = _translationService.Translate("Pleat depth")

        volumeflowGroupControl.Text = airvolumeflowInputControl.LabelID
        dimensionGroupControl.Text = _translationService.Translate("Dimension")
        plaitHeightGroupControl.Text = plaitheightInputControl.LabelID
        constructionGroupControl.Text = _translationService.Translate("Construction")

        ' Items are matched by their integer Value against the Construction members; an item with
        ' any other value keeps its current description.
        For Each radioItem As RadioGroupItem In constructionRadioGroup.Properties.Items
            Select Case CInt(radioItem.Value)
                Case Data.Construction.Metal
                    radioItem.Description = _translationService.Translate("Aluminium profile")
                Case Data.Construction.Wood
                    radioItem.Description = _translationService.Translate("MDF")
            End Select
        Next

    End Sub

    ''' <summary>
    ''' UpdateSystemOfUnits
    ''' </summary>
    Public Sub UpdateSystemOfUnits()

    End Sub

    ''' <summary>
    ''' UpdatePriceSettings
    ''' </summary>
    Public Sub UpdatePriceSettings()

    End Sub

    ''' <summary>
    ''' UpdateMarketArea
    ''' </summary>
    Public Sub UpdateMarketArea()

    End Sub

    ''' <summary>
    ''' UpdateData
    ''' </summary>
    ''' <param name="writeToControl">Determines in which direction the Data is written</param>
    Public Sub UpdateData(ByVal writeToControl As Boolean)
        ' Handlers are detached while values are pushed and reattached afterwards, so none of them
        ' runs while the controls hold a mix of old and new values.
        If writeToControl Then
            RemoveEventHandler()
            airvolumeflowInputControl.InternalValue = SpecialDimensionFilterData.AirVolumeflow.Value
            heightInputControl.InternalValue = SpecialDimensionFilterData.Height.Value
            widthInputControl.InternalValue = SpecialDimensionFilterData.Width.Value
            plaitFormatter.FormatInputValues()
            constructionRadioGroup.EditValue = CInt(SpecialDimensionFilterData.Construction)
            ' Ranges come after the values so the height clamp in UpdateRanges applies to the
            ' value just written.
            UpdateRanges()
            AddEventHandler()
        Else
            ' This direction writes every control into the data without comparing or raising the
            ' change event.
            With SpecialDimensionFilterData
                .AirVolumeflow.Value = airvolumeflowInputControl.InternalValue
                .Height.Value = heightInputControl.InternalValue
                .Width.Value = widthInputControl.InternalValue
                .PlaitHeight = plaitheightInputControl.InternalValue
                .Construction = CInt(constructionRadioGroup.EditValue)
            End With
        End If
    End Sub

    Private Sub OnHeightInputControlValidated(ByVal sender As Object, ByVal e As EventArgs)
        Dim result As Double = SpecialDimensionFilterData.Height.Value
        ' The comparison uses IsEqual with precision argument 4 rather than =, and the event fires
        ' only when the values differ.
        If Not Me.heightInputControl.InternalValue.IsEqual(result, 4) Then
            SpecialDimensionFilterData.Height.Value = heightInputControl.InternalValue
            RaiseEvent specialDimFilteInputDataChanged(Me, e)
        End If
    End Sub

    Private Sub OnWidthInputControlValidated(ByVal sender As Object, ByVal e As EventArgs)
        Dim result As Double = SpecialDimensionFilterData.Width.Value
        If Not Me.widthInputControl.InternalValue.IsEqual(result, 4) Then
            SpecialDimensionFilterData.Width.Value = widthInputControl.InternalValue
            ' Example: width 1.221 sets the height maximum to 1.22, and width 1.3 sets it to
            ' 0.915. Only the data changes here; the height control gets the new limit and clamp
            ' the next time UpdateRanges runs, for instance through UpdateData(True).
            If SpecialDimensionFilterData.Width.Value <= 1.221 Then
                SpecialDimensionFilterData.Height.MaxValue = 1.22
            Else
                SpecialDimensionFilterData.Height.MaxValue = 0.915
            End If
            RaiseEvent specialDimFilteInputDataChanged(Me, e)
        End If
    End Sub

    Private Sub OnPlaitHeightInputControlValidated(ByVal sender As Object, ByVal e As EventArgs)
        Dim result As Double = SpecialDimensionFilterData.PlaitHeight
        ' TestInternalValue gives the value the formatter would produce for the input, so the
        ' comparison is made on the formatted value and not on the raw entry.
        Dim test As Double = plaitFormatter.TestInternalValue(plaitheightInputControl.InternalValue)
        If Not result = test Then
            plaitFormatter.SetInternalValue(plaitheightInputControl.InternalValue)
            ' The value is read back from the formatter after SetInternalValue, so the data stores
            ' the formatted value and not the raw input.
            SpecialDimensionFilterData.PlaitHeight = plaitFormatter.GetInternalValue()
            RaiseEvent specialDimFilteInputDataChanged(Me, e)
        End If
    End Sub

    Private Sub OnContructionRadioGroupValidated(ByVal sender As Object, ByVal e As EventArgs)
        ' Wired to EditValueChanged rather than Validated, so this runs on every selection change.
        If Not SpecialDimensionFilterData.Construction.Equals(constructionRadioGroup.EditValue) Then
            SpecialDimensionFilterData.Construction = CInt(constructionRadioGroup.EditValue)
            RaiseEvent specialDimFilteInputDataChanged(Me, e)
        End If
    End Sub

    Private Sub OnAirVolumeflowInputControlValidated(ByVal sender As Object, ByVal e As EventArgs)
        Dim result = SpecialDimensionFilterData.AirVolumeflow.Value

        ' Same pattern as height and width: the value is stored and the event raised only when
        ' IsEqual with precision argument 4 reports a difference.
        If Not Me.airvolumeflowInputControl.InternalValue.IsEqual(result, 4) Then
            SpecialDimensionFilterData.AirVolumeflow.Value = airvolumeflowInputControl.InternalValue
            RaiseEvent specialDimFilteInputDataChanged(Me, e)
        End If
    End Sub

End Class
