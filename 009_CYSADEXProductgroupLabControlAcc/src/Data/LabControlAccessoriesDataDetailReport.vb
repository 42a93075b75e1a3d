' Fills a List & Label detail report from a LabControlAccessoriesData object. The option table
' comes from the data object, and the layout variables are computed from that table's row count.
' The variables set one picture slot from the first valid product photo, declare three hidden
' slots and set fixed flags.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.SkiaSharp.Helper.Vb
Imports evrilix.ListLabel23

Namespace Data
	''' <summary>
	''' Detail report for one LabControl accessory: the option table, the first valid picture and
	''' the specification text below them.
	''' </summary>
	Public Class LabControlAccessoriesDataDetailReport
		Inherits ProductDataDetailReportBase

		Private _DataObject As LabControlAccessoriesData

		Public Overrides ReadOnly Property DataObject() As Core.Model.Positions.IProductData
			Get
				Return _DataObject
			End Get
		End Property

		''' <summary>
		''' The settings and translation services come from the service locator, so a provider must
		''' be set before a report is constructed.
		''' </summary>
		Public Sub New(ByVal value As LabControlAccessoriesData)
			MyBase.New(ServiceLocator.Current.GetInstance(Of ISettingsService)(), ServiceLocator.Current.GetInstance(Of ITranslatingService)())
			_DataObject = value
		End Sub

		Protected Overrides Function CreateOptionsTable(Optional ByVal target As EOptionTableTarget = EOptionTableTarget.LoadCaption) As DataTable
			Return _DataObject.CreateOptionsTable(target)
		End Function

		Protected Overrides Sub DefineLayout(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)
			' The sections below the option table move down 3.4 per option row, as in the other
			' LabControl reports.
			Dim part0Top As Double = Math.Max(-17, (3.4 * m_dtOCOptionsTable.Rows.Count) - 44)
			' With 5 option rows, part0Top is max(-17, 17-44) = -17; with 20 rows it is 68-44 =
			' 24, so part1Top is 73 or 114. For 7 rows or fewer, the floor of -17 applies.
			Dim part1Top As Double = part0Top + 90
			With LL.Variables
				.Add("UOCTableHeight", part0Top)
				.Add("UPart1_Top", part1Top)
				.Add("UPart2_Top", part1Top + 35)
				.Add("UPart3_Top", part1Top + 60)
				.Add("UPart4_Top", part1Top + 85)
				.Add("Specification.Show", True)
				.Add("Specification.Left", 17)
				.Add("Specification.Top", part1Top)
				.Add("InfoText.Top", 0)
			End With
		End Sub

		Protected Overrides Sub DefineVariables(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)
			Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
			' Only the first product photo flagged valid is used; without one, slot 0 is hidden
			' and its caption stays empty.
			Dim media = _DataObject.GetMedia().FirstOrDefault(Function(medium As MediaItem) medium.Type = MediaType.ProductPhoto AndAlso medium.IsValid)
			With LL.Variables
				.Add("Picture_0.Show", media IsNot Nothing)
				.Add("Picture_0.DrawBitmap", media IsNot Nothing)
				.Add("Picture_0Titel.Text", If(media Is Nothing, String.Empty, translationService.Translate(media.Text)))
				If media IsNot Nothing Then
					' The bitmap variable is added only when a photo exists, because its image is
					' read from that photo.
					.Add("Picture_0.Bitmap", ServiceLocator.Current.GetInstance(Of SkiaSharpHelperVb)().ConvertToBitmap(media.ImageSmall))
				End If
				.Add("Picture_0.Path", String.Empty)
				' Slots 1 to 3 are always declared but hidden, so the layout finds their variables
				' without drawing anything.
				For i = 1 To 3
					.Add(String.Format("Picture_{0}.Show", i), False)
					.Add(String.Format("Picture_{0}.DrawBitmap", i), False)
					.Add(String.Format("Picture_{0}.Path", i), String.Empty)
				Next
				.Add("Wizard.Text", "")
				.Add("DataObject.Cancel", False)
				.Add("DataObject.IsCooling", False)
				.Add("DataObject.IsHeating", False)
				.Add("ShowInfoText", False)
				.Add("InfoText", String.Empty)
			End With
		End Sub
	End Class
End Namespace
