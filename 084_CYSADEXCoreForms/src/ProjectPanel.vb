' Shows one settings view at a time for a project item: either a default-settings editor or an
' overview of the current settings. ShowProjectSettings records the mode, disposes the old
' children, builds the view for that mode and sets the other view's field to Nothing.
' PerformUpdate and the two Validating handlers then act on whichever view exists. When a view
' loses focus with unsaved changes, the user can apply them, discard them, or stay.
Imports CommonServiceLocator
Imports CYSADEX.Core.Forms.Controls.ContentPanels

Public Class ProjectPanel

    Public Sub New()
        InitializeComponent()
    End Sub


    Private DefaultSettingsMode As Boolean

    Public Sub ShowProjectSettings(ByVal items As CYSADEX.Core.Model.Projects.ProjectItem, defaulSettingsMode As Boolean)
        Me.DefaultSettingsMode = defaulSettingsMode
        ' The controls are copied to an array so they can still be disposed after Controls.Clear
        ' empties the collection, since Clear alone removes them without disposing.
        Dim oldControls(Controls.Count - 1) As Control
        Controls.CopyTo(oldControls, 0)
        Controls.Clear()
        For Each oldControl As Control In oldControls
            oldControl.Dispose()
        Next

        If defaulSettingsMode Then
            ' Only the view for the current mode is kept, so the other field is Nothing and its
            ' Validating handler's null check skips it.
            GlobalSettingsUserControl1 = Nothing
            ProjectSettingsDefaultSettingsView1 = New ProjectSettingsDefaultSettingsControl()
            ProjectSettingsDefaultSettingsView1.Dock = DockStyle.Fill
            ProjectSettingsDefaultSettingsView1.Visible = True
            AutoScroll = True
            ProjectSettingsDefaultSettingsView1.ShowDefaultSettings(items)
            Controls.Add(ProjectSettingsDefaultSettingsView1)
        Else
            ProjectSettingsDefaultSettingsView1 = Nothing
            GlobalSettingsUserControl1 = New ProjectSettingsOverviewUserControl()
            GlobalSettingsUserControl1.Dock = DockStyle.Fill
            GlobalSettingsUserControl1.Visible = True
            AutoScroll = False
            GlobalSettingsUserControl1.ShowGlobalSettings(items)
            Controls.Add(GlobalSettingsUserControl1)
        End If

        BringToFront()
    End Sub

    Public Sub PerformUpdate()
        ' Only the overview view is updated here. Default-settings changes are saved through the
        ' Validating prompt instead.
        If Not DefaultSettingsMode Then GlobalSettingsUserControl1.PerformUpdate()
    End Sub

    Private Sub ProjectSettingsDefaultSettingsView1_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ProjectSettingsDefaultSettingsView1.Validating
        If Not IsNothing(ProjectSettingsDefaultSettingsView1) AndAlso ProjectSettingsDefaultSettingsView1.ModifiedDefaultSettings Then
            Dim result = UserRequest.Show(ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("Do you want to apply the changes?"), UserRequest.RequestType.Save)
            Select Case result
                Case UserRequest.RequestType.Accept
                    ProjectSettingsDefaultSettingsView1.SaveDefaultSettings()
                Case UserRequest.RequestType.Reject
                    ProjectSettingsDefaultSettingsView1.RevertDefaultSettings()
                Case Else
                    ' Any answer other than Accept or Reject cancels validation, which keeps focus
                    ' on the view and leaves the changes pending.
                    e.Cancel = True
                    Return
            End Select
        End If
    End Sub

    Private Sub GlobalSettingsUserControl1_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles GlobalSettingsUserControl1.Validating
        If Not IsNothing(GlobalSettingsUserControl1) AndAlso GlobalSettingsUserControl1.ModifiedCurrentValues Then
            Dim result = UserRequest.Show(ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("Do you want to apply the changes?"), UserRequest.RequestType.Save)
            Select Case result
                Case UserRequest.RequestType.Accept
                    GlobalSettingsUserControl1.PerformUpdate()
                Case UserRequest.RequestType.Reject
                    GlobalSettingsUserControl1.RevertCurrentValues()
                Case Else
                    e.Cancel = True
                    Return
            End Select
        End If
    End Sub
End Class
