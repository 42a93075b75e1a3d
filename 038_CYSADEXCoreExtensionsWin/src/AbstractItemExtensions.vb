Imports CYSADEX.Core.Model.Projects

<HideModuleName()>
Public Module AbstractItemExtensions
	''' <summary>
	''' Swaps self with its adjacent sibling by relinking both neighbours, e.g. A,B,C,D moving C
	''' up gives A,C,B,D. Moving the first item up, the last item down, or in any horizontal
	''' direction throws.
	''' </summary>
	Public Sub Move(ByVal self As AbstractItem, direction As ArrowDirection)
		self.SetPropertiesChanged(True)
		' The sibling to move up of is always previous of current position.
		Dim previous As AbstractItem = self.PreviousSibling
		' And current must go after this one.
		Dim referenceItem As AbstractItem = Nothing
		If previous IsNot Nothing Then
			referenceItem = previous.PreviousSibling
		End If
		' The sibling that moves down is always next of the current.
		Dim nxt As AbstractItem = self.NextSibling
		' And similarly, the current must go before this one.
		Dim nnxt As AbstractItem = Nothing
		If nxt IsNot Nothing Then
			nnxt = nxt.NextSibling
		End If

		Select Case direction
			Case ArrowDirection.Up
				If previous Is Nothing Then
					Throw New NotSupportedException("Moving items up is not supported for the first item.")
				End If

				' In the example, referenceItem is A, which now points forward to C.
				If referenceItem IsNot Nothing Then
					referenceItem.NextSibling = self
				End If
				previous.PreviousSibling = self
				previous.NextSibling = nxt
				self.PreviousSibling = referenceItem
				self.NextSibling = previous
				If nxt IsNot Nothing Then
					nxt.PreviousSibling = previous
				End If
			Case ArrowDirection.Down
				If nxt Is Nothing Then
					Throw New NotSupportedException("Moving items down is not supported for the last item.")
				End If

				' Mirror of the Up case: moving B down in A,B,C,D gives A,C,B,D, and D now
				' points back to B.
				If nnxt IsNot Nothing Then
					nnxt.PreviousSibling = self
				End If
				nxt.NextSibling = self
				nxt.PreviousSibling = previous
				self.PreviousSibling = nxt
				self.NextSibling = nnxt
				If previous IsNot Nothing Then
					previous.NextSibling = nxt
				End If
			Case Else
				Throw New NotSupportedException("Moving items horizontally is not supported by current version.")
		End Select
	End Sub

	''' <summary>
	''' Unlinks self, then inserts it before refItem (Up) or after it (Down). When refItem is a
	''' ProjectItem, self is instead appended after the last of its Items.
	''' </summary>
	Public Sub Rearrange(ByVal self As AbstractItem, ByVal refItem As AbstractItem, direction As ArrowDirection)
		self.SetPropertiesChanged(True)
		' Remove it from the current position.
		Dim p As AbstractItem = self.PreviousSibling
		Dim n As AbstractItem = self.NextSibling
		If p IsNot Nothing Then
			p.NextSibling = n
		End If

		If n IsNot Nothing Then
			n.PreviousSibling = p
		End If

		' Add it to its new position.
		' The sibling to move up of is always previous of current position.
		Dim previous As AbstractItem = refItem.PreviousSibling
		' The sibling that moves down is always next of the current.
		Dim nxt As AbstractItem = refItem.NextSibling
		If TypeOf refItem IsNot ProjectItem Then
			Select Case direction
				Case ArrowDirection.Up
					If previous IsNot Nothing Then
						previous.NextSibling = self
					End If
					self.PreviousSibling = previous
					self.NextSibling = refItem
					refItem.PreviousSibling = self
				Case ArrowDirection.Down
					self.NextSibling = nxt
					If nxt IsNot Nothing Then
						nxt.PreviousSibling = self
					End If
					self.PreviousSibling = refItem
					refItem.NextSibling = self
			End Select
		Else
			Dim proItem = CType(refItem, ProjectItem)
			' Self is excluded because it may already be in Items. When there is no other item,
			' self has no previous sibling.
			self.PreviousSibling = proItem.Items.LastOrDefault(Function(i) Not ReferenceEquals(i, self))
			If self.PreviousSibling IsNot Nothing Then
				self.PreviousSibling.NextSibling = self
			End If
			self.NextSibling = Nothing
		End If

	End Sub
End Module
