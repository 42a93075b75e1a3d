' A dialog that shows a ProjectItem's title, client, contact, planner and remarks in text boxes
' and writes them back when OK is clicked. On load, outside the development environment, it
' subscribes to language and title-change messages, translates its labels and fills the boxes from
' Project. When its handle is destroyed it removes itself from the notification service. OK copies
' the boxes into Project, sets its market area from the unit settings and publishes a title-change
' message only if the title differed.
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CommonServiceLocator
Imports CYSADEX.Core.Settings.Data

Public Class ProjectPropertiesForm

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Must be assigned before Load fires, since InitForm and WritePropertiesToProject read it
    ''' without a null check.
    ''' </summary>
    Public Property Project As ProjectItem

    Private Sub StartupPanel_HandleDestroyed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.HandleDestroyed
        'This should not be done if visual studio designer is active
        If (Not EnvironmentHelper.InDevelopmentEnvironment) Then
            ' Undoes the subscriptions made in Load, passing the form itself as the subscriber.
            ServiceLocator.Current.GetInstance(Of INotificationService)().RemoveSubscriber(Me)
        End If
    End Sub

    Private Sub StartupPanel_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'This should not be done if visual studio designer is active
        If (Not EnvironmentHelper.InDevelopmentEnvironment) Then
            Dim service As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
            service.AddSubscriber(Of LanguageChangedMessage)(New Action(Of LanguageChangedMessage)(AddressOf Me.LanguageChanged))
            service.AddSubscriber(Of ProjectTitleChangedMessage)(New Action(Of ProjectTitleChangedMessage)(AddressOf Me.ProjectTitleChanged))

            'initial form preparation:
            InitForm()
        End If
    End Sub

    Protected Sub ProjectTitleChanged(ByVal message As ProjectTitleChangedMessage)
        ' An equal title leaves the box alone; a differing one replaces whatever the user has
        ' typed but not yet saved.
        If message.Title <> txtTitle.Text Then
            txtTitle.Text = message.Title
        End If
    End Sub

    Protected Sub LanguageChanged(ByVal message As LanguageChangedMessage)
        SetTranslations()
    End Sub

    Private Sub UpdateText()
        [txtTitle].Text = Project.Title
        txtPlanner.Text = Me.Project.Planner
        txtComment.Text = Project.Remarks
        txtClient.Text = Me.Project.CustomerName
        ' Or evaluates both sides, and VB compares Nothing as equal to an empty string, so a
        ' missing or empty contact falls back to the current Windows user name.
        If Project.Contact Is Nothing Or Project.Contact = "" Then
            txtOffical.Text = Environment.GetEnvironmentVariable("Username")
        Else
            txtOffical.Text = Me.Project.Contact
        End If
    End Sub

    Private Sub SetTranslations()
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Me.lblTitle.Text = translatingService.Translate("ProjectNameLabel")
        ' These keys include the trailing " :", so renaming a key changes the lookup.
        Me.lblClient.Text = translatingService.Translate("Client :")
        Me.lblOffical.Text = translatingService.Translate("Offical :")
        Me.lblPlanner.Text = translatingService.Translate("Planner :")
        Me.lblComment.Text = translatingService.Translate("RemarkLabel")

        Me.Text = translatingService.Translate("Project properties")
    End Sub

    Private Sub WritePropertiesToProject()
        Dim settingsService As Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
        Dim publishNotification As Boolean = False
        ' This check must run before Title is overwritten below, or the titles would always match
        ' and no message would be sent.
        If Project.Title <> txtTitle.Text Then
            'title has changed, so a notification will be send.
            publishNotification = True
        End If

        Project.Title = txtTitle.Text
        Project.CustomerName = txtClient.Text
        Project.Contact = txtOffical.Text
        Project.Planner = txtPlanner.Text
        Project.Remarks = txtComment.Text
        ' MarketArea comes from the current country settings, not from any box, and is overwritten
        ' on every OK.
        Project.MarketArea = settingsService.GetSettings(Of SettingsUnitsData)(Nothing).CountryObject.Marketarea4Country

        If (publishNotification = True) Then
            Dim service = ServiceLocator.Current.GetInstance(Of INotificationService)()
            service.Publish(Of ProjectTitleChangedMessage)(New ProjectTitleChangedMessage(Project.Title))
        End If


    End Sub

    Private Sub InitForm()
        SetTranslations()
        UpdateText()

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Edits reach Project only through this handler.
        WritePropertiesToProject()
    End Sub

End Class
