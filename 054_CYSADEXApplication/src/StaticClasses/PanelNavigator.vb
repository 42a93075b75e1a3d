' Moves keyboard focus to the next listed control when the chosen key is pressed on their form.
' KeyPreview lets the form see the key before the focused child does. The handler then finds the
' listed control holding focus and focuses the next one that can take focus, wrapping around.
Namespace StaticClasses
Friend NotInheritable Class PanelNavigator
	Private WithEvents _ParentForm As Form

	Private ReadOnly _NavigationKey As Keys
	Private ReadOnly _NavigableControls() As Control

	Private Sub New()
	End Sub

	Private Sub New(navigationKey As Keys, ParamArray navigableControls As Control())
		_NavigationKey = navigationKey
		_NavigableControls = navigableControls
		' The form comes from the first control, so the list must not be empty and its controls
		' must already be on a form.
		_ParentForm = navigableControls.First.FindForm
		_ParentForm.KeyPreview = True
	End Sub

	Public Shared Function Create(navigationKey As Keys, ParamArray navigableControls As Control()) As PanelNavigator
		Return New PanelNavigator(navigationKey, navigableControls)
	End Function

	Private Sub _ParentForm_KeyDown(sender As Object, e As KeyEventArgs) Handles _ParentForm.KeyDown
		If e.KeyCode <> _NavigationKey Then
			Exit Sub
		End If

		Dim currentContainer = GetCurrentContainer()
		' If no listed control has focus, IndexOf returns -1 and the search starts at the first
		' control. With three controls and focus in the last, the search wraps from index 2 back
		' to 0.
		Dim nextContainer = GetNextContainer(Array.IndexOf(_NavigableControls, currentContainer))
		If nextContainer IsNot Nothing Then
			nextContainer.Focus()
		End If
	End Sub

	Private Function GetCurrentContainer() As Control
		For i As Integer = _NavigableControls.GetLowerBound(0) To _NavigableControls.GetUpperBound(0)
			If _NavigableControls(i).ContainsFocus Then
				Return _NavigableControls(i)
			End If
		Next i

		' Fallback for the case when focus was lost for some reason - should give the first possible control a focus
		Return Nothing
	End Function

	Private Function GetNextContainer(offset As Integer) As Control
		Dim i As Integer = offset + 1
		For attempt As Integer = 1 To _NavigableControls.Length
			If i > _NavigableControls.GetUpperBound(0) Then
				i = _NavigableControls.GetLowerBound(0)
			End If

			If _NavigableControls(i).CanFocus Then
				Return _NavigableControls(i)
			End If

			i += 1
		Next attempt

		Return Nothing
	End Function
End Class
End Namespace
