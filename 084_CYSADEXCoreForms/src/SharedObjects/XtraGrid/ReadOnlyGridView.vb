' Grid view preset for display only: the constructor turns off editing, focus highlighting and
' user customization such as sorting, filtering, grouping and column moving. After each data
' source change it raises ColumnFormatting once per column so subscribers can format them.
Namespace SharedObjects.XtraGrid
	Public Class ReadOnlyGridView
		Inherits DevExpress.XtraGrid.Views.Grid.GridView

		#Region "Constructors"

		''' <summary>
		''' Defaults set here can still be changed afterwards through the public option properties.
		''' </summary>
		Public Sub New()
			Me.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
			Me.OptionsBehavior.ReadOnly = True
			Me.OptionsBehavior.Editable = False
			Me.OptionsCustomization.AllowColumnMoving = False
			Me.OptionsCustomization.AllowColumnResizing = False
			Me.OptionsCustomization.AllowFilter = False
			Me.OptionsCustomization.AllowGroup = False
			Me.OptionsCustomization.AllowQuickHideColumns = False
			Me.OptionsCustomization.AllowRowSizing = False
			Me.OptionsCustomization.AllowSort = False
			Me.OptionsFind.AllowFindPanel = False
			Me.OptionsMenu.EnableColumnMenu = False
			Me.OptionsSelection.EnableAppearanceFocusedCell = False
			Me.OptionsSelection.EnableAppearanceFocusedRow = False
			Me.OptionsView.ShowGroupPanel = False
			Me.OptionsView.ShowIndicator = False
			Me.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.False
		End Sub

		#End Region

		#Region "Events"

		Public Event ColumnFormatting As EventHandler(Of ColumnFormattingEventArgs)

		#End Region

		#Region "Event Invokers"

		''' <summary>
		''' Protected so derived views can raise ColumnFormatting too; raising it with no
		''' subscribers does nothing.
		''' </summary>
		Protected Sub OnColumnFormatting(ByVal args As ColumnFormattingEventArgs)
			RaiseEvent ColumnFormatting(Me, args)
		End Sub

		#End Region

		Private Sub ReadOnlyGridView_DataSourceChanged(sender As Object, e As EventArgs) Handles Me.DataSourceChanged
			' Creates fresh args for each column, in the order of the Columns collection.
			For Each column As DevExpress.XtraGrid.Columns.GridColumn In Me.Columns
				Me.OnColumnFormatting(New ColumnFormattingEventArgs(column))
			Next
		End Sub
	End Class
End Namespace
