' Event data for ReadOnlyGridView's ColumnFormatting event, carrying one grid column; the Friend
' constructor lets only code in this assembly create it.
Namespace SharedObjects.XtraGrid
	Public NotInheritable Class ColumnFormattingEventArgs
		Inherits EventArgs

		#Region "Constructors"

		Friend Sub New(column As DevExpress.XtraGrid.Columns.GridColumn)
			Me._Column = column
		End Sub

		#End Region

		#Region "Properties"

		Private _Column As DevExpress.XtraGrid.Columns.GridColumn
		Public ReadOnly Property Column As DevExpress.XtraGrid.Columns.GridColumn
			Get
				Return Me._Column
			End Get
		End Property

		#End Region
	End Class
End Namespace
