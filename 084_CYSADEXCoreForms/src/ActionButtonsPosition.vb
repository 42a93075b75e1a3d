' Maps Alt+key shortcuts onto the action buttons inherited from ActionButtons and raises the same
' action a click would. The constructor subscribes KeyboardArrived to keyboard messages through
' the notification service. Each message reads the shortcut settings fresh. Alt+Q, W and E act
' only when position shortcuts are enabled, and Alt+R only when plan-calculation shortcuts are
' enabled. The chosen button is focused before OnActionSelected is raised with its Action.
Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data

Public Class ActionButtonsPosition
	Inherits ActionButtons


	Public Sub New()
		If Not EnvironmentHelper.InDevelopmentEnvironment Then
			' Skipped in the development environment, so no shortcut is handled there.
			ServiceLocator.Current.GetInstance(Of INotificationService)().AddSubscriber(Of KeyboardEventMessage)(AddressOf KeyboardArrived)
		End If
	End Sub

	Public Sub KeyboardArrived(obj As KeyboardEventMessage)
		' Always True, so each "SingleCalculation = X.Visible" test simply asks whether that
		' button is visible.
		Dim SingleCalculation As Boolean = True
		If obj IsNot Nothing AndAlso obj.KeyEventArgs IsNot Nothing Then
               Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
               ' Settings are read on every key message, so a change takes effect without
               ' resubscribing; the position flag governs Q, W and E.
               Dim TempPositionShortcut As Boolean = settings.GetSettings(Of SettingsShortCutsData)(Nothing).DisplayPositionShortcuts.Value
               Dim TempPlanCalShortcut As Boolean = settings.GetSettings(Of SettingsShortCutsData)(Nothing).DisplayPlanCalShortcuts.Value

               ' The equality test requires Alt alone; Ctrl+Alt or Alt+Shift combinations fall
               ' through.
               If obj.KeyEventArgs.Modifiers = Keys.Alt Then
               Select Case obj.KeyEventArgs.KeyCode

				Case Keys.Q
                       If (SingleCalculation = AddNewPositionButton.Visible) AndAlso TempPositionShortcut Then

                           AddNewPositionButton.Focus()
                           OnActionSelected(New ActionSelectedEventArgs(AddNewPositionButton.Action))
                       End If

				Case Keys.W
                       Select Case True
                           ' The first matching Case wins: if AcceptChangesButton is visible but
                           ' position shortcuts are off, nothing fires and ReplacePositionButton
                           ' is not tried.
                           Case (SingleCalculation = AcceptChangesButton.Visible)
                               If TempPositionShortcut = True Then
                                   AcceptChangesButton.Focus()
                                   OnActionSelected(New ActionSelectedEventArgs(AcceptChangesButton.Action))
                               End If
                           Case (SingleCalculation = ReplacePositionButton.Visible) AndAlso TempPositionShortcut = True
                               ReplacePositionButton.Focus()
                               OnActionSelected(New ActionSelectedEventArgs(ReplacePositionButton.Action))
                       End Select


				Case Keys.E
					Select Case True


                           ' Same precedence as W: a visible ResetDefaultsButton blocks
                           ' RevertChangesButton even when the shortcut flag is off.
                           Case (SingleCalculation = ResetDefaultsButton.Visible)

                               If TempPositionShortcut = True Then
                                   ResetDefaultsButton.Focus()
                                   OnActionSelected(New ActionSelectedEventArgs(ResetDefaultsButton.Action))
                               End If
                           Case (SingleCalculation = RevertChangesButton.Visible) AndAlso TempPositionShortcut = True
                               RevertChangesButton.Focus()
                               OnActionSelected(New ActionSelectedEventArgs(RevertChangesButton.Action))

                       End Select

                   Case Keys.R
                       If SingleCalculation = ExportToClientButton.Visible Then
                           ' Export uses the plan-calculation flag rather than the position flag.
                           If TempPlanCalShortcut = True Then
                               ExportToClientButton.Focus()
                               OnActionSelected(New ActionSelectedEventArgs(ExportToClientButton.Action))
                           End If

                       End If
			End Select
			End If
		End If
       End Sub


   End Class
