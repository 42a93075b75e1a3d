' Lets a user edit room height, length and width against a RoomMeasurementsBuisness object.
' Assigning Buisness binds each input control's MinValue, MaxValue and InternalValue to that
' object one way, so data flows only from the object to the controls. Edited values go back solely
' through the Validated handlers, which copy InternalValue into the matching property. Language
' and unit updates, like the binding, do nothing in the development environment.
Option Strict On
Option Explicit On
Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Data
Imports CYSADEX.Core
Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions

Public Class RoomMeasurementsControl

    Private _Buisness As RoomMeasurementsBuisness


    Private _BindingSource As System.Windows.Forms.BindingSource

    <System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Buisness As RoomMeasurementsBuisness
        Get
            Return _Buisness
        End Get
        Set(value As RoomMeasurementsBuisness)
            ' Setting the property rebinds every control to the new object, so a later assignment
            ' replaces the earlier bindings.
            _Buisness = value
            InitializeControls()
            InitializeDataBinding()
        End Set
    End Property


    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UpdateLanguage()
    End Sub

    ''' <summary>
    ''' With DataSourceUpdateMode.Never on the bindings, this handler is the only path from the
    ''' height control back to the object, and Buisness must be assigned before the control can
    ''' validate.
    ''' </summary>
    Private Sub heightInputControl_Validated(sender As Object, e As EventArgs) Handles heightInputControl.Validated
        _Buisness.Height = heightInputControl.InternalValue
    End Sub

    Private Sub lengthInputControl_Validated(sender As Object, e As EventArgs) Handles lengthInputControl.Validated
        _Buisness.Length = lengthInputControl.InternalValue
    End Sub
    Private Sub widthInputControl_Validated(sender As Object, e As EventArgs) Handles widthInputControl.Validated
        _Buisness.Width = widthInputControl.InternalValue
    End Sub


    Private Sub InitializeControls()
    End Sub

    Private Sub InitializeDataBinding()

        ' In the development environment no BindingSource is created and the controls stay
        ' unbound.
        If EnvironmentHelper.InDevelopmentEnvironment() Then
            Return
        End If

        _BindingSource = New BindingSource() With {.DataSource = _Buisness}

        With heightInputControl.DataBindings
            ' Clearing first is needed when Buisness is reassigned, because Windows Forms rejects
            ' a second binding for the same control property.
            .Clear()
            .Add("MinValue", _BindingSource, NameOf(RoomMeasurementsBuisness.HeightMin), False, DataSourceUpdateMode.Never)
            .Add("MaxValue", _BindingSource, NameOf(RoomMeasurementsBuisness.HeightMax), False, DataSourceUpdateMode.Never)
            .Add("InternalValue", _BindingSource, NameOf(RoomMeasurementsBuisness.Height), False, DataSourceUpdateMode.Never)
        End With
        With widthInputControl.DataBindings
            .Clear()
            .Add("MinValue", _BindingSource, NameOf(RoomMeasurementsBuisness.WidthMin), False, DataSourceUpdateMode.Never)
            .Add("MaxValue", _BindingSource, NameOf(RoomMeasurementsBuisness.WidthMax), False, DataSourceUpdateMode.Never)
            .Add("InternalValue", _BindingSource, NameOf(RoomMeasurementsBuisness.Width), False, DataSourceUpdateMode.Never)
        End With
        With lengthInputControl.DataBindings
            .Clear()
            .Add("MinValue", _BindingSource, NameOf(RoomMeasurementsBuisness.LengthMin), False, DataSourceUpdateMode.Never)
            .Add("MaxValue", _BindingSource, NameOf(RoomMeasurementsBuisness.LengthMax), False, DataSourceUpdateMode.Never)
            .Add("InternalValue", _BindingSource, NameOf(RoomMeasurementsBuisness.Length), False, DataSourceUpdateMode.Never)
        End With
    End Sub

    Friend Sub UpdateLanguage()
        If EnvironmentHelper.InDevelopmentEnvironment() Then
            Return
        End If

        Dim t = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        groupControl.Text = t.Translate("Room dimensions")
        ' The input controls receive label keys rather than translated text; only the group title
        ' is translated here.
        lengthInputControl.LabelID = "Length"
        widthInputControl.LabelID = "Width"
        heightInputControl.LabelID = "Height"
    End Sub
    Friend Sub UpdateSystemOfUnits(systemOfUnits As CYSADEXGlobalization.SystemOfUnits)
        If EnvironmentHelper.InDevelopmentEnvironment() Then
            Return
        End If

        ' Conversion is delegated to each input control's ConvertToUIMetric.
        heightInputControl.ConvertToUIMetric()
        widthInputControl.ConvertToUIMetric()
        lengthInputControl.ConvertToUIMetric()
    End Sub

End Class
