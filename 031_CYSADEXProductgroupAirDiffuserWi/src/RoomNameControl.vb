' Shows and edits a room's name and description, which are held in a RoomNameBuisness object.
' Setting Buisness binds both text edits one way, to RoomName and RoomDescription, and the
' Validated handlers copy edited text back to the object. UpdateLanguage runs on load and
' translates the captions. While no business object is assigned, it also fills the description box
' with a translated placeholder.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Data
Imports CYSADEX.Productgroup.AirDiffuser.Data

Public Class RoomNameControl

    Private _Buisness As RoomNameBuisness
    Private _BindingSource As BindingSource

#Region "User control events"

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        UpdateLanguage()
    End Sub

#End Region

#Region "Input control events"

    Private Sub roomNameTextEdit_Validated(sender As Object, e As EventArgs) Handles roomNameTextEdit.Validated
        ' The binding never writes back, so the name reaches the object only here, after
        ' validation.
        _Buisness.RoomName = roomNameTextEdit.Text
    End Sub

    Private Sub roomDescriptionTextEdit_Validated(sender As Object, e As EventArgs) Handles roomDescriptionTextEdit.Validated
        _Buisness.RoomDescription = roomDescriptionTextEdit.Text
    End Sub

#End Region

#Region "Initialization"

#Region "Buisness"

    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Buisness() As RoomNameBuisness
        Get
            Return _Buisness
        End Get
        Set(value As RoomNameBuisness)
            ' The field is stored before binding because InitializeDataBinding wraps _Buisness in
            ' the new BindingSource.
            _Buisness = value
            InitializeDataBinding()
        End Set
    End Property
#End Region

#Region "Data binding"

    Private Sub InitializeDataBinding()
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Exit Sub
        End If
        _BindingSource = New BindingSource With {
            .DataSource = _Buisness
        }
        'DATABINDING: RoomInfos
        With roomNameTextEdit.DataBindings
            ' Clearing avoids a duplicate Text binding when Buisness is assigned again.
            .Clear()
            .Add("Text", _BindingSource, "RoomName", False, DataSourceUpdateMode.Never)
        End With
        With roomDescriptionTextEdit.DataBindings
            .Clear()
            .Add("Text", _BindingSource, "RoomDescription", False, DataSourceUpdateMode.Never)
        End With
    End Sub

#End Region

#End Region

#Region "Languages & units"

#Region "Languages"

    Friend Sub UpdateLanguage()

        If EnvironmentHelper.InDevelopmentEnvironment Then
            Exit Sub
        End If

        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        With translatingService
            groupControl.Text = .Translate("RoomDescription")

            LabelControl1.Text = .Translate("RoomDescription")
            LabelControl2.Text = .Translate("Description")
            ' If load runs before Buisness is set, the box shows the placeholder until binding
            ' replaces it with RoomDescription. If Buisness is set first, the bound text is kept.
            If _Buisness Is Nothing Then
                roomDescriptionTextEdit.Text = .Translate("Description")
            End If

        End With

    End Sub
#End Region

#End Region

End Class
