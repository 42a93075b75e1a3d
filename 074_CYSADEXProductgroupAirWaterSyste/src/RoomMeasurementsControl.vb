' A user control that edits a room's height, width and length through three unit-aware input
' controls, whose values the Room properties read and write directly. When any input validates,
' its handler pushes that property's data binding to the bound source, then reapplies the width
' limit, then raises RoomMeasurementDataChanged. Binding names must equal the property names, or
' the DataBindings lookup in the handlers fails. SetLanguage fetches the caption from the
' translation service resolved through ServiceLocator.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports Tools.Interchange

Public Class RoomMeasurementsControl
    Public Event RoomMeasurementDataChanged As EventHandler

    ''' <summary>
    ''' Gets/Sets the room height.
    ''' </summary>
    Public Property RoomHeight As Double
        Get
            ' No copy is kept here, so the value is whatever the input control currently holds.
            Return heightInputControl.InternalValue
        End Get
        Set(value As Double)
            heightInputControl.InternalValue = value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets the room width.
    ''' </summary>
    Public Property RoomWidth As Double
        Get
            Return widthInputControl.InternalValue
        End Get
        Set(value As Double)
            widthInputControl.InternalValue = value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets the room length.
    ''' </summary>
    Public Property RoomLength As Double
        Get
            Return lengthInputControl.InternalValue
        End Get
        Set(value As Double)
            lengthInputControl.InternalValue = value
        End Set
    End Property

    ''' <summary>
    ''' When True, UpdateRanges leaves the width's maximum and value untouched.
    ''' </summary>
    Public Property SkipRangeValidation As Boolean = False

    Public Sub OnLanguageChanged()
    End Sub

    Public Sub SetLanguage()
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        groupControl.Text = translationService.Translate("Room dimensions")
    End Sub

    Public Sub UpdateSystemOfUnits()
        ' Every input is set to meters, with no branch on any setting.
        widthInputControl.Unit = clsUnits.eUnit.lengthMeter
        lengthInputControl.Unit = clsUnits.eUnit.lengthMeter
        heightInputControl.Unit = clsUnits.eUnit.lengthMeter
    End Sub

    Private Sub OnRoomHeightValidated(sender As Object, e As EventArgs) Handles heightInputControl.Validated
        ' Writing the binding first means handlers of RoomMeasurementDataChanged already see the
        ' new value in the bound source.
        DataBindings("RoomHeight").WriteValue()
        UpdateRanges()
        RaiseEvent RoomMeasurementDataChanged(Me, e)
    End Sub

    Private Sub OnRoomLengthValidated(sender As Object, e As EventArgs) Handles lengthInputControl.Validated
        DataBindings("RoomLength").WriteValue()
        UpdateRanges()
        RaiseEvent RoomMeasurementDataChanged(Me, e)
    End Sub

    Private Sub OnRoomWidthValidated(sender As Object, e As EventArgs) Handles widthInputControl.Validated
        DataBindings("RoomWidth").WriteValue()
        UpdateRanges()
        RaiseEvent RoomMeasurementDataChanged(Me, e)
    End Sub

    Private Sub UpdateRanges()
        If Not SkipRangeValidation Then
            ' Width may not exceed length: with length 4 and width 5, the maximum becomes 4 and
            ' the next line lowers width to 4, while a width of 3 stays 3.
            widthInputControl.MaxValue = RoomLength
            widthInputControl.InternalValue = System.Math.Min(widthInputControl.MaxValue, widthInputControl.InternalValue)
        End If
    End Sub
End Class
