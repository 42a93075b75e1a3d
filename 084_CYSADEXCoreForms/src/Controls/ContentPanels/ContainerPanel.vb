' Hosts one editing control below a wizard headline and turns the headline's action buttons and
' keyboard shortcuts into CommandClick events. Assigning DataObject drives the rest: it sets the
' caption, looks up the matching project item by id to choose which header actions are offered,
' and enables the add and accept buttons by savability. CommandClick handlers do the actual
' adding, updating or reverting, and they can veto it by setting Cancel. Language and savability
' messages, subscribed on Load, refresh the caption and the button states.
Imports System.ComponentModel
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CommonServiceLocator

Namespace Controls.ContentPanels

    ''' <summary>
    ''' Provides a container panel as a shared panel for editing control.
    ''' </summary>
    <ToolboxItem(False)>
    Public Class ContainerPanel
        Inherits CysadexPanelBase : Implements IContentEditor


#Region "CommandClick-Event"

        Public Event CommandClick As EventHandler(Of CommandClickEventArgs)

        ''' <summary>
        ''' Returns True when no handler set Cancel, so CanLeaveCurrentEdit treats a cancelled
        ''' command as a failed save.
        ''' </summary>
        Protected Function RaiseCommandClick(args As CommandClickEventArgs) As Boolean
            RaiseEvent CommandClick(Me, args)
            Return Not args.Cancel
        End Function

#End Region

#Region "Data-Property"

        Private _DataObject As IWizardData
        Public Property DataObject As IWizardData
            Get
                Return _DataObject
            End Get
            Set(value As IWizardData)
                _DataObject = value
                ' A Nothing value skips the caption and header refresh, so the previous caption
                ' and header actions stay in place, but EnableActions still runs and disables the
                ' add and accept buttons.
                If (_DataObject IsNot Nothing) Then
                    SetCaption()
                    Dim item = ServiceLocator.Current.GetInstance(Of IProjectService).GetItemById(_DataObject.Id)
                    ShowHeader(item)
                End If
                EnableActions()
            End Set
        End Property

#End Region

#Region "Public Header-functions"

        ''' <summary>
        ''' With an existing project item the header offers add, accept and revert; without one it
        ''' offers only add. ProcessCmdKey tests these same flags before acting on shortcuts.
        ''' </summary>
        Public Sub ShowHeader(item As AbstractItem)
            If item IsNot Nothing Then
                WizardHeadline.frmActionButtons.AvailableActions = ActionButtons.ButtonActions.AddNewPosition Or ActionButtons.ButtonActions.AcceptChanges Or ActionButtons.ButtonActions.RevertChanges
            Else
                WizardHeadline.frmActionButtons.AvailableActions = ActionButtons.ButtonActions.AddNewPosition
            End If

        End Sub

#End Region


        ''' <summary>
        ''' A Nothing control is ignored. Every current child is unbound and disposed before the new
        ''' control is added, so the control passed in must not be one already hosted here.
        ''' </summary>
        Public Sub SetContentControl(control As Control)
            If control IsNot Nothing Then
                For Each ctrl As Control In ContentPanel.Controls.Cast(Of Control)().ToList()
                    ctrl.DataBindings.Clear()
                    ctrl.Dispose()
                Next
                ContentPanel.Controls.Clear()
                ContentPanel.Controls.Add(control)
                control.Dock = DockStyle.Fill 'set, so that control fills the panel
                ContentPanel.Dock = DockStyle.Fill

                'prevents, that action-buttons will get focus when tab-cycle starts
                If WizardHeadline IsNot Nothing AndAlso WizardHeadline.frmActionButtons IsNot Nothing Then
                    SetTabStopRecursice(WizardHeadline.frmActionButtons, False)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Picks the header label in this order: an explicit title, then the project item's title,
        ''' then the bare translated word. For example, title "Slab" gives "Slab: " followed by the
        ''' translation of "Wizard". A call without a title, such as from OnLanguageChanged, falls
        ''' back to the item title and so replaces a title set earlier by SetTitle.
        ''' </summary>
        Private Sub SetCaption(Optional title As String = Nothing)

            If _DataObject IsNot Nothing Then
                Using wizard = ServiceLocator.Current.GetInstance(Of IWizard)(_DataObject.WizardName)
                    Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                    Dim item = ServiceLocator.Current.GetInstance(Of IProjectService).GetItemById(_DataObject.Id)

                    WizardHeadline.WizardName = translator.Translate(wizard.Title)

                    If Not String.IsNullOrEmpty(title) Then
                        WizardHeadline.HeaderLabel = String.Format("{0}: {1}", title, translator.Translate("Wizard"))
                    ElseIf item IsNot Nothing Then
                        WizardHeadline.HeaderLabel = String.Format("{0}: {1}", item.Title, translator.Translate("Wizard"))
                    Else
                        WizardHeadline.HeaderLabel = translator.Translate("Wizard")
                    End If
                End Using
            End If

        End Sub

        Public Sub SetTitle(title As String) Implements IContentEditor.SetTitle
            SetCaption(title)
        End Sub

#Region "Savability enabling not fully implemented yet - activate, if needed"

        ''' <summary>
        ''' Returns True when the edit may be left, and clean or absent data passes at once. Dirty
        ''' data that is not savable counts as rejected without asking: an existing item is
        ''' reverted, the dirty flag is cleared and True is returned. Savable data prompts the user,
        ''' and any answer other than accept or reject returns False.
        ''' </summary>
        Public Function CanLeaveCurrentEdit() As Boolean Implements IContentEditor.CanLeaveCurrentEdit
            Dim item As AbstractItem = Nothing
            If _DataObject IsNot Nothing Then
                item = ServiceLocator.Current.GetInstance(Of IProjectService).GetItemById(_DataObject.Id)
            End If

            If (DataObject IsNot Nothing) AndAlso
                DataObject.IsDirty Then

                Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)

                Dim request = UserRequest.RequestType.Reject

                If DataObject.IsSavable() Then
                    request = UserRequest.Show(translator.Translate("Do you want to apply the changes?"), UserRequest.RequestType.Save)
                End If

                Select Case request

                    Case UserRequest.RequestType.Accept
                        ' The dirty flag is cleared before the command is raised and set back to
                        ' True if a handler cancels it, so a refused save leaves the data dirty
                        ' and blocks leaving.
                        DataObject.IsDirty = False
                        Dim saved As Boolean
                        If item Is Nothing Then
                            saved = RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.AddToProject, True))
                        Else
                            saved = RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.UpdatePosition, True))
                        End If
                        If Not saved Then
                            DataObject.IsDirty = True
                            Return False
                        End If
                        DataObject.IsDirty = False
                        Return True

                    Case UserRequest.RequestType.Reject
                        If item IsNot Nothing Then
                            RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.RevertPosition, True))
                        End If
                        DataObject.IsDirty = False
                        Return True

                    Case Else
                        Return False
                End Select


            End If
            Return True
        End Function

        ''' <summary>
        ''' Only add and accept follow savability; the revert button is not touched here.
        ''' </summary>
        Private Sub EnableActions()

            If _DataObject IsNot Nothing AndAlso _DataObject.IsSavable Then
                WizardHeadline.frmActionButtons.AddNewPositionButton.Enabled = True
                WizardHeadline.frmActionButtons.AcceptChangesButton.Enabled = True
            Else
                WizardHeadline.frmActionButtons.AddNewPositionButton.Enabled = False
                WizardHeadline.frmActionButtons.AcceptChangesButton.Enabled = False
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Returns early in the development environment, so no language or savability updates reach
        ''' the panel there.
        ''' </summary>
        Private Sub ContainerPanel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            If EnvironmentHelper.InDevelopmentEnvironment Then
                Return
            End If

            Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
            notificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
            notificationService.AddSubscriber(Of SavabilityChangedMessage)(AddressOf OnSavabilityChanged)
        End Sub

        ''' <summary>
        ''' Walks the whole subtree depth first, so nested children of the action-button control
        ''' also lose their tab stop.
        ''' </summary>
        Private Sub SetTabStopRecursice(parentcontrol As Control, tabstop As Boolean)
            parentcontrol.TabStop = tabstop
            For Each control As Control In parentcontrol.Controls.OfType(Of Control)()
                SetTabStopRecursice(control, tabstop)
            Next
        End Sub

        ''' <summary>
        ''' Maps each header button to a command and ignores the result of RaiseCommandClick.
        ''' Whatever the action, including reset and unknown ones, the dirty flag is cleared
        ''' afterwards, so a later CanLeaveCurrentEdit does not prompt.
        ''' </summary>
        Private Sub ActionButtons_ActionSelected(sender As Object, e As ActionButtons.ActionSelectedEventArgs) Handles WizardHeadline.ActionSelected
            Select Case e.SelectedAction

                Case ActionButtons.ButtonAction.AcceptChanges
                    RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.UpdatePosition, False))
                    Exit Select

                Case ActionButtons.ButtonAction.AddNewPosition
                    DataObject.IsDirty = False
                    RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.AddToProject, False))
                    Exit Select

                Case ActionButtons.ButtonAction.RevertChanges
                    RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.RevertPosition, False))
                    Exit Select

                Case ActionButtons.ButtonAction.ResetDefaults
                    Exit Select
                Case Else
                    Exit Select
            End Select
            DataObject.IsDirty = False
        End Sub

        Private Sub OnLanguageChanged(message As LanguageChangedMessage)
            SetCaption()
        End Sub

        ''' <summary>
        ''' Messages for other data objects are ignored; the match uses Equals on the current data
        ''' object.
        ''' </summary>
        Private Sub OnSavabilityChanged(message As SavabilityChangedMessage)
            If _DataObject IsNot Nothing Then
                If _DataObject.Equals(message.DataObject) Then
                    EnableActions()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Ctrl with the main-keyboard plus or the keypad plus adds a position, and Ctrl+Enter
        ''' accepts changes. Each works only when ShowHeader offered that action, checked against
        ''' the AvailableActions flags rather than the buttons' Enabled state, and then returns True
        ''' to consume the key. Unlike the button path, the shortcuts leave the dirty flag alone.
        ''' </summary>
        Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As System.Windows.Forms.Keys) As Boolean
            If (keyData = (Keys.Oemplus Or Keys.Control)) _
                Or (keyData = (Keys.Control Or Keys.Add)) Then
                If (WizardHeadline.frmActionButtons.AvailableActions And ActionButtons.ButtonActions.AddNewPosition) = ActionButtons.ButtonActions.AddNewPosition Then
                    RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.AddToProject, False))
                    Return True
                End If
            ElseIf keyData = (Keys.Enter Or Keys.Control) Then
                If (WizardHeadline.frmActionButtons.AvailableActions And ActionButtons.ButtonActions.AcceptChanges) = ActionButtons.ButtonActions.AcceptChanges Then
                    RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.UpdatePosition, False))
                    Return True
                End If
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class
End Namespace
