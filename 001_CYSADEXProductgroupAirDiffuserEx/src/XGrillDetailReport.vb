' Builds a ListLabel detail report for one grille data object: layout positions, text variables,
' pictures and the tables the report template reads. Each override is a hook of the base report
' class. It either registers named variables on the ListLabel instance or returns a DataTable, and
' several of them parse the same product type from the order code. The layout method first derives
' a chain of vertical offsets (parts 1 to 5) from the product type and from whether wizard data is
' available, then places every block from that chain. The diffuser picture is loaded into a bitmap
' field that lives until it is replaced or the report is disposed, and the result table is filled
' with supply and exhaust pressure-drop and sound-power rows, split by a boolean flag column.
Imports System.Drawing
Imports CommonServiceLocator
Imports evrilix.ListLabel23
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.Models
Imports Tools.Interchange

Public Class XGrillDetailReport
	Inherits ProductDataDetailReportBase

	''' <summary>
	''' The grille data every method reads. DataObject returns this same object as IProductData, so
	''' the TryCast in DefinePhotos gets back this instance.
	''' </summary>
	Private _DataObject As XGrilleData

	Public Overrides ReadOnly Property DataObject() As IProductData
		Get
			Return Me._DataObject
		End Get
	End Property

	''' <summary>
	''' Passed ByRef to CreateAcousticTable, which never assigns its parameter, so the field keeps
	''' its default False and ResultSecondTable.Left resolves to 112.
	''' </summary>
	Private bIsOneResultTable As Boolean

	''' <summary>
	''' Diffuser image handed to the report as Picture_1.Bitmap. This class owns it and disposes it
	''' when DefinePhotos replaces it and in Dispose.
	''' </summary>
	Private _DiffuserBitmap As Bitmap

#Region " Public methods "

	''' <summary>
	''' The value must not be Nothing, because the methods below dereference it and its OrderCode
	''' directly, so a missing object fails at first use rather than here.
	''' </summary>
	Public Sub New(ByVal value As XGrilleData)
		' Both services come from ServiceLocator.Current, so the locator must be configured before
		' a report is constructed.
		MyBase.New(ServiceLocator.Current.GetInstance(Of ISettingsService)(), ServiceLocator.Current.GetInstance(Of ITranslatingService)())

		Me._DataObject = value

	End Sub

#End Region

#Region " ProductDataProvider - Defines "

	''' <summary>
	''' Positions use two columns, the left at 17 and the right at 112, each 80 wide. Vertical
	''' positions come from the uTop chain computed first, so changing one offset moves every block
	''' placed from it or from a later one.
	''' </summary>
	Protected Overrides Sub DefineLayout(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)

		Dim eProductType As Tools.Interchange.OrderCode.eProductGroupType
		Dim fontsize As Double
		Dim showSupplyAir As Boolean
		Dim dValue As Double

		' Enum.Parse turns the product-type string into the enum. It accepts a member name or a
		' numeric value, is case-sensitive, and throws ArgumentException for anything else.
		' DefineVariables, DefinePhotos and CreateInputDataTable repeat the same parse.
		eProductType = CType([Enum].Parse(GetType(Tools.Interchange.OrderCode.eProductGroupType), _DataObject.OrderCode.ProductType), Tools.Interchange.OrderCode.eProductGroupType)

		showSupplyAir = True

		Dim oTranslating = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		' Extra size used when wizard data is present. Picture heights grow or shrink by this
		' value and picture widths shrink by four thirds of it, e.g. 80 - 15 * 4 / 3 = 60.
		dValue = 15

		LL.Variables.Add("UEnlargeCeiling", dValue)

		Dim nTableAddHeight As Double = 0
		LL.Variables.Add("UOCTableHeight", nTableAddHeight)

		' uTop1 to uTop5 and fontsize form a top-down chain. Each one adds a fixed gap to the one
		' before, so tables, pictures and the specification stay stacked in order.
		Dim uTop1, uTop2, uTop3, uTop4, uTop5 As Double

		If eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct Then
			' Endduct with wizard data: uTop1 = 0 + 82 = 82, uTop2 = 82 + 45 = 127, uTop3 = 163,
			' fontsize = 188, uTop4 = 216, uTop5 = 239. Without wizard data: 90, 155, 191, 231,
			' 259, 282.
			uTop1 = nTableAddHeight + If(WizardDataAvailable, 33 + 49, 33 + 57)
			uTop2 = uTop1 + If(WizardDataAvailable, 30 + dValue, 65) + 0
			uTop3 = uTop2 + 36
			' In this branch fontsize follows uTop3 as in the other branch and is exported as
			' UPart4_Top.
			fontsize = uTop3 + If(WizardDataAvailable, 25, 40)
			uTop4 = fontsize + 28
			uTop5 = uTop4 + 23
		Else
			' Other types with wizard data: uTop1 = 84, uTop2 = 84 + 85 = 169, uTop3 = 169 + 55 =
			' 224 (214 for Induction, 229 for Sidewall). Without wizard data: 90, 155, 185.
			uTop1 = nTableAddHeight + If(WizardDataAvailable, 35 + 49, 33 + 57)
			uTop2 = uTop1 + If(WizardDataAvailable, 70 + dValue, 65)
			' The two trailing If terms are independent: Induction raises part 3 by 10 and
			' Sidewall lowers it by 5. No type matches both.
			uTop3 = uTop2 + If(WizardDataAvailable, 55, 30) - If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserInduction, 10, 0) + If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserSidewall, 5, 0)
			' When supply air is hidden, parts 2 and 3 collapse to 5 and 15 units below part 1,
			' replacing the values just computed.
			If (Not showSupplyAir) Then
				uTop2 = uTop1 + 5
				uTop3 = uTop2 + 10
			End If
			' Example for a non-wizard type other than Induction: 185 + 40 = 225, so uTop4 = 255
			' and uTop5 = 280. Induction subtracts a further 10 here on top of its earlier 10.
			fontsize = uTop3 + If(WizardDataAvailable, 25, 40) - If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserInduction, 10, 0)
			uTop4 = fontsize + 30
			uTop5 = uTop4 + 25
		End If
		'****************************************************************************
		' set top part vars
		LL.Variables.Add("UPart1_Top", uTop1)
		LL.Variables.Add("UPart2_Top", uTop2)
		LL.Variables.Add("UPart3_Top", uTop3)
		LL.Variables.Add("UPart4_Top", fontsize)
		'****************************************************************************

		Dim headline1_show As Boolean = True
		Dim headline2_show As Boolean = True

		'****************************************************************************
		' set picture and headline
		LL.Variables.Add("Picture_1Titel.Left", 17)
		' The title sits 7 units above its picture's band. Endduct with wizard data uses uTop3,
		' other wizard cases use uTop2, and all others use uTop1, e.g. 90 - 7 = 83 without wizard
		' data.
		LL.Variables.Add("Picture_1Titel.Top", If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct And WizardDataAvailable, uTop3, If(WizardDataAvailable, uTop2, uTop1)) - 7)
		LL.Variables.Add("Picture_1Titel.Width", 80 - If(WizardDataAvailable, dValue * 4 / 3, 0))

		' With wizard data the second title becomes a narrow strip at the left edge, 7 wide and 75
		' high. Without it, it is a normal 80 by 7 title in the right column.
		LL.Variables.Add("Picture_2Titel.Left", If(WizardDataAvailable, 17, 112))
		LL.Variables.Add("Picture_2Titel.Top", uTop1 - If(WizardDataAvailable, 0, 5))
		LL.Variables.Add("Picture_2Titel.Width", If(WizardDataAvailable, 7, 80))
		LL.Variables.Add("Picture_2Titel.Height", If(WizardDataAvailable, 60 + dValue, 7))

		LL.Variables.Add("Picture_3Titel.Show", eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct And WizardDataAvailable)
		LL.Variables.Add("Picture_3Titel.Left", 112)
		LL.Variables.Add("Picture_3Titel.Top", If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct And WizardDataAvailable, uTop3, If(WizardDataAvailable, uTop2, uTop1)) - 5)
		LL.Variables.Add("Picture_3Titel.Width", 80 - If(WizardDataAvailable, dValue * 4 / 3, 0))

		LL.Variables.Add("Acoustics_Titel.Show", False)
		LL.Variables.Add("Acoustics_Titel.Left", 112)
		LL.Variables.Add("Acoustics_Titel.Top", uTop1 - 5)
		LL.Variables.Add("Acoustics_Titel.Width", 80)
		LL.Variables.Add("Acoustics_Titel.Height", 7)

		LL.Variables.Add("Picture_1.Left", 17)
		' Without wizard data this picture uses a fixed top of 88 instead of the offset chain.
		LL.Variables.Add("Picture_1.Top", If(WizardDataAvailable, If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct, uTop3, uTop2), 88))
		LL.Variables.Add("Picture_1.Width", 80 - If(WizardDataAvailable, dValue * 4 / 3, 0))
		LL.Variables.Add("Picture_1.Height", 60 - If(WizardDataAvailable, dValue, 0))
		LL.Variables.Add("Picture_1.DrawBitmap", True)

		LL.Variables.Add("Picture_2.Left", If(WizardDataAvailable, 22, 112))
		' Extract places the arrangement picture 17 above part 1. Other types place it at part 1
		' with wizard data, or 6 above it without. With wizard data the width below is 40 + 15 * 3
		' / 4 = 51.25.
		LL.Variables.Add("Picture_2.Top", If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserExtract, uTop1 - 17, If(WizardDataAvailable, uTop1, uTop1 - 6)))
		LL.Variables.Add("Picture_2.Width", If(WizardDataAvailable, 40 + dValue * 3 / 4, 80))
		LL.Variables.Add("Picture_2.Height", 60 + If(WizardDataAvailable, dValue, 12))
		LL.Variables.Add("Picture_2.DrawBitmap", False)

		LL.Variables.Add("Picture_3.Left", 112)
		LL.Variables.Add("Picture_3.Top", If(WizardDataAvailable, uTop3, uTop2))
		LL.Variables.Add("Picture_3.Width", 80 - If(WizardDataAvailable, dValue * 4 / 3, 0))
		LL.Variables.Add("Picture_3.Height", 60 - If(WizardDataAvailable, dValue, 0))
		LL.Variables.Add("Picture_3.DrawBitmap", False)

		LL.Variables.Add("DataTable0.Show", True)
		' The property table moves to the right column when wizard data takes the left one.
		LL.Variables.Add("DataTable0.Left", If(WizardDataAvailable, 112, 17))
		LL.Variables.Add("DataTable0.Top", uTop2)
		LL.Variables.Add("DataTable0.Width", 80)
		LL.Variables.Add("DataTable0.Height", 30)
		LL.Variables.Add("DataTable0.ShowGrid", False)
		LL.Variables.Add("DataTable0.HeaderShow", False)
		LL.Variables.Add("DataTable0.HeaderAlign", 0)
		LL.Variables.Add("DataTable0.HeaderWidth", 80)
		LL.Variables.Add("DataTable0.NameWidth", 52)
		LL.Variables.Add("DataTable0.NameShow", True)
		LL.Variables.Add("DataTable0.ValueWidth", 30)
		LL.Variables.Add("DataTable0.ValueShow", True)

		Dim showTable1 As Boolean = False
		Dim showTable2 As Boolean = False

		LL.Variables.Add("DataTable1.Show", showTable1)
		LL.Variables.Add("DataTable1.Left", If(headline2_show, 17, 112))
		LL.Variables.Add("DataTable1.Top", uTop1)
		LL.Variables.Add("DataTable1.Width", 80)
		LL.Variables.Add("DataTable1.Height", 40)
		LL.Variables.Add("DataTable1.ShowGrid", False)
		' VB's And binds tighter than Or, so the header shows for Endduct while headline1_show
		' holds, and for Induction regardless of the flag.
		LL.Variables.Add("DataTable1.HeaderShow", eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct And headline1_show Or eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserInduction)
		LL.Variables.Add("DataTable1.HeaderAlign", 0)
		LL.Variables.Add("DataTable1.HeaderWidth", 80)
		LL.Variables.Add("DataTable1.NameWidth", 52)
		LL.Variables.Add("DataTable1.NameShow", True)
		LL.Variables.Add("DataTable1.ValueWidth", 30)
		LL.Variables.Add("DataTable1.ValueShow", True)


		LL.Variables.Add("DataTable2.Show", showTable2)
		LL.Variables.Add("DataTable2.Left", 112)
		' With both headline flags fixed True above, this resolves to fontsize with wizard data
		' and to uTop3 without it. uTop1 + 20 applies only when wizard data and headline1_show are
		' both False.
		LL.Variables.Add("DataTable2.Top", If(WizardDataAvailable And headline1_show, fontsize, If(WizardDataAvailable Or headline1_show, uTop3, uTop1 + 20)))
		LL.Variables.Add("DataTable2.Width", 80)
		LL.Variables.Add("DataTable2.Height", 40)
		LL.Variables.Add("DataTable2.ShowGrid", False)
		LL.Variables.Add("DataTable2.HeaderShow", eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct And headline2_show Or eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserInduction)
		LL.Variables.Add("DataTable2.HeaderAlign", 0)
		LL.Variables.Add("DataTable2.HeaderWidth", 80)
		LL.Variables.Add("DataTable2.NameWidth", 52)
		LL.Variables.Add("DataTable2.NameShow", True)
		LL.Variables.Add("DataTable2.ValueWidth", 30)
		LL.Variables.Add("DataTable2.ValueShow", True)

		LL.Variables.Add("DataTable3.Show", False)
		LL.Variables.Add("DataTable3.Left", 0)
		LL.Variables.Add("DataTable3.Top", 0)
		LL.Variables.Add("DataTable3.Width", 0)
		LL.Variables.Add("DataTable3.Height", 0)
		LL.Variables.Add("DataTable3.ShowGrid", False)
		LL.Variables.Add("DataTable3.HeaderShow", False)
		LL.Variables.Add("DataTable3.HeaderAlign", 0)
		LL.Variables.Add("DataTable3.HeaderWidth", 0)
		LL.Variables.Add("DataTable3.NameWidth", 0)
		LL.Variables.Add("DataTable3.NameShow", False)
		LL.Variables.Add("DataTable3.ValueWidth", 0)
		LL.Variables.Add("DataTable3.ValueShow", False)

		LL.Variables.Add("DataTable4.Show", False)
		LL.Variables.Add("DataTable4.Left", 0)
		LL.Variables.Add("DataTable4.Top", 0)
		LL.Variables.Add("DataTable4.Width", 0)
		LL.Variables.Add("DataTable4.Height", 0)
		LL.Variables.Add("DataTable4.ShowGrid", False)
		LL.Variables.Add("DataTable4.HeaderShow", False)
		LL.Variables.Add("DataTable4.HeaderAlign", 0)
		LL.Variables.Add("DataTable4.HeaderWidth", 0)
		LL.Variables.Add("DataTable4.NameWidth", 0)
		LL.Variables.Add("DataTable4.NameShow", False)
		LL.Variables.Add("DataTable4.ValueWidth", 0)
		LL.Variables.Add("DataTable4.ValueShow", False)

		'****************************************************************************
		' set result table
		LL.Variables.Add("ResultFirstTable.Show", True)
		LL.Variables.Add("ResultFirstTable.ShowGrid", True)

		' The English captions are passed through the translator, so they serve as translation
		' keys. The same holds for every Translate call below.
		LL.Variables.Add("ResultFirstTable.Header", If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct, oTranslating.Translate("End duct mounted"), oTranslating.Translate("Acoustic Data - Supply air")))
		LL.Variables.Add("ResultFirstTable.Left", 17)
		' Induction and Endduct place the result tables at uTop4 with wizard data and at fontsize
		' without it. Other types use uTop3, e.g. 224 for Extract with wizard data.
		LL.Variables.Add("ResultFirstTable.Top", If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserInduction Or eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct, If(WizardDataAvailable And headline1_show And headline2_show, uTop4, fontsize), uTop3))
		LL.Variables.Add("ResultFirstTable.Width", 80)
		LL.Variables.Add("ResultFirstTable.NameWidth", 31)
		' Endduct widens the first value column: (0 + 6) + 12 = 18 while headline2_show is True,
		' or 36 if it were False. Other types keep 12.
		LL.Variables.Add("ResultFirstTable.par1Width", If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct, (If(headline2_show, 0, 18) + 6), 0) + 12.0)
		LL.Variables.Add("ResultFirstTable.par1Show", If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct, headline1_show, True))
		LL.Variables.Add("ResultFirstTable.par2Width", If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct, (If(headline1_show, 0, 18) + 6), 0) + 12.0)
		LL.Variables.Add("ResultFirstTable.par2Show", If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct, headline2_show, True))
		' The third value column, the 25 percent figures, is shown for every type except Endduct.
		LL.Variables.Add("ResultFirstTable.par3Show", (eProductType <> Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct))

		LL.Variables.Add("ResultSecondTable.Show", True)
		LL.Variables.Add("ResultSecondTable.ShowGrid", True)

		LL.Variables.Add("ResultSecondTable.Left", If(bIsOneResultTable, 17, 112))
		LL.Variables.Add("ResultSecondTable.Top", If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserInduction Or eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct, If(WizardDataAvailable And headline1_show And headline2_show, uTop4, fontsize), uTop3))
		LL.Variables.Add("ResultSecondTable.Width", 80)

		LL.Variables.Add("ResultSecondTable.NameShow", True)
		LL.Variables.Add("ResultSecondTable.NameWidth", 31)

		' Registers blank defaults for Header1 to Header9 and for par1 to par8. The par series
		' stops at 8 because the acoustic table has columns par1 to par8. Header1 and par1 to par3
		' are registered again below with real values.
		For nPos As Integer = 1 To 9
			LL.Variables.Add(String.Format("ResultSecondTable.Header{0}", nPos), "")
			LL.Variables.Add(String.Format("ResultSecondTable.Header{0}Width", nPos), 0)
			LL.Variables.Add(String.Format("ResultSecondTable.Header{0}Show", nPos), False)
			If nPos < 9 Then
				LL.Variables.Add(String.Format("ResultSecondTable.par{0}Width", nPos), 0)
				LL.Variables.Add(String.Format("ResultSecondTable.par{0}Show", nPos), False)
				LL.Variables.Add(String.Format("ResultSecondTable.par{0}Bold", nPos), False)
			End If
		Next nPos


		' Extract gets a two-part translated caption, Endduct the side-duct caption, and every
		' other type the extract-air acoustic caption.
		If eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserExtract Then
			LL.Variables.Add("ResultSecondTable.Header1", oTranslating.Translate("Extract air") + " (" + oTranslating.Translate("optimized air control blades settings") + ")")
		Else
			If eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct Then
				LL.Variables.Add("ResultSecondTable.Header1", oTranslating.Translate("Side duct mounted"))
			Else
				LL.Variables.Add("ResultSecondTable.Header1", oTranslating.Translate("Acoustic Data - Extract air"))
			End If
		End If
		LL.Variables.Add("ResultSecondTable.Header1Width", 80)
		LL.Variables.Add("ResultSecondTable.Header1Show", True)

		LL.Variables.Add("ResultSecondTable.par1Width", If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct, (If(headline2_show, 0, 18) + 6), 0) + 12.0)
		LL.Variables.Add("ResultSecondTable.par1Show", True)
		LL.Variables.Add("ResultSecondTable.par2Width", If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct, (If(headline1_show, 0, 18) + 6), 0) + 12.0)
		LL.Variables.Add("ResultSecondTable.par2Show", True)
		LL.Variables.Add("ResultSecondTable.par3Width", 12.0)
		LL.Variables.Add("ResultSecondTable.par3Show", True)

		' The layout block is shown only with wizard data. It is 72 high in that case and 32
		' otherwise.
		LL.Variables.Add("layout.Show", WizardDataAvailable)
		LL.Variables.Add("layout.Align", 2)
		LL.Variables.Add("layout.Left", 65)
		LL.Variables.Add("layout.Top", uTop1)
		LL.Variables.Add("layout.Width", 42)
		LL.Variables.Add("layout.Height", If(WizardDataAvailable, 72, 32))

		Dim showXCube1Table As Boolean = True

		' Select Case on a True value picks the first Case whose expression is True. Since
		' showSupplyAir is True, Endduct follows wizard availability. Extract matches a Case with
		' no body and keeps the default False, and every other type gets True.
		Dim showLayoutValues As Boolean
		Select Case showXCube1Table
			Case Not showSupplyAir
				showLayoutValues = False
			Case eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct
				showLayoutValues = WizardDataAvailable
			Case eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserExtract
			Case Else
				showLayoutValues = True
		End Select

		LL.Variables.Add("layoutValues.Show", showLayoutValues)
		LL.Variables.Add("layoutValues.Left", 113)
		LL.Variables.Add("layoutValues.Top", uTop2)
		LL.Variables.Add("layoutValues.Width", 80)

		LL.Variables.Add("DataTable1.Height", 65)

		Dim oSettings = ServiceLocator.Current.GetInstance(Of ISettingsService)()

		LL.Variables.Add("Specification.Show", True)
		LL.Variables.Add("Specification.Left", 17)
		' The specification goes below the result tables: uTop5 or uTop4 for Induction and
		' Endduct, and fontsize for other types.
		LL.Variables.Add("Specification.Top", If(eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserInduction Or eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct, If(WizardDataAvailable And headline1_show And headline2_show, uTop5, uTop4), fontsize))

		LL.Variables.Add("InfoText.Top", 0)

	End Sub

	''' <summary>
	''' Registers the text variables: placeholder bitmaps, translated titles and headers, and the
	''' layout text built from the throw distance and the spacing in the active unit system.
	''' </summary>
	Protected Overrides Sub DefineVariables(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)
		Dim oSettings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
		' The unit settings, fetched with Nothing as the argument, supply the system-of-units
		' shortcut that clsUnits uses to convert and label values.
		Dim oSettingsUnit = oSettings.GetSettings(Of SettingsUnitsData)(Nothing)

		Dim newUnits = New clsUnits(oSettingsUnit.SystemOfUnitsShortCut)
		Dim oTranslating = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		Dim eProductType = CType([Enum].Parse(GetType(Tools.Interchange.OrderCode.eProductGroupType), _DataObject.OrderCode.ProductType), Tools.Interchange.OrderCode.eProductGroupType)

		' Each 1x1 bitmap gives a picture slot a valid image object. DefinePhotos registers the
		' real diffuser bitmap under Picture_1.Bitmap.
		LL.Variables.Add("Picture_1.Bitmap", New Bitmap(1, 1))
		LL.Variables.Add("Picture_2.Bitmap", New Bitmap(1, 1))
		LL.Variables.Add("Picture_3.Bitmap", New Bitmap(1, 1))

		LL.Variables.Add("DiffuserType", eProductType)

		'***************************************************
		' set diffuser description
		Dim sDiffDesc = ""

		'***************************************************
		' set headers
		LL.Variables.Add("DataTable0.Header", "")
		' sDiffDesc is never filled, so DataTable1 gets an empty header.
		LL.Variables.Add("DataTable1.Header", sDiffDesc)
		LL.Variables.Add("DataTable1.HeaderValue", "")
		LL.Variables.Add("DataTable2.Header", oTranslating.Translate("Heating"))
		LL.Variables.Add("DataTable2.HeaderValue", "")
		LL.Variables.Add("DataTable3.Header", "")
		LL.Variables.Add("DataTable3.HeaderValue", "")
		LL.Variables.Add("DataTable4.Header", "")
		LL.Variables.Add("DataTable4.HeaderValue", "")
		' PictureTitleGrilles returns an untranslated English key, and the translation happens
		' here.
		LL.Variables.Add("Picture_1Titel.Text", oTranslating.Translate(PictureTitleGrilles()))

		Dim sValueTemp As String

		' With wizard data the diagram title names the wizard results. Otherwise it names heating
		' for Endduct, the grilles arrangement for Sidewall and the diffusers arrangement for all
		' other types.
		If WizardDataAvailable Then
			sValueTemp = oTranslating.Translate("Room wizard results")
		Else
			If eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct Then
				sValueTemp = oTranslating.Translate("Heating")
			ElseIf eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserSidewall Then
				sValueTemp = oTranslating.Translate("Grilles arrangement")
			Else
				sValueTemp = oTranslating.Translate("Diffusers arrangement")
			End If

		End If

		LL.Variables.Add("Picture_2Titel.Text", sValueTemp)    ' diagram title

		LL.Variables.Add("Picture_3Titel.Text", oTranslating.Translate("Heating"))
		LL.Variables.Add("Acoustics_Titel.Text", "")

		LL.Variables.Add("DataTableXCube1.Header", oTranslating.Translate("Pre heater"))
		LL.Variables.Add("DataTableXCube1.HeaderValue1", oTranslating.Translate("Supply air"))
		LL.Variables.Add("DataTableXCube1.HeaderValue2", "")
		LL.Variables.Add("DataTableXCube1.HeaderValue3", "")

		'***************************************************
		' write text in layout values part
		Dim textText As String = ""

		' The text pieces are joined with ¶. The first piece carries the throw distance L,
		' labelled with or without ceiling effect and converted to the chosen length unit with a
		' space before the unit label.
		If _DataObject.WithCeilingEffect Then
			textText &= oTranslating.Translate("with ceiling effect") & "¶" & oTranslating.Translate("L") & " = " & newUnits.valueWithUnitsToString(_DataObject.DistanceL.Value, clsUnits.eUnit.Length, " ")
		Else
			textText &= oTranslating.Translate("Throw distance") & " " & oTranslating.Translate("L") & " = " & newUnits.valueWithUnitsToString(_DataObject.DistanceL.Value, clsUnits.eUnit.Length, " ")
		End If

		' When HasArrangement is True, the single-arrangement text is written. When it is False,
		' the spacing b between two grilles is written instead.
		If _DataObject.HasArrangement Then
			textText &= "¶" & oTranslating.Translate("single grille arrangement")
		Else
			textText &= "¶" & oTranslating.Translate("Spacing between two grilles") & " " & oTranslating.Translate("b") & " = " & newUnits.valueWithUnitsToString(_DataObject.DistanceB.Value, clsUnits.eUnit.Length, " ")
		End If

		LL.Variables.Add("layoutValues.Text", textText)

		'*****************************************************
		' Set variables for infotext in Layout and Connections
		LL.Variables.Add("ShowInfoText", False)
		LL.Variables.Add("InfoText", String.Empty)
		LL.Variables.Add("IsTitleSite", False)
		'***************************************************
		' Set variables for firstsite
		LL.Variables.Add("IsPreliminarySite", False)

	End Sub

	''' <summary>
	''' Chooses photo keys for the product type and lets matching media entries replace the default
	''' file names. It then resolves all names to paths, registers them, and loads the diffuser
	''' image into the owned bitmap.
	''' </summary>
	Protected Overrides Sub DefinePhotos(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)
		Dim eProductType As Tools.Interchange.OrderCode.eProductGroupType
		Dim sPatternPicture As String = ""
		Dim sDiffuserPicture As String = ""
		Dim sArrangementPicture As String = ""
		Dim sPatternPictureKey As String = ""
		Dim sDiffuserPictureKey As String = ""
		Dim sArrangementPictureKey As String = ""
		Dim xgdata As XGrilleData

		xgdata = TryCast(Me.DataObject, XGrilleData)
		eProductType = CType([Enum].Parse(GetType(Tools.Interchange.OrderCode.eProductGroupType), _DataObject.OrderCode.ProductType), Tools.Interchange.OrderCode.eProductGroupType)

		' CeilingTrack, XCube and Induction use the fixed keys S and T. AirGrilles uses the series
		' as pattern key, default file names, and T-MDE or T-ODE depending on ceiling effect.
		' Extract and Endduct leave every key and name empty.
		Select Case eProductType
			Case Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserCeilingTrack, Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserXCube, Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserInduction
				sDiffuserPictureKey = "S"
				sArrangementPictureKey = "T"

			Case Tools.Interchange.OrderCode.eProductGroupType.AirGrilles
				sPatternPictureKey = _DataObject.OrderCode.Serie
				sDiffuserPicture = "grilles_airflow.png"
				sArrangementPicture = "grilles_arrangement.png"

				If _DataObject.WithCeilingEffect Then
					sDiffuserPictureKey = "T-MDE"
				Else
					sDiffuserPictureKey = "T-ODE"
				End If

			Case Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserExtract
			Case Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserEndduct

		End Select

		' For each medium of the series that has a PhotoKey, a case-insensitive key match with a
		' non-blank small file replaces the name with that file in lower case. Later matches
		' overwrite earlier ones, and an empty key matches only an empty PhotoKey.
		For Each medium As MediumLegacy In MyBase.GetMedia(xgdata.OrderCode.Serie)
			If Not (medium Is Nothing) AndAlso Not (medium.PhotoKey Is Nothing) Then
				Dim photoKey As String = medium.PhotoKey
				If photoKey.Equals(sPatternPictureKey, StringComparison.InvariantCultureIgnoreCase) AndAlso Not String.IsNullOrWhiteSpace(medium.FileSmall) Then
					sPatternPicture = medium.FileSmall.ToLowerInvariant()
				End If
				If photoKey.Equals(sDiffuserPictureKey, StringComparison.InvariantCultureIgnoreCase) AndAlso Not String.IsNullOrWhiteSpace(medium.FileSmall) Then
					sDiffuserPicture = medium.FileSmall.ToLowerInvariant()
				End If
				If photoKey.Equals(sArrangementPictureKey, StringComparison.InvariantCultureIgnoreCase) AndAlso Not String.IsNullOrWhiteSpace(medium.FileSmall) Then
					sArrangementPicture = medium.FileSmall.ToLowerInvariant()
				End If
			End If
		Next

		' The logo path is built as Data\LOGO.wmf under the application startup folder.
		Dim logoPath As String = System.IO.Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName, "Data\LOGO.wmf")

		sPatternPicture = MyBase.GetMediaPathLegacy(sPatternPicture)
		sDiffuserPicture = MyBase.GetMediaPathLegacy(sDiffuserPicture)
		sArrangementPicture = MyBase.GetMediaPathLegacy(sArrangementPicture)

		LL.Variables.Add("LogoPath", logoPath)
		LL.Variables.Add("Picture_0.Path", sPatternPicture)
		LL.Variables.Add("Picture_0.Show", True)
		LL.Variables.Add("Picture_1.Path", sDiffuserPicture)
		LL.Variables.Add("Picture_1.Show", True)
		LL.Variables.Add("Picture_2.Path", sArrangementPicture)
		LL.Variables.Add("Picture_2.Show", False)
		LL.Variables.Add("Picture_3.Path", sArrangementPicture)
		LL.Variables.Add("Picture_3.Show", False)
		LL.Variables.Add("IsPreliminarySite", False)

		' The previous bitmap is disposed before being replaced, so repeated calls keep only one
		' image open. The Bitmap constructor throws if the resolved path does not name a readable
		' image file.
		If Me._DiffuserBitmap IsNot Nothing Then Me._DiffuserBitmap.Dispose()
		Me._DiffuserBitmap = New Bitmap(sDiffuserPicture)
		LL.Variables.Add("Picture_1.Bitmap", Me._DiffuserBitmap)
		LL.Variables.Add("Picture_1.DrawBitmap", False)

	End Sub

	''' <summary>
	''' Builds the two-column Parameter/Value table of input and result figures. Most numeric values
	''' are multiplied by the unit's Factor, formatted with Format(unit, -1), and followed by a
	''' space and Unit(unit).
	''' </summary>
	Protected Overrides Function CreateInputDataTable(ByVal ll As ListLabel,
													  ByVal WizardDataAvailable As Boolean) As DataTable
		Dim settingsSvc = ServiceLocator.Current.GetInstance(Of ISettingsService)()
		Dim settingsUnit = settingsSvc.GetSettings(Of SettingsUnitsData)(Nothing)

		Dim newUnits = New clsUnits(settingsUnit.SystemOfUnitsShortCut)
		Dim oTranslating = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		Dim oRow As DataRow

		Dim DataTable As DataTable = New DataTable("InputDataTable")
		Dim eProductType = CType([Enum].Parse(GetType(Tools.Interchange.OrderCode.eProductGroupType), _DataObject.OrderCode.ProductType), Tools.Interchange.OrderCode.eProductGroupType)

		With DataTable.Columns
			.Add("Parameter", Type.GetType("System.String"))
			.Add("Value", Type.GetType("System.String"))
		End With

		Dim usedUnits As Tools.Interchange.clsUnits = newUnits

		'**************************************
		oRow = DataTable.NewRow()
		oRow("Parameter") = oTranslating.Translate("Volume flow") & " " & "V:"
		' For Extract the row is still added, but Value is never assigned, so it holds DBNull.
		If Not eProductType = Tools.Interchange.OrderCode.eProductGroupType.AirDiffuserExtract Then
			oRow("Value") = usedUnits.valueWithUnitsToString(_DataObject.AirVolumeflow.Value, clsUnits.eUnit.VolumeFlowRound, " ")
		End If
		DataTable.Rows.Add(oRow)
		'**************************************
		oRow = DataTable.NewRow()
		oRow("Parameter") = oTranslating.Translate("Temperature difference") & " " & "Δt{z}:"
		oRow("Value") = String.Concat((_DataObject.DeltaTemperatureZ.Value * usedUnits.Factor(clsUnits.eUnit.DeltaTemperature)).ToString(usedUnits.Format(clsUnits.eUnit.DeltaTemperature, -1)), " ", usedUnits.Unit(clsUnits.eUnit.DeltaTemperature))
		DataTable.Rows.Add(oRow)

		'**************************************
		oRow = DataTable.NewRow()
		oRow("Parameter") = oTranslating.Translate("Effective air velocity") &
			" " & "v{Geo}" & ":"
		oRow("Value") = String.Concat((_DataObject.ResultVelocityGeometrisch.Value * usedUnits.Factor(clsUnits.eUnit.VelocityRound)).ToString(usedUnits.Format(clsUnits.eUnit.VelocityRound, -1)), " ", usedUnits.Unit(clsUnits.eUnit.VelocityRound))
		DataTable.Rows.Add(oRow)

		'**************************************
		oRow = DataTable.NewRow()
		oRow("Parameter") = oTranslating.Translate("Temperature difference") &
			" " & "Δt{L}" & ":"
		oRow("Value") = String.Concat((_DataObject.ResultDeltaTemperatureL.Value * usedUnits.Factor(clsUnits.eUnit.DeltaTemperature)).ToString(usedUnits.Format(clsUnits.eUnit.DeltaTemperature, -1)), " ", usedUnits.Unit(clsUnits.eUnit.DeltaTemperature))
		DataTable.Rows.Add(oRow)

		'**************************************

		oRow = DataTable.NewRow()
		oRow("Parameter") = oTranslating.Translate("Induction") & " " & "i" & ":"
		' Induction is printed with no decimal places, rounded by the "0" format string.
		oRow("Value") = _DataObject.Induction.ToString("0")
		DataTable.Rows.Add(oRow)


		'**************************************
		oRow = DataTable.NewRow()
		oRow("Parameter") = oTranslating.Translate("Max. air velocity") & " " & "v{L}" & ":"
		' Velocities below 0.1 are printed as "<" followed by 0.1 converted to the active unit. A
		' value such as 0.04 therefore shows the converted limit rather than its own figure.
		If _DataObject.ResultVelocityDistanceL.Value < 0.1 Then
			oRow("Value") = String.Concat("<", (0.1 * usedUnits.Factor(clsUnits.eUnit.VelocityRound)).ToString(usedUnits.Format(clsUnits.eUnit.VelocityRound, -1)), " ", usedUnits.Unit(clsUnits.eUnit.VelocityRound))
		Else
			oRow("Value") = String.Concat((_DataObject.ResultVelocityDistanceL.Value * usedUnits.Factor(clsUnits.eUnit.VelocityRound)).ToString(usedUnits.Format(clsUnits.eUnit.VelocityRound, -1)), " ", usedUnits.Unit(clsUnits.eUnit.VelocityRound))
		End If
		DataTable.Rows.Add(oRow)

		'**************************************
		If _DataObject.WithCeilingEffect Then
			oRow = DataTable.NewRow()
			oRow("Parameter") = oTranslating.Translate("b{0,2}") & ":"
			oRow("Value") = String.Concat((_DataObject.ResultB02.Value * usedUnits.Factor(clsUnits.eUnit.Length)).ToString(usedUnits.Format(clsUnits.eUnit.Length, -1)), " ", usedUnits.Unit(clsUnits.eUnit.Length))
			DataTable.Rows.Add(oRow)
		Else
			oRow = DataTable.NewRow()
			oRow("Parameter") = oTranslating.Translate("Air drop at L") & ":"
			oRow("Value") = String.Concat((_DataObject.resultStrahlablenkung * usedUnits.Factor(clsUnits.eUnit.Length)).ToString(usedUnits.Format(clsUnits.eUnit.Length, -1)), " ", usedUnits.Unit(clsUnits.eUnit.Length))
			DataTable.Rows.Add(oRow)
		End If

		'**************************************
		oRow = DataTable.NewRow()
		oRow("Parameter") = oTranslating.Translate("A{Geo}") & ":"
		oRow("Value") = String.Concat((_DataObject.ResultAreaGeometrisch.Value * usedUnits.Factor(clsUnits.eUnit.AreaShort)).ToString(usedUnits.Format(clsUnits.eUnit.AreaShort, -1)), " ", usedUnits.Unit(clsUnits.eUnit.AreaShort))
		DataTable.Rows.Add(oRow)


		'**************************************

		Return DataTable
	End Function

	''' <summary>
	''' Returns a Parameter/Value1/Value2 table holding exactly one all-blank row.
	''' </summary>
	Protected Overrides Function CreateDataTable(ByVal ll As ListLabel,
												 ByVal WizardDataAvailable As Boolean) As DataTable
		Dim settingsSvc = ServiceLocator.Current.GetInstance(Of ISettingsService)()
		Dim settingsUnit = settingsSvc.GetSettings(Of SettingsUnitsData)(Nothing)

		Dim newUnits = New clsUnits(settingsUnit.SystemOfUnitsShortCut)

		Dim oRow As DataRow

		Dim DataTable As DataTable = New DataTable("DataTable")


		With DataTable.Columns
			.Add("Parameter", Type.GetType("System.String"))
			.Add("Value1", Type.GetType("System.String"))
			.Add("Value2", Type.GetType("System.String"))
		End With

		'**************************************
		oRow = DataTable.NewRow()
		oRow("Parameter") = ""
		oRow("Value1") = ""
		oRow("Value2") = ""
		DataTable.Rows.Add(oRow)

		Return DataTable

	End Function

	''' <summary>
	''' Assembles the acoustic result table. Row 0 is the header from CreateAcousticTable, rows 1
	''' and 2 are supply air, row 3 is a copy of the header, and rows 4 and 5 are exhaust air.
	''' isFirstTable is True for rows 0 to 2 and False for rows 3 to 5.
	''' </summary>
	Protected Overrides Function CreateResultDataTable(ByVal ll As ListLabel,
										ByVal WizardDataAvailable As Boolean) As DataTable

		Dim ReportTable = CreateAcousticTable(bIsOneResultTable)

		ReportTable.TableName = "ResultTable"

		' DataColumnCollection lookup by name is case-insensitive when only one column matches, so
		' "supplyair" finds the SupplyAir column before it is renamed.
		ReportTable.Columns("supplyair").ColumnName = "isFirstTable"

		Dim oSettings = ServiceLocator.Current.GetInstance(Of ISettingsService)()

		Dim AirPressureDrop_100 As String = ""
		Dim AirPressureDrop_50 As String = ""
		Dim AirPressureDrop_20 As String = ""

		Dim SoundPowerLevel_100 As String = ""
		Dim SoundPowerLevel_50 As String = ""
		Dim SoundPowerLevel_20 As String = ""

		Dim firstSoS As String = _DataObject.OrderCode.GetPart(0).GetOption(0).CurrentSignature.Presentation

		Select Case firstSoS
			Case "A", "D", "DG", "AS", "AG"
		End Select

		' Each value goes through the data object's display formatter. The *_20 locals carry the
		' 25 percent values.
		AirPressureDrop_100 = _DataObject.AirPressureDropDisplay(_DataObject.AirPressureDropSupplyAir100Percent.Value)
		SoundPowerLevel_100 = _DataObject.SoundPowerLevelDisplay(_DataObject.SoundPowerLevelSupplyAir100Percent.Value)

		AirPressureDrop_50 = _DataObject.AirPressureDropDisplay(_DataObject.AirPressureDropSupplyAir50Percent.Value)
		SoundPowerLevel_50 = _DataObject.SoundPowerLevelDisplay(_DataObject.SoundPowerLevelSupplyAir50Percent.Value)

		AirPressureDrop_20 = _DataObject.AirPressureDropDisplay(_DataObject.AirPressureDropSupplyAir25Percent.Value)
		SoundPowerLevel_20 = _DataObject.SoundPowerLevelDisplay(_DataObject.SoundPowerLevelSupplyAir25Percent.Value)

		' Rows.Add fills the columns in order: Name, then par1 to par3 with the 100, 50 and 25
		' percent values, par4 to par8 blank, then the Dim unit and the flag. Pa and dB(A) are
		' fixed labels and are not unit-converted.
		ReportTable.Rows.Add("Δp{t}", AirPressureDrop_100, AirPressureDrop_50, AirPressureDrop_20, "", "", "", "", "", "Pa", True)
		ReportTable.Rows.Add("L{WA}", SoundPowerLevel_100, SoundPowerLevel_50, SoundPowerLevel_20, "", "", "", "", "", "dB(A)", True)

		' ImportRow appends a copy of the header row at index 3. Clearing its flag gives the
		' exhaust rows their own header ahead of rows 4 and 5.
		ReportTable.ImportRow(ReportTable.Rows(0))
		ReportTable.Rows(3)("isFirstTable") = False

		AirPressureDrop_100 = _DataObject.AirPressureDropDisplay(_DataObject.AirPressureDropExhaustAir100Percent.Value)
		SoundPowerLevel_100 = _DataObject.SoundPowerLevelDisplay(_DataObject.SoundPowerLevelExhaustAir100Percent.Value)

		AirPressureDrop_50 = _DataObject.AirPressureDropDisplay(_DataObject.AirPressureDropExhaustAir50Percent.Value)
		SoundPowerLevel_50 = _DataObject.SoundPowerLevelDisplay(_DataObject.SoundPowerLevelExhaustAir50Percent.Value)

		AirPressureDrop_20 = _DataObject.AirPressureDropDisplay(_DataObject.AirPressureDropExhaustAir25Percent.Value)
		SoundPowerLevel_20 = _DataObject.SoundPowerLevelDisplay(_DataObject.SoundPowerLevelExhaustAir25Percent.Value)

		ReportTable.Rows.Add("Δp{t}", AirPressureDrop_100, AirPressureDrop_50, AirPressureDrop_20, "", "", "", "", "", "Pa", False)
		ReportTable.Rows.Add("L{WA}", SoundPowerLevel_100, SoundPowerLevel_50, SoundPowerLevel_20, "", "", "", "", "", "dB(A)", False)

		Return ReportTable

	End Function

	''' <summary>
	''' Appends one blank row to the table built by the base class. The base table must have
	''' Parameter and Value1 to Value3 columns, or these assignments throw.
	''' </summary>
	Protected Overrides Function CreateDataTableFirst(ByVal LL As ListLabel,
													  ByVal WizardDataAvailable As Boolean) As DataTable

		Dim FirstTable = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)

		Dim oRow As DataRow

		oRow = FirstTable.NewRow()
		oRow("Parameter") = ""
		oRow("Value1") = ""
		oRow("Value2") = ""
		oRow("Value3") = ""
		FirstTable.Rows.Add(oRow)

		Return FirstTable

	End Function

	''' <summary>
	''' Returns the base class table unchanged.
	''' </summary>
	Protected Overrides Function CreateDataTableXCube1(ByVal LL As ListLabel,
													   ByVal WizardDataAvailable As Boolean) As DataTable

		Return MyBase.CreateDataTableXCube1(LL, WizardDataAvailable)

	End Function

	''' <summary>
	''' Appends one blank row to the base table. That table must also have an Underline column,
	''' which is set False here.
	''' </summary>
	Protected Overrides Function CreateDataTableXCube2(ByVal LL As ListLabel,
													   ByVal WizardDataAvailable As Boolean) As DataTable

		Dim xcube2Table = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)

		Dim oRow As DataRow

		oRow = xcube2Table.NewRow()
		oRow("Parameter") = ""
		oRow("Value1") = ""
		oRow("Value2") = ""
		oRow("Value3") = ""
		oRow("Underline") = False
		xcube2Table.Rows.Add(oRow)


		Return xcube2Table

	End Function

	''' <summary>
	''' Appends one blank row to the base XCube3 table, which needs Parameter and Value1 to Value3
	''' columns.
	''' </summary>
	Protected Overrides Function CreateDataTableXCube3(ByVal LL As ListLabel,
													   ByVal WizardDataAvailable As Boolean) As DataTable

		Dim xcube3Table = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)

		Dim oRow As DataRow

		oRow = xcube3Table.NewRow()

		oRow("Parameter") = ""
		oRow("Value1") = ""
		oRow("Value2") = ""
		oRow("Value3") = ""
		xcube3Table.Rows.Add(oRow)

		Return xcube3Table

	End Function

	''' <summary>
	''' Appends one blank row to the base XCube4 table, which needs Parameter and Value1 to Value3
	''' columns.
	''' </summary>
	Protected Overrides Function CreateDataTableXCube4(ByVal LL As ListLabel,
													   ByVal WizardDataAvailable As Boolean) As DataTable

		Dim xcube4Table = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)

		Dim oRow As DataRow

		oRow = xcube4Table.NewRow()

		oRow("Parameter") = ""
		oRow("Value1") = ""
		oRow("Value2") = ""
		oRow("Value3") = ""
		xcube4Table.Rows.Add(oRow)

		Return xcube4Table

	End Function

	''' <summary>
	''' Appends one blank row to the base XCube5 table, setting only Parameter and Value1.
	''' </summary>
	Protected Overrides Function CreateDataTableXCube5(ByVal LL As ListLabel,
													   ByVal WizardDataAvailable As Boolean) As DataTable

		Dim xcube5Table = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)

		Dim oRow As DataRow

		oRow = xcube5Table.NewRow()

		oRow("Parameter") = ""
		oRow("Value1") = ""
		xcube5Table.Rows.Add(oRow)

		Return xcube5Table

	End Function

#End Region

#Region " IDisposable implementation "

	''' <summary>
	''' Drops the data reference and disposes the owned bitmap before the base class cleans up.
	''' Setting the field to Nothing keeps a second call from disposing the bitmap again.
	''' </summary>
	Public Overrides Sub Dispose()
		Me._DataObject = Nothing
		If Me._DiffuserBitmap IsNot Nothing Then
			Me._DiffuserBitmap.Dispose()
			Me._DiffuserBitmap = Nothing
		End If
		MyBase.Dispose()
	End Sub

#End Region

#Region " Private helper "

	''' <summary>
	''' Creates the acoustic table with Name, par1 to par8, Dim and a Boolean SupplyAir column. It
	''' then adds the single header row naming the damper-blade settings 100%, 50% and 25%, flagged
	''' as supply air. The ByRef flag is never assigned.
	''' </summary>
	Private Function CreateAcousticTable(Optional ByRef bIsOneAcousticTable As Boolean = False) As DataTable
		Dim oTranslating = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		Dim oSettings = ServiceLocator.Current.GetInstance(Of ISettingsService)()

		Dim ReportTable = New DataTable("AcousticTable")

		With ReportTable.Columns
			.Add("Name", Type.GetType("System.String"))
			.Add("par1", Type.GetType("System.String"))
			.Add("par2", Type.GetType("System.String"))
			.Add("par3", Type.GetType("System.String"))
			.Add("par4", Type.GetType("System.String"))
			.Add("par5", Type.GetType("System.String"))
			.Add("par6", Type.GetType("System.String"))
			.Add("par7", Type.GetType("System.String"))
			.Add("par8", Type.GetType("System.String"))
			.Add("Dim", Type.GetType("System.String"))
			.Add("SupplyAir", Type.GetType("System.Boolean"))
		End With

		Dim oRow = ReportTable.NewRow()

		'********************************************************
		oRow("Name") = oTranslating.Translate("Damper blade")
		oRow("par1") = "100%"
		oRow("par2") = "50%"
		oRow("par3") = "25%"

		oRow("SupplyAir") = True
		ReportTable.Rows.Add(oRow)

		'********************************************************

		Return ReportTable

	End Function

	''' <summary>
	''' The options table comes straight from the data object's own CreateOptionsTable.
	''' </summary>
	Protected Overrides Function CreateOptionsTable(Optional ByVal target As EOptionTableTarget = EOptionTableTarget.XML) As DataTable

		Return _DataObject.CreateOptionsTable()

	End Function

	''' <summary>
	''' Returns an untranslated caption key chosen by ceiling effect. DefineVariables translates it
	''' for Picture_1Titel.Text.
	''' </summary>
	Private Function PictureTitleGrilles() As String
		Dim Result As String

		Select Case _DataObject.WithCeilingEffect
			Case True
				Result = "Installation with ceiling effect"
			Case Else
				Result = "Installation without ceiling effect"
		End Select

		Return Result
	End Function


#End Region
End Class
