' DevExpress user control that edits a SettingsData object. Assigning Data copies air density,
' residential height and the height bounds into the two input controls. Each input's Validated
' handler writes its edited value back into that same object. Translate sets the group and input
' captions through the given translating service. The height bounds only flow from the data to the
' control, which exposes them read-only.
Imports Tools.Interchange.clsUnits
Imports DevExpress.Utils
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.DisplacementFlowDiffuser.Data

Public Class SettingsUI
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements ISettingsUI(Of SettingsData)

    Public Property Data As SettingsData Implements ISettingsUI(Of SettingsData).Data
        Get
            Return _Data
        End Get
        Set(ByVal value As SettingsData)
            _Data = value
            ' Assigning Data refreshes the controls at once, so the editor shows a newly assigned
            ' object without any further call.
            SynchronizeControlData()
        End Set
    End Property
    Private _Data As SettingsData

    Public ReadOnly Property ResidentialHeightMinValue() As Double
        Get
            Return inpResidentialHeight.MinValue
        End Get
    End Property
    Public ReadOnly Property ResidentialHeightMaxValue() As Double
        Get
            Return inpResidentialHeight.MaxValue
        End Get
    End Property

    Public Sub New()

        'required
        InitializeComponent()

        InitializeControlValues()

    End Sub

    Private Sub InitializeControlValues()

    End Sub

    Private Sub SynchronizeControlData()

        ' A Nothing Data leaves the controls showing whatever values they already had.
        If Data IsNot Nothing Then
            inpAirDensity.InternalValue = Data.AirDensity
            inpResidentialHeight.InternalValue = Data.ResidentialHeight
            inpResidentialHeight.MinValue = Data.ResidentialHeightMinValue
            inpResidentialHeight.MaxValue = Data.ResidentialHeightMaxValue
        End If

    End Sub

    Public Sub Translate(service As ITranslatingService) Implements ISettingsUI(Of SettingsData).Translate
        grpAirDensity.Text = service.Translate("Air density")
        grpResidentialHeight.Text = service.Translate("Height above floor")

        inpAirDensity.Text = service.Translate("p")
        inpResidentialHeight.Text = service.Translate("h\2\")
    End Sub

    Private Sub inpAirDensity_Validated(sender As Object, e As EventArgs) Handles inpAirDensity.Validated
        ' Edits made while no Data is attached are dropped rather than stored.
        If Data Is Nothing Then Exit Sub
        Data.AirDensity = inpAirDensity.InternalValue
    End Sub

    Private Sub inpResidentialHeight_Validated(sender As Object, e As EventArgs) Handles inpResidentialHeight.Validated
        If Data Is Nothing Then Exit Sub
        Data.ResidentialHeight = inpResidentialHeight.InternalValue
    End Sub
End Class
