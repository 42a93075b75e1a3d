' Lets the user edit a room name and description in two text editors, which are exposed as plain
' string properties. When either editor validates, its value is written to the property's data
' binding and RoomNameDataChanged is raised. SetLanguage fills in the captions from the
' translation service.
Imports CYSADEX.Core

Public Class RoomNameControl

#Region "Event Handling"

    Public Event RoomNameDataChanged As EventHandler

#End Region ' Event Handling


#Region "Properties"

    ''' <summary>
    ''' Reads and writes the editor text directly, so a binding on this property always sees what is
    ''' currently typed.
    ''' </summary>
    Public Property RoomName As String
        Get
            Return roomNameTextEdit.Text
        End Get
        Set(value As String)
            roomNameTextEdit.Text = value
        End Set
    End Property

    Public Property RoomDescription As String
        Get
            Return roomDescriptionTextEdit.Text
        End Get
        Set(value As String)
            roomDescriptionTextEdit.Text = value
        End Set
    End Property

#End Region ' Properties


#Region "Public Methods"

    Public Sub OnLanguageChanged()
    End Sub

    Public Sub SetLanguage()
        ' The translator is looked up on every call, so an ITranslatingService must already be
        ' registered with the service locator.
        Dim translator As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        groupControl.Text = translator.Translate("RoomDescription")
        LabelControl1.Text = translator.Translate("RoomDescription")
        LabelControl2.Text = translator.Translate("Description")
    End Sub

#End Region ' Public Methods

#Region "EventHandling"
    Private Sub roomNameTextEditValidated(sender As Object, e As EventArgs) Handles roomNameTextEdit.Validated
        ' The bound source is updated before listeners are notified, so handlers of
        ' RoomNameDataChanged read the new value. A binding named RoomName must exist, or the
        ' indexer yields Nothing.
        DataBindings("RoomName").WriteValue()
        RaiseEvent RoomNameDataChanged(Me, e)
    End Sub

    Private Sub roomDescriptionTextEditValidated(sender As Object, e As EventArgs) Handles roomDescriptionTextEdit.Validated
        DataBindings("RoomDescription").WriteValue()
        ' Both editors raise the same event, so a listener cannot tell from the event alone which
        ' field changed.
        RaiseEvent RoomNameDataChanged(Me, e)
    End Sub

#End Region ' EventHandling

End Class
