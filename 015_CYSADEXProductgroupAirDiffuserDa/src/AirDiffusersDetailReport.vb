' Builds the detail report for one air diffuser selection by filling the ListLabel object with
' named layout and text variables and by returning the DataTables its template binds to.
' DefineLayout stacks up to six vertical section offsets, which depend on the product group, the
' air direction, the operating mode and WizardDataAvailable, and places every picture, table and
' text block relative to them. DefineVariables adds headings and the formatted layout-distance
' text. DefinePhotos turns the order code into photo keys and resolves image paths from the media
' list, while the Create… functions build the input, result and acoustic tables. Every method
' reads the same _DataObject and derives the product type and cooling/heating flags on its own, so
' a change to a branching rule usually has to be repeated in several methods.
Option Strict On
Imports evrilix.ListLabel23
Imports CommonServiceLocator
Imports System.Drawing
Imports System.IO
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports Tools
Imports Tools.Interchange

''' <summary>
''' Report for a single AirDiffusersData instance. The base class gets the settings and translation
''' services at construction, and each override here supplies product-specific variables or tables.
''' </summary>
Public Class AirDiffusersDetailReport
	Inherits CYSADEX.Core.ProductData.ProductDataDetailReportBase

	''' <summary>
	''' Source of every value in the report. Dispose sets it to Nothing, so any override that runs
	''' after disposal fails on its first member access.
	''' </summary>
	Private _DataObject As AirDiffusersData
	''' <summary>
	''' Handed to CreateAcousticTable when the acoustic table is built, and read in DefineLayout to
	''' move the second result table from x = 112 to the left picture column. Nothing in this class
	''' sets it to True.
	''' </summary>
	Private bIsOneResultTable As Boolean

#Region "constructor"
	''' <summary>
	''' The data object is stored as given and is not checked here. A Nothing value surfaces later
	''' as a NullReferenceException in the first override that reads AirDiffusersOrdercode.
	''' </summary>
	Public Sub New(ByVal value As AirDiffusersData)
		' Both services come from the global service locator, so a locator must be configured
		' before any report is constructed.
		MyBase.New(ServiceLocator.Current.GetInstance(Of ISettingsService)(), ServiceLocator.Current.GetInstance(Of ITranslatingService)())
		Me._DataObject = value
	End Sub
#End Region

#Region "implementation of CYSADEX.Base.DataReportBase"
	''' <summary>
	''' Exposes the typed data object through the base-class interface. DefinePhotos casts it back
	''' to ProductData to reach the order code for the media lookup.
	''' </summary>
	Public Overrides ReadOnly Property DataObject() As IProductData
		Get
			Return Me._DataObject
		End Get
	End Property
#End Region


#Region "implementation of CYSADEX.Base.ReportBase"

	''' <summary>
	''' Computes the section offsets first and then adds position, size, visibility and header
	''' variables for every picture, data table, result table and text block. Only UPart1_Top to
	''' UPart4_Top are published as variables. UPart5_Top and UPart6_Top are used only to place the
	''' result tables and the specification block.
	''' </summary>
	Protected Overrides Sub DefineLayout(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)
		' Layout
		Dim UPart1_Top As Double
		Dim UPart2_Top As Double
		Dim UPart3_Top As Double
		Dim UPart4_Top As Double
		Dim UPart5_Top As Double
		Dim UPart6_Top As Double

		' Left edge of the first column. The second column starts at the literal 112 used
		' throughout this method.
		Const ULeftPicture As Integer = 17
		Const ULeftTitlePicture As Integer = 17

		' The product group chooses most branches below: pendant, displacement, radial, swing,
		' slot and ceiling types each get their own offsets.
		Dim eDiffuserType As OrderCode.eProductGroupType = _DataObject.AirDiffusersOrdercode.ProductType
		' Vertical and Selectable directions both count as vertical. For any other direction the
		' non-pendant branch collapses sections two and three, and layoutValues.Show becomes
		' False.
		Dim bVertical = _DataObject.AirDiffusersOrdercode.Airdirection = Zalnero.eAirDirection.Vertical OrElse
			_DataObject.AirDiffusersOrdercode.Airdirection = Zalnero.eAirDirection.Selectable
		Dim translationSvc = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		With LL

			' Extra height given to the picture area when wizard data is present. Pictures shrink
			' by the same amount, with widths reduced by 4/3 of it, so 80 by 60 becomes 60 by 45
			' and the 4:3 ratio is kept.
			Dim UEnlargeCeiling As Double = 15
			.Variables.Add("UEnlargeCeiling", UEnlargeCeiling)

			' The options table pushes the page down only when it is long enough. With 5 rows,
			' 3.4·5 − 44 = −27, so the floor −17 wins. From 8 rows on the table grows the offset:
			' 8 rows give −16.8 and 10 rows give −10.
			Dim UOCTableHeight As Double = Enumerable.Max(New Double() {-17, 3.4 * m_dtOCOptionsTable.Rows.Count - 44})
			.Variables.Add("UOCTableHeight", UOCTableHeight)

			' Worked offsets for a pendant with wizard data and at most 7 option rows: UPart1 =
			' −17 + 82 = 65, UPart2 = 65 + 45 = 110, UPart3 = 146, UPart4 = 146 + 46 = 192, UPart5
			' = 220, UPart6 = 243. Without wizard data and not in CoolingHeating, UPart4 drops by
			' 38 to 176.
			If eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant Then

				'OC + Luftvorzug
				UPart1_Top = UOCTableHeight + If(WizardDataAvailable, 82, 90)
				'DiffuserFigure + Schematic side view
				UPart2_Top = UPart1_Top + If(WizardDataAvailable, 30 + UEnlargeCeiling, 65) + 0
				'Acoustics + Heating
				UPart3_Top = UPart2_Top + 36
				'DataTable5
				UPart4_Top = UPart3_Top + If(WizardDataAvailable, 61 - UEnlargeCeiling, 40) +
					If(Not WizardDataAvailable And Not _DataObject.CoolHeatOperationID = CoolHeatOperation.CoolingHeating, -38, 0)
				'Heating
				UPart5_Top = UPart4_Top + 28
				'Layout
				UPart6_Top = UPart5_Top + 23
			Else
				'OC + Luftvorzug
				UPart1_Top = UOCTableHeight + If(WizardDataAvailable, 84, 90)
				'DiffuserFigure + Schematic side view
				UPart2_Top = UPart1_Top + If(WizardDataAvailable, 70 + UEnlargeCeiling, 65)

				'DataTable5
				UPart3_Top = UPart2_Top + If(WizardDataAvailable, 55, 30) - If(eDiffuserType = OrderCode.eProductGroupType.AirDiffDisplacement, 10, 0) + If(eDiffuserType = OrderCode.eProductGroupType.AirDiffRadial, 5, 0)
				' For a non-vertical air direction this overrides the spacing computed just above.
				' Section two starts 5 below section one and section three 10 below that, whatever
				' the product type or wizard flag.
				If Not bVertical Then
					UPart2_Top = UPart1_Top + 5
					UPart3_Top = UPart2_Top + 10
				End If
				'Heating
				UPart4_Top = UPart3_Top + If(WizardDataAvailable, 25, 40) - If(eDiffuserType = OrderCode.eProductGroupType.AirDiffDisplacement, 10, 0)
				'Layout
				UPart5_Top = UPart4_Top + 30
				' Worked offsets for a radial diffuser with wizard data and a short options table:
				' UPart1 = 67, UPart2 = 67 + 85 = 152, UPart3 = 152 + 55 + 5 = 212, UPart4 = 237,
				' UPart5 = 267, UPart6 = 292.
				UPart6_Top = UPart5_Top + 25
			End If

			' Published so the template can place its own objects on the same section grid.
			.Variables.Add("UPart1_Top", UPart1_Top)
			.Variables.Add("UPart2_Top", UPart2_Top)
			.Variables.Add("UPart3_Top", UPart3_Top)
			.Variables.Add("UPart4_Top", UPart4_Top)

			' CoolingHeating sets both this flag and bIsCoolingOrHeating, and the pendant layout
			' below shows both cooling and heating objects only in that case. The
			' non-short-circuit Or is harmless here because each operand is a plain comparison.
			Dim bIsCoolingOrIsothermal As Boolean = _DataObject.CoolHeatOperationID = CoolHeatOperation.Cooling Or
											 _DataObject.CoolHeatOperationID = CoolHeatOperation.CoolingHeating Or
											 _DataObject.CoolHeatOperationID = CoolHeatOperation.Isothermal Or
											 _DataObject.CoolHeatOperationID = CoolHeatOperation.IsothermalZeroAngle

			' True for CoolingHeating and both heating modes. Cooling, Isothermal and
			' IsothermalZeroAngle leave it False, and that choice moves DataTable1 to the right
			' column.
			Dim bIsCoolingOrHeating As Boolean = _DataObject.CoolHeatOperationID = CoolHeatOperation.CoolingHeating Or
												 _DataObject.CoolHeatOperationID = CoolHeatOperation.Heating_Horizontal Or
												 _DataObject.CoolHeatOperationID = CoolHeatOperation.Heating_Vertical

			' Picture 1
			.Variables.Add("Picture_1Titel.Left", ULeftTitlePicture)
			' The title sits 5 above its picture. A pendant with wizard data uses section three,
			' other wizard reports use section two, and reports without wizard data use section
			' one.
			.Variables.Add("Picture_1Titel.Top", If(eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant And WizardDataAvailable, UPart3_Top, If(WizardDataAvailable, UPart2_Top, UPart1_Top)) - 5)

			'Autosize with respect to wmf scaling issue
			.Variables.Add("Picture_1Titel.Width", 80 - If(WizardDataAvailable, UEnlargeCeiling * 4 / 3, 0))

			' Picture 2
			.Variables.Add("Picture_2Titel.Left", If(WizardDataAvailable, ULeftTitlePicture, 112))

			'positioning! if no wizarddata visible -> rotation of the diagrams
			.Variables.Add("Picture_2Titel.Top", UPart1_Top - If(WizardDataAvailable, 0, 5))

			' With wizard data the second title becomes a narrow strip 7 wide and 75 high next to
			' the side picture. Without it, the title is an 80 by 7 banner over the right column.
			.Variables.Add("Picture_2Titel.Width", If(WizardDataAvailable, 7, 80))
			.Variables.Add("Picture_2Titel.Height", If(WizardDataAvailable, 60 + UEnlargeCeiling, 7.0))


			' Picture 3
			.Variables.Add("Picture_3Titel.Show", eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant And WizardDataAvailable And bIsCoolingOrIsothermal = True And bIsCoolingOrHeating = True)
			' The third picture and its title exist only for a pendant with wizard data in
			' CoolingHeating, which is the only mode in which both flags above are True.
			.Variables.Add("Picture_3Titel.Left", 112)

			'Picture_3Titel position same as above
			.Variables.Add("Picture_3Titel.Top", If(eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant And WizardDataAvailable, UPart3_Top, If(WizardDataAvailable, UPart2_Top, UPart1_Top)) - 5)

			' Shrunk by the same 20 as Picture_1 when wizard data is present, so both pictures
			' stay the same size side by side.
			.Variables.Add("Picture_3Titel.Width", 80 - If(WizardDataAvailable, UEnlargeCeiling * 4 / 3, 0))

			' The acoustics title is always hidden. Its geometry is still added so the template
			' finds every variable it references.
			.Variables.Add("Acoustics_Titel.Show", False)
			.Variables.Add("Acoustics_Titel.Left", 112)
			.Variables.Add("Acoustics_Titel.Top", UPart1_Top - 5)
			.Variables.Add("Acoustics_Titel.Width", 80)
			.Variables.Add("Acoustics_Titel.Height", 7)

			' Diffusertype
			'DiffuserPicture 1
			.Variables.Add("Picture_1.Left", ULeftPicture)

			'Picture_1 position
			.Variables.Add("Picture_1.Top", If(eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant And WizardDataAvailable, UPart3_Top, If(WizardDataAvailable, UPart2_Top - 5, If(eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant Or eDiffuserType = OrderCode.eProductGroupType.AirDiffRadial, UPart1_Top, UPart1_Top - 7))))

			' With wizard data the width drops to 80 − 15·4/3 = 60 and the height to 60 − 15 = 45.
			.Variables.Add("Picture_1.Width", 80 - If(WizardDataAvailable, UEnlargeCeiling * 4 / 3, 0))
			.Variables.Add("Picture_1.Height", 60 - If(WizardDataAvailable, UEnlargeCeiling, 0))

			' Bitmap drawing is switched off for each picture. DefineVariables still adds a 1×1
			' bitmap under each .Bitmap name.
			.Variables.Add("Picture_1.DrawBitmap", False)

			'DiffuserPicture 2
			.Variables.Add("Picture_2.Left", If(WizardDataAvailable, 22, 112))
			' Without wizard data the swing diagram is lifted 17 above section one and the others
			' 6. With wizard data all start exactly at section one.
			.Variables.Add("Picture_2.Top", If(eDiffuserType = OrderCode.eProductGroupType.AirDiffSwing, If(WizardDataAvailable, UPart1_Top, UPart1_Top - 17), If(WizardDataAvailable, UPart1_Top, UPart1_Top - 6)))
			' With wizard data the width is 40 + 15·3/4 = 51.25 and the height is 75. Otherwise
			' the picture is 80 by 72 in the right column.
			.Variables.Add("Picture_2.Width", If(WizardDataAvailable, 40 + UEnlargeCeiling * 3 / 4, 80.0))
			.Variables.Add("Picture_2.Height", 60 + If(WizardDataAvailable, UEnlargeCeiling, 12))

			' The second picture also draws no bitmap. Whether it shows at all is set from the
			' photo data in DefinePhotos.
			.Variables.Add("Picture_2.DrawBitmap", False)

			'DiffuserPicture 3
			.Variables.Add("Picture_3.Left", 112)

			'Picture_3 position
			.Variables.Add("Picture_3.Top", If(WizardDataAvailable, UPart3_Top, UPart2_Top))

			' Picture_3 mirrors Picture_1's size so the heating diagram matches the cooling
			' diagram next to it.
			.Variables.Add("Picture_3.Width", 80 - If(WizardDataAvailable, UEnlargeCeiling * 4 / 3, 0))
			.Variables.Add("Picture_3.Height", 60 - If(WizardDataAvailable, UEnlargeCeiling, 0))

			' The third picture likewise draws no bitmap.
			.Variables.Add("Picture_3.DrawBitmap", False)

			' DataTable "Preconditions"
			.Variables.Add("DataTable0.Show", _DataObject.AreAeroDynamicalDataAvailable OrElse _DataObject.AreAcousticalDataAvailable)

			' The preconditions table shares section two with the pictures. It takes the right
			' column when wizard data fills the left column with the side view, and the left
			' column otherwise.
			.Variables.Add("DataTable0.Left", If(WizardDataAvailable, 112, ULeftTitlePicture))
			.Variables.Add("DataTable0.Top", UPart2_Top)

			' The table box is 80 wide and 30 high, the same width as the pictures in each column.
			.Variables.Add("DataTable0.Width", 80)
			.Variables.Add("DataTable0.Height", 30)

			.Variables.Add("DataTable0.ShowGrid", False)

			' No Header for Table "Preconditions"
			.Variables.Add("DataTable0.HeaderShow", False)

			' The header stays hidden, but its alignment and width are still supplied so every
			' variable the template reads is present.
			.Variables.Add("DataTable0.HeaderAlign", 0)
			.Variables.Add("DataTable0.HeaderWidth", 80)

			' Names take 52 and values 30 of the column's 80.
			.Variables.Add("DataTable0.NameWidth", 52)

			.Variables.Add("DataTable0.NameShow", True)
			.Variables.Add("DataTable0.ValueWidth", 30)
			.Variables.Add("DataTable0.ValueShow", True)

			' Both flags stay False for every product group except pendant and displacement, and
			' for every report where the calculation was cancelled.
			Dim bshowDatatable1 As Boolean = False

			Dim bshowDatatable2 As Boolean = False

			If eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant OrElse
				eDiffuserType = OrderCode.eProductGroupType.AirDiffDisplacement Then

				If Not _DataObject.Cancel Then
					' CoolingHeating turns on both tables. Operation ids not listed here leave
					' both hidden.
					Select Case _DataObject.CoolHeatOperationID
						Case CoolHeatOperation.Isothermal,
							 CoolHeatOperation.IsothermalZeroAngle,
							 CoolHeatOperation.Cooling
							bshowDatatable1 = True
						Case CoolHeatOperation.CoolingHeating
							bshowDatatable1 = True
							bshowDatatable2 = True
						Case CoolHeatOperation.Heating_Vertical,
							 CoolHeatOperation.Heating_Horizontal

							bshowDatatable2 = True
					End Select
				End If
			End If

			' DataTable "Cooling"
			.Variables.Add("DataTable1.Show", bshowDatatable1)
			' When the mode has no heating part, the cooling table moves to the right column at
			' 112. Otherwise heating takes the right column and cooling keeps the left.
			.Variables.Add("DataTable1.Left", If(Not bIsCoolingOrHeating, 112, ULeftTitlePicture))
			If WizardDataAvailable Then
				' With wizard data the cooling table sits 40 above section one, level with the
				' preconditions area.
				.Variables.Add("DataTable1.Top", UPart1_Top - 40)
			Else
				' Without wizard data the cooling table sits at section three when a heating part
				' exists, or 20 below section one when it does not.
				.Variables.Add("DataTable1.Top", If(bIsCoolingOrHeating, UPart3_Top, UPart1_Top + 20))
			End If

			' Same 80 by 40 box and column split as the heating table below, so both line up side
			' by side.
			.Variables.Add("DataTable1.Width", 80)
			.Variables.Add("DataTable1.Height", 40)
			.Variables.Add("DataTable1.ShowGrid", False)
			' And binds tighter than Or, so this reads as (pendant And cooling-or-isothermal) Or
			' displacement. A displacement table always shows its header.
			.Variables.Add("DataTable1.HeaderShow", eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant And bIsCoolingOrIsothermal Or eDiffuserType = OrderCode.eProductGroupType.AirDiffDisplacement)
			.Variables.Add("DataTable1.HeaderAlign", 0)
			.Variables.Add("DataTable1.HeaderWidth", 80)
			.Variables.Add("DataTable1.NameWidth", 52)
			.Variables.Add("DataTable1.NameShow", True)
			.Variables.Add("DataTable1.ValueWidth", 30)
			.Variables.Add("DataTable1.ValueShow", True)

			' DataTable "Heating"
			.Variables.Add("DataTable2.Show", bshowDatatable2)
			.Variables.Add("DataTable2.Left", 112)
			' Wizard data plus a cooling part pushes the heating table down to section four.
			' Either one alone gives section three, and neither gives 20 below section one, the
			' same slot the cooling table uses in that case.
			.Variables.Add("DataTable2.Top", If(WizardDataAvailable And bIsCoolingOrIsothermal, UPart4_Top, If(WizardDataAvailable Or bIsCoolingOrIsothermal, UPart3_Top, UPart1_Top + 20)))

			.Variables.Add("DataTable2.Width", 80)
			.Variables.Add("DataTable2.Height", 40)
			.Variables.Add("DataTable2.ShowGrid", False)
			' As with DataTable1, a displacement diffuser always gets the header, and a pendant
			' gets it only when the mode has a heating part.
			.Variables.Add("DataTable2.HeaderShow", eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant And bIsCoolingOrHeating Or
													eDiffuserType = OrderCode.eProductGroupType.AirDiffDisplacement)
			.Variables.Add("DataTable2.HeaderAlign", 0)
			.Variables.Add("DataTable2.HeaderWidth", 80)
			.Variables.Add("DataTable2.NameWidth", 52)
			.Variables.Add("DataTable2.NameShow", True)
			.Variables.Add("DataTable2.ValueWidth", 30)
			.Variables.Add("DataTable2.ValueShow", True)

			' DataTable "....."
			.Variables.Add("DataTable3.Show", False)
			' DataTable3 and DataTable4 are hidden with zero geometry, but each of their variables
			' is still added so the template finds them.
			.Variables.Add("DataTable3.Left", 0)
			.Variables.Add("DataTable3.Top", 0)
			.Variables.Add("DataTable3.Width", 0)
			.Variables.Add("DataTable3.Height", 0)
			.Variables.Add("DataTable3.ShowGrid", False)
			.Variables.Add("DataTable3.HeaderShow", False)
			.Variables.Add("DataTable3.HeaderAlign", 0)
			.Variables.Add("DataTable3.HeaderWidth", 0)
			.Variables.Add("DataTable3.NameWidth", 0)
			.Variables.Add("DataTable3.NameShow", False)
			.Variables.Add("DataTable3.ValueWidth", 0)
			.Variables.Add("DataTable3.ValueShow", False)

			' DataTable DataTable4
			.Variables.Add("DataTable4.Show", False)
			' DataTable4 is placed at the origin with no size, so it takes up no space even if the
			' template ignores Show.
			.Variables.Add("DataTable4.Left", 0)
			.Variables.Add("DataTable4.Top", 0)

			'Set width to 0
			.Variables.Add("DataTable4.Width", 0)
			.Variables.Add("DataTable4.Height", 0)
			.Variables.Add("DataTable4.ShowGrid", False)
			' No Header
			.Variables.Add("DataTable4.HeaderShow", False)
			.Variables.Add("DataTable4.HeaderAlign", 0)
			.Variables.Add("DataTable4.HeaderWidth", 0)
			.Variables.Add("DataTable4.NameWidth", 0)
			.Variables.Add("DataTable4.NameShow", False)
			.Variables.Add("DataTable4.ValueWidth", 0)
			.Variables.Add("DataTable4.ValueShow", False)
			' Results

			.Variables.Add("ResultFirstTable.Show", _DataObject.AreAcousticalDataAvailable)
			' Both acoustic tables show only when acoustical data is available, independent of the
			' aerodynamic tables.
			.Variables.Add("ResultFirstTable.ShowGrid", True)
			' A pendant labels this table with its mounting variant, and every other product with
			' the supply-air heading.
			.Variables.Add("ResultFirstTable.Header", If(eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant, translationSvc.Translate("End duct mounted"), translationSvc.Translate("Acoustic Data - Supply air")))
			.Variables.Add("ResultFirstTable.Left", ULeftPicture)
			If WizardDataAvailable Then
				' For pendant and displacement the table sits at section five only with wizard
				' data in CoolingHeating, and at section four otherwise. Other products use
				' section three, lifted by 15 when wizard data is present.
				.Variables.Add("ResultFirstTable.Top", If(eDiffuserType = OrderCode.eProductGroupType.AirDiffDisplacement Or eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant, If(WizardDataAvailable And bIsCoolingOrIsothermal = True And bIsCoolingOrHeating = True, UPart5_Top, UPart4_Top), UPart3_Top - 15))
			Else
				.Variables.Add("ResultFirstTable.Top", If(eDiffuserType = OrderCode.eProductGroupType.AirDiffDisplacement Or eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant, If(WizardDataAvailable And bIsCoolingOrIsothermal = True And bIsCoolingOrHeating = True, UPart5_Top, UPart4_Top), UPart3_Top))
			End If

			' The first result table spans the same 80 as the other objects in its column.
			.Variables.Add("ResultFirstTable.Width", 80)
			.Variables.Add("ResultFirstTable.NameWidth", 31)
			' Column widths always add up to the same total. Non-pendant products use 31 + 12 + 12
			' + 12 = 67. A pendant in CoolingHeating uses 31 + 18 + 18 = 67. A pendant in Cooling
			' shows only par1 at 12 + 18 + 6 = 36, so 31 + 36 = 67.
			.Variables.Add("ResultFirstTable.par1Width", If(eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant, If(bIsCoolingOrHeating, 0, 18) + 6, 0) + 12.0)
			.Variables.Add("ResultFirstTable.par1Show", If(eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant, bIsCoolingOrIsothermal, True))
			.Variables.Add("ResultFirstTable.par2Width", If(eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant, If(bIsCoolingOrIsothermal, 0, 18) + 6, 0) + 12.0)
			.Variables.Add("ResultFirstTable.par2Show", If(eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant, bIsCoolingOrHeating, True))
			' The third value column exists only for non-pendant products, since a pendant uses
			' just the cooling and heating columns.
			.Variables.Add("ResultFirstTable.par3Show", eDiffuserType <> OrderCode.eProductGroupType.AirDiffPendant)

			'II. ResultTable
			.Variables.Add("ResultSecondTable.Show", _DataObject.AreAcousticalDataAvailable)

			.Variables.Add("ResultSecondTable.ShowGrid", True)

			' The second table sits in the right column unless the acoustic data fits one table,
			' in which case it starts at the left picture edge.
			.Variables.Add("ResultSecondTable.Left", If(bIsOneResultTable, ULeftPicture, 112))

			'Set the position of secondTable
			.Variables.Add("ResultSecondTable.Top", If(eDiffuserType = OrderCode.eProductGroupType.AirDiffDisplacement Or eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant, If(WizardDataAvailable And bIsCoolingOrIsothermal = True And bIsCoolingOrHeating = True, UPart5_Top, UPart4_Top), UPart3_Top))

			' The second result table spans 80, like the first.
			.Variables.Add("ResultSecondTable.Width", 80)
			.Variables.Add("ResultSecondTable.NameShow", True)
			.Variables.Add("ResultSecondTable.NameWidth", 31)

			' Resets Header1–Header9 and par1–par8 to hidden and zero width. The Add calls below
			' reuse the names Header1 and par1–par3, so their final values rely on the later Add
			' taking effect over these defaults.
			For i As Integer = 1 To 9
				.Variables.Add(String.Format("ResultSecondTable.Header{0}", i), "")
				.Variables.Add(String.Format("ResultSecondTable.Header{0}Width", i), 0)
				.Variables.Add(String.Format("ResultSecondTable.Header{0}Show", i), False)
				If i < 9 Then
					.Variables.Add(String.Format("ResultSecondTable.par{0}Width", i), 0)
					.Variables.Add(String.Format("ResultSecondTable.par{0}Show", i), False)
					.Variables.Add(String.Format("ResultSecondTable.par{0}Bold", i), False)
				End If
			Next

			' The extract-air heading names the swing diffuser's blade setting. A pendant uses the
			' side-duct mounting label instead.
			Select Case eDiffuserType
				Case OrderCode.eProductGroupType.AirDiffSwing
					.Variables.Add("ResultSecondTable.Header1", String.Concat(translationSvc.Translate("Extract air"), " (", translationSvc.Translate("optimized air control blades settings"), ")"))
				Case OrderCode.eProductGroupType.AirDiffPendant
					.Variables.Add("ResultSecondTable.Header1", translationSvc.Translate("Side duct mounted"))
				Case Else
					.Variables.Add("ResultSecondTable.Header1", translationSvc.Translate("Acoustic Data - Extract air"))
			End Select

			.Variables.Add("ResultSecondTable.Header1Width", 80)
			.Variables.Add("ResultSecondTable.Header1Show", True)
			' Same width and visibility rules as the first result table, so both tables have
			' matching columns.
			.Variables.Add("ResultSecondTable.par1Width",
						   If(eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant, If(bIsCoolingOrHeating, 0, 18) + 6, 0) + 12.0)
			.Variables.Add("ResultSecondTable.par1Show",
						   If(eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant, bIsCoolingOrIsothermal, True))
			.Variables.Add("ResultSecondTable.par2Width",
						   If(eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant, If(bIsCoolingOrIsothermal, 0, 18) + 6, 0) + 12.0)
			.Variables.Add("ResultSecondTable.par2Show",
						  If(eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant, bIsCoolingOrHeating, True))
			.Variables.Add("ResultSecondTable.par3Width", 12.0)
			.Variables.Add("ResultSecondTable.par3Show", eDiffuserType <> OrderCode.eProductGroupType.AirDiffPendant)

			' The layout block appears only with wizard data. Its 72 height then covers the
			' side-view area, and it is centered between the two columns at x = 65.
			.Variables.Add("layout.Show", WizardDataAvailable)
			.Variables.Add("layout.Align", 2) ' center
			.Variables.Add("layout.Left", 65)
			.Variables.Add("layout.Top", UPart1_Top)
			.Variables.Add("layout.Width", 42)
			.Variables.Add("layout.Height", If(WizardDataAvailable, 72, 32))

			' The checks run in order. A cancelled calculation hides the values, a non-vertical
			' air direction hides them, a pendant shows them only with wizard data, and a swing
			' diffuser shows them unless part P_0 of its order code matches "F". Every other
			' product shows them.
			.Variables.Add("layoutValues.Show", If(_DataObject.Cancel, False, If(Not bVertical, False, If(eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant, WizardDataAvailable, If(eDiffuserType = OrderCode.eProductGroupType.AirDiffSwing, Not _DataObject.OrderCode.Query("F", eOrderCodePart.P_0), True)))))
			.Variables.Add("layoutValues.Left", 113)
			' With wizard data the values sit at the top of section one. Otherwise they sit at
			' section two for every product type.
			.Variables.Add("layoutValues.Top", If(WizardDataAvailable, UPart1_Top, If(eDiffuserType = OrderCode.eProductGroupType.AirDiffVSlot OrElse eDiffuserType = OrderCode.eProductGroupType.AirDiffCeiling OrElse eDiffuserType = OrderCode.eProductGroupType.AirDiffSwing, UPart2_Top, UPart2_Top)))
			.Variables.Add("layoutValues.Width", 80)

			.Variables.Add("Specification.Show", True)
			.Variables.Add("Specification.Left", ULeftPicture)
			' Follows the result tables one section further down: section six or five for pendant
			' and displacement, and 15 above section four for other products.
			.Variables.Add("Specification.Top", If(eDiffuserType = OrderCode.eProductGroupType.AirDiffDisplacement Or eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant, If(WizardDataAvailable And bIsCoolingOrIsothermal = True And bIsCoolingOrHeating = True, UPart6_Top, UPart5_Top), UPart4_Top - 15))

			' Info text is placed at the top, but DefineVariables adds ShowInfoText as False and
			' an empty InfoText.
			.Variables.Add("InfoText.Top", 0)

		End With

	End Sub
	''' <summary>
	''' Adds every text the template prints, so it does not depend on the offsets computed in
	''' DefineLayout. The titles, table headers and layout-distance line all go through the
	''' translation service and the unit converter built from the current unit settings.
	''' </summary>
	Protected Overrides Sub DefineVariables(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)

		Dim settingsData As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
		' Each distance below is formatted through this converter, so the values follow the unit
		' system chosen in the settings.
		Dim units As clsUnits = New clsUnits(settingsData.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
		Dim translationSvc = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		Dim diffuser = _DataObject.AirDiffusersOrdercode.ProductType

		With LL

			' One-pixel bitmaps give each .Bitmap variable a value. DefineLayout turns bitmap
			' drawing off for all three pictures.
			.Variables.Add("Picture_1.Bitmap", New Bitmap(1, 1))
			.Variables.Add("Picture_2.Bitmap", New Bitmap(1, 1))
			.Variables.Add("Picture_3.Bitmap", New Bitmap(1, 1))

			' The product group is published as its integer enum value so the template can branch
			' on it.
			.Variables.Add("DiffuserType", CInt(diffuser))

			'------------------------------------------------------------------
			' Cooling or heating
			Dim heatingCooling As String = ""
			' Any other operation id leaves the cooling table header empty.
			Select Case _DataObject.CoolHeatOperationID
				Case CoolHeatOperation.Cooling,
					 CoolHeatOperation.CoolingHeating
					heatingCooling = translationSvc.Translate("Cooling")
				Case CoolHeatOperation.Heating_Horizontal
					heatingCooling = translationSvc.Translate("Horizontal heating")
				Case CoolHeatOperation.Heating_Vertical
					heatingCooling = translationSvc.Translate("Vertical heating")
				Case CoolHeatOperation.Isothermal
					heatingCooling = translationSvc.Translate("Isothermal")
				Case CoolHeatOperation.IsothermalZeroAngle
					' The zero-angle variant appends a fixed "α = 0°" suffix to the translated
					' word, so the suffix itself is never translated.
					heatingCooling = String.Concat(translationSvc.Translate("Isothermal"), " α = 0°")
			End Select

			.Variables.Add("DataTable0.Header", "")
			' The cooling table takes the mode text built above. The heating table always uses the
			' fixed heading.
			.Variables.Add("DataTable1.Header", heatingCooling)
			.Variables.Add("DataTable1.HeaderValue", "")
			.Variables.Add("DataTable2.Header", translationSvc.Translate("Heating"))
			.Variables.Add("DataTable2.HeaderValue", "")
			.Variables.Add("DataTable3.Header", "")
			.Variables.Add("DataTable3.HeaderValue", "")
			.Variables.Add("DataTable4.Header", "")
			.Variables.Add("DataTable4.HeaderValue", "")

			Dim diffuserLeftFigureTitle As String
			Dim diffuserRightFigureTitle As String
			'When drawing is necessary
			If WizardDataAvailable Then
				diffuserLeftFigureTitle = translationSvc.Translate("Schematic side view")
				diffuserRightFigureTitle = translationSvc.Translate("Room wizard results")
			Else
				Select Case diffuser
					Case OrderCode.eProductGroupType.AirDiffPendant
						' A pendant reuses the cooling table heading as its left title, so the
						' left picture is captioned with the operating mode.
						diffuserLeftFigureTitle = translationSvc.Translate(heatingCooling)
						diffuserRightFigureTitle = translationSvc.Translate("Heating")
					Case OrderCode.eProductGroupType.AirDiffRadial
						' PictureTitleCeilingEffect returns an untranslated key that is translated
						' here.
						diffuserLeftFigureTitle = translationSvc.Translate(PictureTitleCeilingEffect())
						diffuserRightFigureTitle = translationSvc.Translate("Grilles arrangement")

					Case OrderCode.eProductGroupType.AirDiffVSlot, OrderCode.eProductGroupType.AirDiffCeiling
						diffuserLeftFigureTitle = translationSvc.Translate("Schematic side view")
						diffuserRightFigureTitle = translationSvc.Translate("Schematic top view")
					Case OrderCode.eProductGroupType.AirDiffSwing
						diffuserLeftFigureTitle = translationSvc.Translate("Horizontal, alternating (side view)")
						diffuserRightFigureTitle = translationSvc.Translate("Horizontal, alternating (top view)")
					Case Else
						' Products not listed get either an aerodynamic-data caption or a plain
						' schematic caption, depending on whether aerodynamic data exists.
						diffuserLeftFigureTitle = If(_DataObject.AreAeroDynamicalDataAvailable, translationSvc.Translate("Aerodynamic data"), translationSvc.Translate("Schematic view"))
						diffuserRightFigureTitle = translationSvc.Translate("Diffusers arrangement")
				End Select
			End If

			.Variables.Add("Picture_1Titel.Text", diffuserLeftFigureTitle)
			.Variables.Add("Picture_2Titel.Text", diffuserRightFigureTitle)

			' The second title is switched on only if Picture_2.Show is already among the
			' variables and its string form is "1". Otherwise no Picture_2Titel.Show variable is
			' added here.
			If LL.Variables.Contains("Picture_2.Show") AndAlso LL.Variables.Item("Picture_2.Show").ToString() = "1" Then
				.Variables.Add("Picture_2Titel.Show", True)
			End If

			' The third picture is only ever the heating diagram, so its title is fixed.
			.Variables.Add("Picture_3Titel.Text", translationSvc.Translate("Heating"))
			.Variables.Add("Acoustics_Titel.Text", "")

			'------------------------------------------------------------------
			.Variables.Add("DataTableXCube1.Header", translationSvc.Translate("Pre heater"))
			' Only the first header value of the XCube1 table carries text; the other two are
			' blank.
			.Variables.Add("DataTableXCube1.HeaderValue1", translationSvc.Translate("Supply air"))
			.Variables.Add("DataTableXCube1.HeaderValue2", "")
			.Variables.Add("DataTableXCube1.HeaderValue3", "")
		End With


		' Layoutvalues
		With units
			' Collects the layout distances as a single text. Parts are joined with ", ", and the
			' ¶ character appears between some of them.
			Dim sLayoutValues As String = ""

			' This first branch covers products other than radial and displacement, and only when
			' there is no wizard data. A wizard report of any other product ends up with an empty
			' layoutValues.Text.
			If Not (diffuser = OrderCode.eProductGroupType.AirDiffRadial Or WizardDataAvailable Or diffuser = OrderCode.eProductGroupType.AirDiffDisplacement) Then

				If diffuser = OrderCode.eProductGroupType.AirDiffSwing Then

					' Gives a = <A> followed by , x = <X>, but the x part is left out whenever the
					' formatted X value comes back empty.
					sLayoutValues &= translationSvc.Translate("a") &
						" = " & .valueWithUnitsToString(_DataObject.DistanceA.Value, clsUnits.eUnit.eLength_mm, " ") &
						If(String.IsNullOrEmpty(.valueWithUnitsToString(_DataObject.DistanceX.Value, clsUnits.eUnit.eLength_mm, " ")), "", ", " &
						  translationSvc.Translate("x") & " = " & .valueWithUnitsToString(_DataObject.DistanceX.Value, clsUnits.eUnit.eLength_mm, " "))

				ElseIf _DataObject.OrderCode.Serie = "DLQL" Then
					' DLQL adds a third distance, L, which is read from DistanceLH1X directly
					' rather than through a .Value property.
					sLayoutValues &= translationSvc.Translate("a") &
						" = " & .valueWithUnitsToString(_DataObject.DistanceA.Value, clsUnits.eUnit.eLength_mm, " ") &
						", " & translationSvc.Translate("x") &
						" = " & .valueWithUnitsToString(_DataObject.DistanceX.Value, clsUnits.eUnit.eLength_mm, " ") &
						", " & translationSvc.Translate("L") &
						" = " & .valueWithUnitsToString(_DataObject.DistanceLH1X, clsUnits.eUnit.eLength_mm, " ")

				ElseIf _DataObject.SingleRowArrangement Then
					' A single-row arrangement lists only a and x, with the arrangement text and
					' the ¶ character before them.
					sLayoutValues &= String.Concat(
						translationSvc.Translate("single row arrangement"),
						", ¶",
						translationSvc.Translate("a"),
						" = ",
						.valueWithUnitsToString(_DataObject.DistanceA.Value, clsUnits.eUnit.eLength_mm, " "),
						", ",
						translationSvc.Translate("x"),
						" = ",
						.valueWithUnitsToString(_DataObject.DistanceX.Value, clsUnits.eUnit.eLength_mm, " "))
				Else

					' The default case lists a, b and x, for example "a = <A>, b = <B>, x = <X>".
					sLayoutValues &= translationSvc.Translate("a") &
						" = " & .valueWithUnitsToString(_DataObject.DistanceA.Value, clsUnits.eUnit.eLength_mm, " ") &
						", " & translationSvc.Translate("b") &
						" = " & .valueWithUnitsToString(_DataObject.DistanceB.Value, clsUnits.eUnit.eLength_mm, " ") &
						", " & translationSvc.Translate("x") &
						" = " & .valueWithUnitsToString(_DataObject.DistanceX.Value, clsUnits.eUnit.eLength_mm, " ")

				End If

			ElseIf diffuser = OrderCode.eProductGroupType.AirDiffDisplacement Then

				' A displacement diffuser lists a and x whether or not wizard data is present.
				sLayoutValues &= translationSvc.Translate("a") &
					" = " & units.valueWithUnitsToString(_DataObject.DistanceA.Value, clsUnits.eUnit.eLength_mm, " ") &
					", " & translationSvc.Translate("x") &
					" = " & units.valueWithUnitsToString(_DataObject.DistanceX.Value, clsUnits.eUnit.eLength_mm, " ")

			ElseIf diffuser = OrderCode.eProductGroupType.AirDiffRadial Then

				' Only an alias for the same data object, so the radial-specific properties read
				' clearly.
				Dim diffuserRadial = _DataObject

				' Floor installation produces just this phrase. The L/H and b lines below are
				' added only for other installations.
				If diffuserRadial.FloorInstallation Then
					sLayoutValues &= translationSvc.Translate("floor installation")
				Else
					' With ceiling effect only L is given, after the phrase and the ¶ character.
					' Without it, both L and H are listed.
					If diffuserRadial.CeilingEffect Then
						sLayoutValues &= translationSvc.Translate("with ceiling effect") &
						"¶" &
						translationSvc.Translate("L") &
						" = " &
						units.valueWithUnitsToString(diffuserRadial.DistanceL.Value, clsUnits.eUnit.eLength_mm, " ")
					Else

						sLayoutValues &= translationSvc.Translate("L") &
							" = " & units.valueWithUnitsToString(diffuserRadial.DistanceL.Value, clsUnits.eUnit.eLength_mm, " ") &
							", " & translationSvc.Translate("H") &
							" = " & units.valueWithUnitsToString(diffuserRadial.DistanceH.Value, clsUnits.eUnit.eLength_mm, " ")

					End If
					' Each non-floor radial text ends with either the single-grille phrase or the
					' b spacing, after the ¶ character.
					If diffuserRadial.SingleGrilleArrangement Then
						sLayoutValues &= "¶" & translationSvc.Translate("single grille arrangement")
					Else
						sLayoutValues &= "¶" & translationSvc.Translate("b") &
							" = " & units.valueWithUnitsToString(diffuserRadial.DistanceB.Value, clsUnits.eUnit.eLength_mm, " ")
					End If
				End If
			End If
			' Empty unless one of the branches above produced text.
			LL.Variables.Add("layoutValues.Text", sLayoutValues)
			' Lets the template react to a cancelled calculation on its own.
			LL.Variables.Add("DataObject.Cancel", _DataObject.Cancel)

		End With

		' Stays False for the heating-only modes and for any id not listed.
		Dim bIsCooling As Boolean
		Select Case _DataObject.CoolHeatOperationID
			Case CoolHeatOperation.Cooling,
				 CoolHeatOperation.CoolingHeating,
				 CoolHeatOperation.Isothermal,
				 CoolHeatOperation.IsothermalZeroAngle

				' Isothermal modes count as cooling here, matching the cooling flag in
				' DefineLayout.
				bIsCooling = True
		End Select

		LL.Variables.Add("DataObject.IsCooling", bIsCooling)

		' CoolingHeating sets both flags. Cooling and the isothermal modes leave this one False.
		Dim bIsHeating As Boolean
		Select Case _DataObject.CoolHeatOperationID
			Case CoolHeatOperation.CoolingHeating,
				 CoolHeatOperation.Heating_Horizontal,
				 CoolHeatOperation.Heating_Vertical
				bIsHeating = True
		End Select
		LL.Variables.Add("DataObject.IsHeating", bIsHeating)
		' Info text is switched off and left empty, matching the fixed InfoText.Top in
		' DefineLayout.
		LL.Variables.Add("ShowInfoText", False)
		LL.Variables.Add("InfoText", String.Empty)
	End Sub

	''' <summary>
	''' Derives one photo key for the product picture and up to two for the diagrams from the
	''' product group and the order code. It then scans the media of the product's series for items
	''' whose PhotoKey equals a key, ignoring case, and turns the chosen file names into paths.
	''' Visibility of the diagrams follows the air direction, and for the second and third pictures
	''' also the product group, the operating mode and the wizard flag.
	''' </summary>
	Protected Overrides Sub DefinePhotos(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)
		' Bilder laden

		' Shows which diffuser is selected
		Dim eDiffuserType As OrderCode.eProductGroupType = _DataObject.AirDiffusersOrdercode.ProductType

		' Keys left empty match only a media item whose PhotoKey is also empty, so a product group
		' not listed below gets no diagram.
		Dim sLogo = ""
		Dim sPictureDiffuser = ""
		Dim sPicture1stdiagram = ""
		Dim sPicture2nddiagram = ""
		Dim sPictureDiffuserTyp = ""
		Dim sPicture1stdiagramTyp = ""
		Dim sPicture2nddiagramTyp = ""

		' The series used for the media lookup is read from this cast, so DataObject has to be a
		' ProductData for the loop below to run.
		Dim product As CYSADEX.Core.ProductData.ProductData = TryCast(DataObject, CYSADEX.Core.ProductData.ProductData)

		Select Case eDiffuserType
			' Slot, ceiling and displacement diffusers share one key scheme: the series followed
			' by suffixes for round (R) or square (Q) variants.
			Case OrderCode.eProductGroupType.AirDiffVSlot, OrderCode.eProductGroupType.AirDiffCeiling, OrderCode.eProductGroupType.AirDiffDisplacement
				'For ceiling
				With _DataObject.OrderCode
					sPictureDiffuserTyp = .Serie

					' Matches "R" against order-code part P_0. For example, a VDW whose part P_1
					' is "SW" gives the key "VDW-SW-R-SW".
					If .Query("R", eOrderCodePart.P_0) Then
						Select Case .Serie
							Case "VDW"
								Dim modification = .Part(eOrderCodePart.P_1) 'Modification (SW, R, O) O=WW!
								sPictureDiffuserTyp &= "-" & modification & "-" & "R" & "-" & "SW"
							Case "RFD"
								If .Query("D", eOrderCodePart.P_0) Then
									sPictureDiffuserTyp &= "-" & "R" & "-" & "D" & "-" & "F"
								Else
									sPictureDiffuserTyp &= "-" & "R" & "-" & "O" & "-" & "F"
								End If

							' The key starts as the full order code text, and only sizes 625 and
							' 600, 400H and 400L are replaced by a series key such as
							' "AIRNAMIC-R600". Any other size keeps the full order code as its
							' key.
							Case "AIRNAMIC"
								sPictureDiffuserTyp = product.OrderCode.ToString()
								Dim size As String = product.OrderCode.Part(eOrderCodePart.P_1)

								Select Case size
									Case "625", "600"
										sPictureDiffuserTyp = .Serie & "-R600"
									Case "400H"
										sPictureDiffuserTyp = .Serie & "-R400L"
									Case "400L"
										sPictureDiffuserTyp = .Serie & "-R400L"
								End Select
							Case Else
								sPictureDiffuserTyp &= "-" & "R" & "-" & "F"
						End Select

					' The square branch is checked only when P_0 does not match "R".
					ElseIf .Query("Q", eOrderCodePart.P_0) Then
						Select Case .Serie
							Case "DCS"
								sPictureDiffuserTyp &= "-" & "P" & "-" & "F"
							Case "VDW"
								Dim modification = .Part(eOrderCodePart.P_1) 'Modification (SW, R, O) O=WW!
								' For VDW the last suffix depends on whether part P_3 matches
								' "Q21".
								If .Query("Q21", eOrderCodePart.P_3) Then
									sPictureDiffuserTyp &= "-" & modification & "-" & "Q" & "-" & "WW"
								Else
									sPictureDiffuserTyp &= "-" & modification & "-" & "Q" & "-" & "SW"
								End If
							Case "FDE"
								sPictureDiffuserTyp &= "-" & "F"

							Case "RFD"
								If .Query("D", eOrderCodePart.P_0) Then
									sPictureDiffuserTyp &= "-" & "Q" & "-" & "D" & "-" & "F"
								Else
									sPictureDiffuserTyp &= "-" & "Q" & "-" & "O" & "-" & "F"
								End If
							Case "DLQ", "DLQL"
								sPictureDiffuserTyp &= "-F"

							Case "AIRNAMIC"
								sPictureDiffuserTyp = product.OrderCode.ToString
								Dim size As String = product.OrderCode.Part(eOrderCodePart.P_1)

								Select Case size
									Case "625", "600"
										sPictureDiffuserTyp = .Serie & "-Q600"
									Case "300H"
										sPictureDiffuserTyp = .Serie & "-Q300H"
									Case "300L"
										sPictureDiffuserTyp = .Serie & "-Q300L"
								End Select
							Case Else
								sPictureDiffuserTyp &= "-" & "Q" & "-" & "F"
						End Select

					' Keeps the first two dash-separated pieces of P_0 and adds a trailing dash,
					' so "A-B-C" becomes "A-B-". P_0 must contain at least one dash, because
					' String.Join with a count of 2 throws otherwise.
					ElseIf .Serie = "XARTO" Then
						Dim parts As String() = product.OrderCode.Part(eOrderCodePart.P_0).Split("-"c)
						sPictureDiffuserTyp = String.Join("-", parts, 0, 2) & "-"
					Else
						' VD and VDL keep the bare series as their key, VDR adds only a dash, and
						' other series add "-F".
						Select Case .Serie
							Case "VD", "VDL"
							Case "VDR"
								sPictureDiffuserTyp &= "-"
							Case Else
								sPictureDiffuserTyp &= "-F"
						End Select
					End If
				End With

				' Every product in this group uses the same two diagram keys, "S" and "T".
				sPicture1stdiagramTyp = "S"
				sPicture2nddiagramTyp = "T"

			' Swing keys take the series plus "-AK". The diagram keys depend on the blade setting
			' in part P_6.
			Case OrderCode.eProductGroupType.AirDiffSwing
				With _DataObject.OrderCode
					sPictureDiffuserTyp = .Serie & "-AK"
					If .Query("WH", eOrderCodePart.P_6) Then
						sPicture1stdiagramTyp = "S-WH"
						sPicture2nddiagramTyp = "T-WH"
					ElseIf .Query("WS", eOrderCodePart.P_6) Then
						sPicture1stdiagramTyp = "S-WS"
						sPicture2nddiagramTyp = "T-WS"
					Else
						sPicture1stdiagramTyp = "S-EH"
						sPicture2nddiagramTyp = "T-EH"
						' Only the default setting is refined by the discharge mode, giving keys
						' such as "S-EH-GE" or "T-EH-WA". A NotSet mode keeps "S-EH" and "T-EH".
						Select Case _DataObject.BlowingToVSD
							Case Zalnero.eBlowingToVSD.ColiidationAir
								sPicture1stdiagramTyp &= "-GE"
								sPicture2nddiagramTyp &= "-GE"
							Case Zalnero.eBlowingToVSD.HitWall
								sPicture1stdiagramTyp &= "-WA"
								sPicture2nddiagramTyp &= "-WA"
						End Select
					End If
				End With

			' If P_0 matches neither "F" nor "V", the pendant product key stays empty.
			Case OrderCode.eProductGroupType.AirDiffPendant
				If _DataObject.OrderCode.Query("F", eOrderCodePart.P_0) Then
					sPictureDiffuserTyp = "DUK-F"
				ElseIf _DataObject.OrderCode.Query("V", eOrderCodePart.P_0) Then
					sPictureDiffuserTyp = "DUK-V"
				End If
				' Only CoolingHeating sets a second diagram key. Every other mode shows a single
				' diagram.
				Select Case _DataObject.CoolHeatOperationID
					Case CoolHeatOperation.CoolingHeating
						sPicture1stdiagramTyp = "CTEO"
						sPicture2nddiagramTyp = "WTEO"
					Case CoolHeatOperation.Cooling
						sPicture1stdiagramTyp = "CTEO"
					Case CoolHeatOperation.Heating_Horizontal
						sPicture1stdiagramTyp = "WTEO"
					Case CoolHeatOperation.Heating_Vertical
						sPicture1stdiagramTyp = "WD"
					Case CoolHeatOperation.Isothermal,
						 CoolHeatOperation.IsothermalZeroAngle
						sPicture1stdiagramTyp = "ITEO"
				End Select

				' A single-row arrangement swaps "TEO" for "SS", so "CTEO" becomes "CSS". "WD"
				' contains no "TEO" and an empty key stays empty.
				If _DataObject.SingleRowArrangement Then
					sPicture1stdiagramTyp = sPicture1stdiagramTyp.Replace("TEO", "SS")
					sPicture2nddiagramTyp = sPicture2nddiagramTyp.Replace("TEO", "SS")
				End If

			' A radial diffuser uses its bare series as the product key and sets only the first
			' diagram key, chosen by installation type.
			Case OrderCode.eProductGroupType.AirDiffRadial
				sPictureDiffuserTyp = _DataObject.OrderCode.Serie
				If _DataObject.FloorInstallation Then
					sPicture1stdiagramTyp = "T-FLOOR"
				ElseIf _DataObject.CeilingEffect Then
					sPicture1stdiagramTyp = "T-MDE"
				Else
					sPicture1stdiagramTyp = "T-ODE"
				End If
		End Select

		'Loop over the media
		For Each itm As CYSADEX.Data.Models.MediumLegacy In GetMedia(product.OrderCode.Serie)

			' Items without a PhotoKey are skipped.
			If itm IsNot Nothing AndAlso itm.PhotoKey IsNot Nothing Then
				Dim photoKey As String = itm.PhotoKey

				' An exact key match with a large file always wins, even after the fallback below
				' has already chosen something.
				If photoKey.Equals(sPictureDiffuserTyp, StringComparison.InvariantCultureIgnoreCase) AndAlso Not String.IsNullOrWhiteSpace(itm.FileLarge) Then
					sPictureDiffuser = itm.FileLarge.ToLowerInvariant()
				End If

				' Fallback to the first item in the list that has a small file, so the product
				' picture is rarely blank. An exact match found later still replaces it.
				If sPictureDiffuser.Length = 0 AndAlso Not String.IsNullOrWhiteSpace(itm.FileSmall) Then
					sPictureDiffuser = itm.FileSmall.ToLowerInvariant()
				End If

				' For the diagrams only large files count. If several items match, the last one in
				' the list wins, and if none match the name stays empty.
				If photoKey.Equals(sPicture1stdiagramTyp, StringComparison.InvariantCultureIgnoreCase) AndAlso Not String.IsNullOrWhiteSpace(itm.FileLarge) Then
					sPicture1stdiagram = itm.FileLarge.ToLowerInvariant()
				End If

				If photoKey.Equals(sPicture2nddiagramTyp, StringComparison.InvariantCultureIgnoreCase) AndAlso Not String.IsNullOrWhiteSpace(itm.FileLarge) Then
					sPicture2nddiagram = itm.FileLarge.ToLowerInvariant()
				End If
			End If
		Next

		'---------------------------------------------------------------
		sLogo = Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName, "Data\LOGO.wmf")
		' Each file name, possibly empty, is turned into a path by the base-class helper.
		sPictureDiffuser = GetMediaPathLegacy(sPictureDiffuser)
		sPicture1stdiagram = GetMediaPathLegacy(sPicture1stdiagram)
		sPicture2nddiagram = GetMediaPathLegacy(sPicture2nddiagram)

		'---------------------------------------------------------------
		Dim bShowDiagram As Boolean
		' Diagrams are shown only for the vertical and selectable air directions, the same rule
		' DefineLayout uses for bVertical.
		If _DataObject.AirDiffusersOrdercode.Airdirection = Zalnero.eAirDirection.Vertical OrElse
		   _DataObject.AirDiffusersOrdercode.Airdirection = Zalnero.eAirDirection.Selectable Then

			bShowDiagram = True
		Else
			bShowDiagram = False
		End If

		With LL
			.Variables.Add("LogoPath", sLogo)
			.Variables.Add("Picture_0.Path", sPictureDiffuser)
			.Variables.Add("Picture_0.Show", True)

			.Variables.Add("Picture_1.Path", sPicture1stdiagram)
			.Variables.Add("Picture_1.Show", bShowDiagram)

			.Variables.Add("Picture_2.Path", sPicture2nddiagram)
			' Needs vertical air flow plus one of three cases: a pendant in CoolingHeating, any
			' product other than pendant and radial, or wizard data being present.
			.Variables.Add("Picture_2.Show", bShowDiagram And
					   (((eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant) And
						 (_DataObject.CoolHeatOperationID = CoolHeatOperation.CoolingHeating)) Or
						Not ((eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant) Or
						 (eDiffuserType = OrderCode.eProductGroupType.AirDiffRadial)) Or
						WizardDataAvailable))

			' The third picture reuses the second diagram file. It is shown only for a pendant in
			' CoolingHeating with wizard data, the same case in which DefineLayout makes its title
			' visible.
			.Variables.Add("Picture_3.Path", sPicture2nddiagram)
			.Variables.Add("Picture_3.Show", (eDiffuserType = OrderCode.eProductGroupType.AirDiffPendant) And
						WizardDataAvailable And
						(_DataObject.CoolHeatOperationID = CoolHeatOperation.CoolingHeating))
		End With
	End Sub

	''' <summary>
	''' Builds the two-column input table row by row. The volume flow row is always present, and
	''' every other row is added only when the air direction is not horizontal and aerodynamic data
	''' exists. Most values follow one pattern: the stored value times the unit factor, formatted
	''' with the unit's format string, a space, then the unit symbol.
	''' </summary>
	Protected Overrides Function CreateInputDataTable(ByVal ll As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable

		Dim settingsData As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
		Dim units As clsUnits = New clsUnits(settingsData.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

		Dim translationSvc = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		Dim dr As DataRow
		' The name and the Parameter and Value columns are what the report template binds to.
		Dim dt As New DataTable("InputDataTable")
		Dim diffuser = _DataObject.AirDiffusersOrdercode.ProductType
		With dt.Columns
			.Add("Parameter", System.Type.GetType("System.String"))
			.Add("Value", System.Type.GetType("System.String"))
		End With

		' Value
		With units
			dr = dt.NewRow()
			dr.Item("Parameter") = String.Concat(translationSvc.Translate("Volume flow"), " V:")

			' A swing diffuser adds the flow per slot metre in parentheses after the total flow.
			If diffuser = OrderCode.eProductGroupType.AirDiffSwing Then

				dr.Item("Value") = String.Concat(
				.valueWithUnitsToString(_DataObject.Volumeflow.Value,
				clsUnits.eUnit.eVolumetricFlow, " "),
				" (",
				.valueWithUnitsToString(_DataObject.AirVolumeFlowForSlots,
				clsUnits.eUnit.eVolumetricFlowPerM, " "),
				")")
			Else
				dr.Item("Value") = .valueWithUnitsToString(_DataObject.Volumeflow.Value,
				clsUnits.eUnit.eVolumetricFlow, " ")

			End If

			dt.Rows.Add(dr)

			' A horizontal direction or missing aerodynamic data reduces the table to the single
			' volume flow row.
			If Not _DataObject.AirDiffusersOrdercode.Airdirection = Zalnero.eAirDirection.Horizontal AndAlso _DataObject.AreAeroDynamicalDataAvailable Then

				' The Δt{z} row is skipped for pendant and displacement diffusers and for a
				' floor-installed radial diffuser.
				If Not (diffuser = OrderCode.eProductGroupType.AirDiffPendant Or diffuser = OrderCode.eProductGroupType.AirDiffDisplacement) Then
					If Not (diffuser = OrderCode.eProductGroupType.AirDiffRadial AndAlso _DataObject.FloorInstallation) Then
						dr = dt.NewRow()
						dr.Item("Parameter") = String.Concat(translationSvc.Translate("Temperature difference"), " Δt{z}:")

						' For example, with a factor of 1 the value comes out as DeltaT in the
						' unit's own number format, followed by a space and the unit symbol.
						dr.Item("Value") = String.Concat(
						(_DataObject.DeltaT.Value * .Factor(clsUnits.eUnit.eTemperatureDifference)).ToString(.Format(clsUnits.eUnit.eTemperatureDifference, -1)),
						" ",
						.Unit(clsUnits.eUnit.eTemperatureDifference))

						dt.Rows.Add(dr)
					End If
				End If


				' Distance H1
				If Not (diffuser = OrderCode.eProductGroupType.AirDiffPendant Or diffuser = OrderCode.eProductGroupType.AirDiffRadial) Then

					' Distance H1 is given for every product other than pendant and radial.
					dr = dt.NewRow()
					dr.Item("Parameter") = String.Concat(translationSvc.Translate("Distance"), " H1:")

					dr.Item("Value") = String.Concat(
					(_DataObject.DistanceH1.Value * .Factor(clsUnits.eUnit.eLength_mm)).ToString(.Format(clsUnits.eUnit.eLength_mm, -1)),
					" ",
					.Unit(clsUnits.eUnit.eLength_mm))

					dt.Rows.Add(dr)
				End If

				' The flush-installation flag row appears only for a displacement diffuser with
				' CeilingEffect set, and its value is left blank.
				If _DataObject.CeilingEffect And diffuser = OrderCode.eProductGroupType.AirDiffDisplacement Then
					dr = dt.NewRow()
					dr.Item("Parameter") = translationSvc.Translate("flush installation", True)
					dr.Item("Value") = ""
					dt.Rows.Add(dr)
				End If

				' Pendant rows describe the installation: distances A, B and H, then angle and
				' discharge mode unless heating is vertical, then duct velocities and the spigot
				' option.
				If diffuser = OrderCode.eProductGroupType.AirDiffPendant Then

					' Discharge distance A
					dr = dt.NewRow()
					dr.Item("Parameter") = String.Concat(translationSvc.Translate("Discharging distance A"), ":")

					dr.Item("Value") = String.Concat(
					(_DataObject.DistanceA.Value * .Factor(clsUnits.eUnit.eLength_mm)).ToString(.Format(clsUnits.eUnit.eLength_mm, -1)),
					" ",
					.Unit(clsUnits.eUnit.eLength_mm))

					dt.Rows.Add(dr)

					' Discharge distance B
					dr = dt.NewRow()
					dr.Item("Parameter") = String.Concat(translationSvc.Translate("Spacing B"), ":")

					dr.Item("Value") = String.Concat(
					(_DataObject.DistanceB.Value * .Factor(clsUnits.eUnit.eLength_mm)).ToString(.Format(clsUnits.eUnit.eLength_mm, -1)),
					" ",
					.Unit(clsUnits.eUnit.eLength_mm))

					dt.Rows.Add(dr)

					' H
					dr = dt.NewRow()
					dr.Item("Parameter") = String.Concat(translationSvc.Translate("Installation height H"), ":")

					dr.Item("Value") = String.Concat(
					(_DataObject.DistanceH.Value * .Factor(clsUnits.eUnit.eLength_mm)).ToString(.Format(clsUnits.eUnit.eLength_mm, -1)),
					" ",
					.Unit(clsUnits.eUnit.eLength_mm))

					dt.Rows.Add(dr)

					' Angle of installation
					If Not _DataObject.CoolHeatOperationID = CoolHeatOperation.Heating_Vertical Then
						' The installation angle and the discharge mode are skipped for vertical
						' heating.
						dr = dt.NewRow()
						dr.Item("Parameter") = String.Concat(translationSvc.Translate("Installation angle"), " α{Inst}:")

						dr.Item("Value") = String.Concat(
						(_DataObject.Alpha_Inst.Value * .Factor(clsUnits.eUnit.eAngle)).ToString(.Format(clsUnits.eUnit.eAngle, -1)),
						" ",
						.Unit(clsUnits.eUnit.eAngle))

						dt.Rows.Add(dr)

						' Discharge
						dr = dt.NewRow()
						dr.Item("Parameter") = String.Concat(translationSvc.Translate("Discharging"), ":")

						If _DataObject.SingleRowArrangement Then
							dr.Item("Value") = translationSvc.Translate("single side")
						Else
							dr.Item("Value") = translationSvc.Translate("towards each other")
						End If
						dt.Rows.Add(dr)
					End If

					' Both duct velocity rows are left out when part P_0 matches "A".
					If Not _DataObject.OrderCode.Query("A", eOrderCodePart.P_0) Then
						dr = dt.NewRow()
						dr.Item("Parameter") = String.Concat(translationSvc.Translate("Duct air velocity"), " v{k1}:")

						dr.Item("Value") = String.Concat(
						(_DataObject.V_DuctBefore.Value * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity, -1)),
						" ",
						.Unit(clsUnits.eUnit.eAirVelocity))
						dt.Rows.Add(dr)

						dr = dt.NewRow()
						dr.Item("Parameter") = String.Concat(translationSvc.Translate("Duct air velocity"), " v{k2}:")

						dr.Item("Value") = String.Concat(
						(_DataObject.V_DuctAfter.Value * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity, -1)),
						" ",
						.Unit(clsUnits.eUnit.eAirVelocity))

						dt.Rows.Add(dr)
					End If

					' The spigot option is a flag row with an empty value.
					If _DataObject.UseMaxSpigotDiameter Then
						dr = dt.NewRow()
						dr.Item("Parameter") = translationSvc.Translate("Use max. spigot diameter")
						dr.Item("Value") = ""
						dt.Rows.Add(dr)
					End If

				End If

				' Local velocity and temperature rows apply only to slot, ceiling and swing
				' products.
				If Not (diffuser = OrderCode.eProductGroupType.AirDiffRadial Or
						diffuser = OrderCode.eProductGroupType.AirDiffPendant Or
						diffuser = OrderCode.eProductGroupType.AirDiffDisplacement) Then

					' Stays NotSet unless a swing diffuser has blade setting HL or HR in P_6 and a
					' discharge mode chosen. Only then can the rows below be suppressed or the
					' discharge row added.
					Dim aeroType As Zalnero.eBlowingToVSD = Zalnero.eBlowingToVSD.NotSet

					If diffuser = OrderCode.eProductGroupType.AirDiffSwing AndAlso
						(_DataObject.OrderCode.Query("HL", eOrderCodePart.P_6) Or _DataObject.OrderCode.Query("HR", eOrderCodePart.P_6)) AndAlso
						_DataObject.BlowingToVSD <> Zalnero.eBlowingToVSD.NotSet Then
						aeroType = _DataObject.BlowingToVSD
					End If

					' The H1 rows are skipped for a swing diffuser set to WS with positive DeltaT,
					' and also when air is discharged to a wall. The max H1 heating row at the end
					' of this method covers that WS case instead.
					If diffuser <> OrderCode.eProductGroupType.AirDiffSwing OrElse Not _DataObject.OrderCode.Query("WS", eOrderCodePart.P_6) OrElse Not (_DataObject.DeltaT.Value > 0) Then

						If aeroType <> Zalnero.eBlowingToVSD.HitWall Then
							dr = dt.NewRow()
							dr.Item("Parameter") = String.Concat(translationSvc.Translate("Temperature difference"), " Δt{H1}:")

							dr.Item("Value") = String.Concat(
							(_DataObject.DTH1 * .Factor(clsUnits.eUnit.eTemperatureDifference)).ToString(.Format(clsUnits.eUnit.eTemperatureDifference, -1)),
							" ",
							.Unit(clsUnits.eUnit.eTemperatureDifference))

							dt.Rows.Add(dr)

							dr = dt.NewRow()
							dr.Item("Parameter") = String.Concat(translationSvc.Translate("Air velocity"), " v{H1}:")

							' Velocities below 0.1 are shown as "<" followed by the converted 0.1
							' rather than as the raw value.
							If _DataObject.VH1 < 0.1 Then
								dr.Item("Value") = String.Concat("<",
								(0.1 * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity, -1)),
								" ",
								.Unit(clsUnits.eUnit.eAirVelocity))
							Else

								dr.Item("Value") = String.Concat(
								(_DataObject.VH1 * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity, -1)),
								" ",
								.Unit(clsUnits.eUnit.eAirVelocity))
							End If

							dt.Rows.Add(dr)
						End If
					End If
					' The L rows depend only on the WS check, not on DeltaT, and are skipped for
					' colliding airstreams.
					If diffuser <> OrderCode.eProductGroupType.AirDiffSwing OrElse Not _DataObject.OrderCode.Query("WS", eOrderCodePart.P_6) Then

						If aeroType <> Zalnero.eBlowingToVSD.ColiidationAir Then
							dr = dt.NewRow()
							dr.Item("Parameter") = String.Concat(translationSvc.Translate("Temperature difference"), " Δt{L}:")

							dr.Item("Value") = String.Concat(
							(_DataObject.DTL * .Factor(clsUnits.eUnit.eTemperatureDifference)).ToString(.Format(clsUnits.eUnit.eTemperatureDifference, -1)),
							" ",
							.Unit(clsUnits.eUnit.eTemperatureDifference))

							dt.Rows.Add(dr)

							dr = dt.NewRow()
							dr.Item("Parameter") = String.Concat(translationSvc.Translate("Air velocity"), " v{L}:")

							If _DataObject.VL < 0.1 Then
								dr.Item("Value") = String.Concat("<",
								(0.1 * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity, -1)),
								" ",
								.Unit(clsUnits.eUnit.eAirVelocity))
							Else

								dr.Item("Value") = String.Concat(
								(_DataObject.VL * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity, -1)),
								" ",
								.Unit(clsUnits.eUnit.eAirVelocity))
							End If

							dt.Rows.Add(dr)

						End If
					End If

					' Discharge
					If aeroType <> Zalnero.eBlowingToVSD.NotSet Then
						' Adds the chosen discharge mode as text. aeroType is non-NotSet only when
						' BlowingToVSD is set, so one of the two cases applies.
						dr = dt.NewRow()
						dr.Item("Parameter") = String.Concat(translationSvc.Translate("Discharging"), ":")
						Select Case _DataObject.BlowingToVSD
							Case Zalnero.eBlowingToVSD.ColiidationAir
								dr.Item("Value") = translationSvc.Translate("Colliding airstreams")
							Case Zalnero.eBlowingToVSD.HitWall
								dr.Item("Value") = translationSvc.Translate("Discharge to wall")
						End Select

						dt.Rows.Add(dr)
					End If

				End If


				' Only diffuser Ceiling effect
				If (diffuser = OrderCode.eProductGroupType.AirDiffRadial) And Not _DataObject.FloorInstallation Then
					' A radial diffuser not mounted in the floor gets its own block: effective
					' velocity, Δt{L}, induction, maximum velocity, then either the ceiling-effect
					' values or the air drop, and finally the effective area.
					dr = dt.NewRow()
					dr.Item("Parameter") = String.Concat(translationSvc.Translate("Effective air velocity"), " v{eff}:")

					dr.Item("Value") = String.Concat(
					(_DataObject.VEff * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity, -1)),
					" ",
					.Unit(clsUnits.eUnit.eAirVelocity))

					dt.Rows.Add(dr)

					dr = dt.NewRow()
					dr.Item("Parameter") = String.Concat(translationSvc.Translate("Temperature difference"), " Δt{L}:")

					dr.Item("Value") = String.Concat((_DataObject.DTL * .Factor(clsUnits.eUnit.eTemperatureDifference)).ToString(.Format(clsUnits.eUnit.eTemperatureDifference, -1)),
												  " ",
												  .Unit(clsUnits.eUnit.eTemperatureDifference))

					dt.Rows.Add(dr)
					dr = dt.NewRow()
					dr.Item("Parameter") = String.Concat(translationSvc.Translate("Induction"), " i:")

					' Induction is printed as a whole number with no unit.
					dr.Item("Value") = _DataObject.Induction.ToString("0")

					dt.Rows.Add(dr)

					dr = dt.NewRow()
					dr.Item("Parameter") = String.Concat(translationSvc.Translate("Max. air velocity"), " v{L}:")

					If _DataObject.VL < 0.1 Then
						dr.Item("Value") = String.Concat("<",
														(0.1 * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity,
														-1)), " ", .Unit(clsUnits.eUnit.eAirVelocity))
					Else
						dr.Item("Value") = String.Concat(
						(_DataObject.VL * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity, -1)), " ",
						.Unit(clsUnits.eUnit.eAirVelocity))
					End If

					dt.Rows.Add(dr)
					' With ceiling effect the b{0,2} length and the critical velocity are given.
					' Without it the air drop at L replaces both.
					If _DataObject.CeilingEffect Then
						dr = dt.NewRow()
						dr.Item("Parameter") = String.Concat(translationSvc.Translate("b{0,2}"), ":")

						dr.Item("Value") = String.Concat(
						(_DataObject.Coefficient02 * .Factor(clsUnits.eUnit.eLength_mm)).ToString(.Format(clsUnits.eUnit.eLength_mm, -1)),
						" ",
						.Unit(clsUnits.eUnit.eLength_mm))

						dt.Rows.Add(dr)

						dr = dt.NewRow()
						dr.Item("Parameter") = String.Concat(translationSvc.Translate("Critical, effective air velocity"), " v{eff}:")

						' This floor is printed as "< " with a space, unlike the other velocity
						' floors in this method.
						If _DataObject.VEffCritical < 0.1 Then
							dr.Item("Value") = String.Concat("< ",
							(0.1 * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity, -1)),
							" ",
							.Unit(clsUnits.eUnit.eAirVelocity))
						Else
							dr.Item("Value") = String.Concat(
							(_DataObject.VEffCritical * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity, -1)),
							" ",
							.Unit(clsUnits.eUnit.eAirVelocity))
						End If

						dt.Rows.Add(dr)
					Else
						dr = dt.NewRow()
						dr.Item("Parameter") = String.Concat(translationSvc.Translate("Air drop at L"), ":")

						dr.Item("Value") = String.Concat((_DataObject.AirDropAt * .Factor(clsUnits.eUnit.eLength_mm)).ToString(.Format(clsUnits.eUnit.eLength_mm, -1)),
													  " ", .Unit(clsUnits.eUnit.eLength_mm))

						dt.Rows.Add(dr)
					End If
					dr = dt.NewRow()
					dr.Item("Parameter") = String.Concat(translationSvc.Translate("effective area", True), " A{eff}:")

					dr.Item("Value") = String.Concat((_DataObject.Aeff * .Factor(clsUnits.eUnit.eArea)).ToString(.Format(clsUnits.eUnit.eArea, -1)), " ", .Unit(clsUnits.eUnit.eArea))

					dt.Rows.Add(dr)
				End If
				' Runs exactly in the swing, WS and positive DeltaT case that suppressed the H1
				' rows above.
				If diffuser = OrderCode.eProductGroupType.AirDiffSwing AndAlso _DataObject.OrderCode.Query("WS", eOrderCodePart.P_6) AndAlso _DataObject.DeltaT.Value > 0 Then

					dr = dt.NewRow()
					dr.Item("Parameter") = translationSvc.Translate("max. H1 (heating only)")
					dr.Item("Value") = String.Concat(
						(_DataObject.DistanceH1Max_Heat * .Factor(clsUnits.eUnit.eLength_mm)).ToString(.Format(clsUnits.eUnit.eLength_mm, -1)),
						" ",
						.Unit(clsUnits.eUnit.eLength_mm))
					dt.Rows.Add(dr)
				End If

			End If

		End With


		' At least the volume flow row is always returned.
		Return dt
	End Function


	''' <summary>
	''' Builds the cooling/heating results table, with Value1 holding cooling values and Value2
	''' heating values. Only pendant and displacement diffusers get real rows. Other products and
	''' cancelled calculations get one blank row, so the bound table is never empty.
	''' </summary>
	Protected Overrides Function CreateDataTable(ByVal ll As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
		Dim settingsData As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
		Dim units As clsUnits = New clsUnits(settingsData.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

		Dim translationSvc = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		Dim dr As DataRow
		' Value1 and Value2 match the two value columns of the cooling and heating tables set up
		' in DefineLayout.
		Dim dt As New DataTable("DataTable")
		Dim diffuser = _DataObject.AirDiffusersOrdercode.ProductType

		With dt.Columns

			.Add("Parameter", System.Type.GetType("System.String"))
			.Add("Value1", System.Type.GetType("System.String"))
			.Add("Value2", System.Type.GetType("System.String"))

		End With

		' Value
		With units
			'---------------------------------------------------------------------------
			If diffuser = OrderCode.eProductGroupType.AirDiffPendant OrElse diffuser = OrderCode.eProductGroupType.AirDiffDisplacement Then
				' A cancelled calculation still yields one row, with each cell empty.
				If _DataObject.Cancel Then
					dr = dt.NewRow()
					dr.Item("Parameter") = ""
					dr.Item("Value1") = ""
					dr.Item("Value2") = ""
					dt.Rows.Add(dr)
				Else
					dr = dt.NewRow()
					dr.Item("Parameter") = String.Concat(translationSvc.Translate("Temperature difference supply air"), " Δt:")


					' The isothermal modes print a formatted zero instead of the stored DeltaT.
					dr.Item("Value1") = String.Concat(
						If(_DataObject.CoolHeatOperationID = CoolHeatOperation.Isothermal Or
						   _DataObject.CoolHeatOperationID = CoolHeatOperation.IsothermalZeroAngle,
						   (0 * .Factor(clsUnits.eUnit.eTemperatureDifference)).ToString(.Format(clsUnits.eUnit.eTemperatureDifference, -1)),
						   (_DataObject.DeltaT.Value * .Factor(clsUnits.eUnit.eTemperatureDifference)).ToString(.Format(clsUnits.eUnit.eTemperatureDifference, -1))),
						" ",
					   .Unit(clsUnits.eUnit.eTemperatureDifference))

					' The heating temperature difference is always filled in Value2, whatever the
					' mode.
					dr.Item("Value2") = String.Concat(
						(_DataObject.DeltaT_Heat.Value * .Factor(clsUnits.eUnit.eTemperatureDifference)).ToString(.Format(clsUnits.eUnit.eTemperatureDifference, -1)),
						" ",
					   .Unit(clsUnits.eUnit.eTemperatureDifference))
					dt.Rows.Add(dr)

					' Not binds tighter than Or, so the block runs for a displacement diffuser or
					' for any mode except vertical heating.
					If Not _DataObject.CoolHeatOperationID = CoolHeatOperation.Heating_Vertical Or
						   diffuser = OrderCode.eProductGroupType.AirDiffDisplacement Then
						dr = dt.NewRow()
						dr.Item("Parameter") = String.Concat(translationSvc.Translate("Discharge angle"), " α:")
						' A displacement diffuser puts its discharge angle in the second column
						' and leaves the first blank. A pendant shows its cooling and heating
						' angles side by side.
						If diffuser = OrderCode.eProductGroupType.AirDiffDisplacement Then
							dr.Item("Value1") = ""
							dr.Item("Value2") = String.Concat(
							(_DataObject.DischargeAngle * .Factor(clsUnits.eUnit.eAngle)).ToString(.Format(clsUnits.eUnit.eAngle, -1)),
							" ",
						   .Unit(clsUnits.eUnit.eAngle))
						Else
							dr.Item("Value1") = String.Concat(
							(_DataObject.Alpha_Cool * .Factor(clsUnits.eUnit.eAngle)).ToString(.Format(clsUnits.eUnit.eAngle, -1)),
							" ",
						   .Unit(clsUnits.eUnit.eAngle))
							dr.Item("Value2") = String.Concat(
							(_DataObject.Alpha_Heat * .Factor(clsUnits.eUnit.eAngle)).ToString(.Format(clsUnits.eUnit.eAngle, -1)),
							" ",
						   .Unit(clsUnits.eUnit.eAngle))
						End If
						dt.Rows.Add(dr)

						' The v{H1} row is skipped for a pendant in single-row arrangement.
						If Not _DataObject.SingleRowArrangement Or
							 diffuser = OrderCode.eProductGroupType.AirDiffDisplacement Then
							dr = dt.NewRow()
							dr.Item("Parameter") = String.Concat(translationSvc.Translate("Air velocity"), " v{H1}:")
							Dim minVelocity As Double
							Dim maxVelocity As Double
							' Series-specific comfort band for the velocity: VD and VDR use 0.15
							' to 0.3, VDL 0.2 to 0.3, and any other series 0.1 to 0.3.
							Select Case _DataObject.OrderCode.Serie
								Case "VD", "VDR"
									minVelocity = 0.15
									maxVelocity = 0.3
								Case "VDL"
									minVelocity = 0.2
									maxVelocity = 0.3
								Case Else
									minVelocity = 0.1
									maxVelocity = 0.3
							End Select


							' Cases are tested in order. With a factor of 1 a VD value of 0.12
							' prints "< 0.15", a value of 0.35 prints "> 0.3", and values in the
							' band print the real value.
							Select Case _DataObject.VH1
								Case Is < minVelocity
									dr.Item("Value1") = String.Concat("< ",
										   (minVelocity * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity, -1)),
										   " ",
										   .Unit(clsUnits.eUnit.eAirVelocity))
								Case Is <= maxVelocity
									If diffuser = OrderCode.eProductGroupType.AirDiffDisplacement Then
										' In the band, a displacement diffuser prints the band
										' itself, for example "0.2...0.3" for VDL, instead of its
										' computed value.
										dr.Item("Value1") = String.Concat(
											String.Format("{0:0.0}...{1:0.0}", minVelocity * .Factor(clsUnits.eUnit.eAirVelocity), maxVelocity * .Factor(clsUnits.eUnit.eAirVelocity)).Replace(
												"%1", .Format(clsUnits.eUnit.eAirVelocity, -1)), " ", .Unit(clsUnits.eUnit.eAirVelocity))
									Else
										dr.Item("Value1") = String.Concat(
											(_DataObject.VH1 * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity, -1)),
											" ",
											.Unit(clsUnits.eUnit.eAirVelocity))
									End If
								Case Else
									dr.Item("Value1") = String.Concat("> ",
									   (maxVelocity * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity, -1)),
									   " ",
									   .Unit(clsUnits.eUnit.eAirVelocity))
							End Select

							dr.Item("Value2") = ""
							dt.Rows.Add(dr)
						End If

						' Cooling velocity at L goes in Value1. The heating velocity is added only
						' for a pendant.
						dr = dt.NewRow()
						dr.Item("Parameter") = String.Concat(translationSvc.Translate("Air velocity"), " v{L}:")

						dr.Item("Value1") = String.Concat(
							(_DataObject.VL * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity, -1)),
							" ",
							.Unit(clsUnits.eUnit.eAirVelocity))

						' Displacement has no heating value, so Value2 is left blank.
						If diffuser = OrderCode.eProductGroupType.AirDiffDisplacement Then
							dr.Item("Value2") = ""
						Else
							dr.Item("Value2") = String.Concat(
							   (_DataObject.VL_Heat * .Factor(clsUnits.eUnit.eAirVelocity)).ToString(.Format(clsUnits.eUnit.eAirVelocity, -1)),
							   " ",
							   .Unit(clsUnits.eUnit.eAirVelocity))
						End If
						dt.Rows.Add(dr)


						' The Δt{H1} row follows the same single-row rule as v{H1}.
						If Not _DataObject.SingleRowArrangement Or
						   diffuser = OrderCode.eProductGroupType.AirDiffDisplacement Then
							dr = dt.NewRow()
							dr.Item("Parameter") = String.Concat(translationSvc.Translate("Temperature difference"), " Δt{H1}:")

							dr.Item("Value1") = String.Concat(
									(_DataObject.DTH1 * .Factor(clsUnits.eUnit.eTemperatureDifference)).ToString(.Format(clsUnits.eUnit.eTemperatureDifference, -1)),
									" ",
									.Unit(clsUnits.eUnit.eTemperatureDifference))

							dr.Item("Value2") = ""
							dt.Rows.Add(dr)

						End If

						' Δt{L} is given for cooling, and for heating only on a pendant.
						dr = dt.NewRow()
						dr.Item("Parameter") = String.Concat(translationSvc.Translate("Temperature difference"), " Δt{L}:")

						dr.Item("Value1") = String.Concat(
							(_DataObject.DTL * .Factor(clsUnits.eUnit.eTemperatureDifference)).ToString(.Format(clsUnits.eUnit.eTemperatureDifference, -1)),
							" ",
							.Unit(clsUnits.eUnit.eTemperatureDifference))

						If diffuser = OrderCode.eProductGroupType.AirDiffDisplacement Then
							dr.Item("Value2") = ""
						Else
							dr.Item("Value2") = String.Concat(
							   (_DataObject.DTL_Heat * .Factor(clsUnits.eUnit.eTemperatureDifference)).ToString(.Format(clsUnits.eUnit.eTemperatureDifference, -1)),
							   " ",
							   .Unit(clsUnits.eUnit.eTemperatureDifference))
						End If
						dt.Rows.Add(dr)

						' In this branch the product is always pendant or displacement, so Value1
						' of the L row is always blank. Only a pendant shows the heating distance.
						dr = dt.NewRow()
						dr.Item("Parameter") = String.Concat(translationSvc.Translate("Distance"), " L:")

						If diffuser = OrderCode.eProductGroupType.AirDiffPendant OrElse diffuser = OrderCode.eProductGroupType.AirDiffDisplacement Then
							dr.Item("Value1") = ""
						End If

						If diffuser = OrderCode.eProductGroupType.AirDiffDisplacement Then
							dr.Item("Value2") = ""
						Else
							dr.Item("Value2") = String.Concat(
							   (_DataObject.DistanceL_Heat * .Factor(clsUnits.eUnit.eLength_mm)).ToString(.Format(clsUnits.eUnit.eLength_mm, -1)),
							   " ",
							   .Unit(clsUnits.eUnit.eLength_mm))
						End If
						dt.Rows.Add(dr)

						' A pendant also gets the cooling H1 distance.
						If diffuser <> OrderCode.eProductGroupType.AirDiffDisplacement Then
							dr = dt.NewRow()
							dr.Item("Parameter") = String.Concat(translationSvc.Translate("Distance"), " H1:")


							dr.Item("Value1") = String.Concat(
									(_DataObject.DistanceH1_Cool * .Factor(clsUnits.eUnit.eLength_mm)).ToString(.Format(clsUnits.eUnit.eLength_mm, -1)),
									" ",
									.Unit(clsUnits.eUnit.eLength_mm))
							dr.Item("Value2") = ""
							dt.Rows.Add(dr)
						End If

					End If

					' Vertical heating
					If _DataObject.CoolHeatOperationID = CoolHeatOperation.Heating_Vertical Or
					   diffuser = OrderCode.eProductGroupType.AirDiffDisplacement Then
						' Penetration depth is given for vertical heating and for every
						' displacement diffuser, always in the heating column.
						dr = dt.NewRow()
						dr.Item("Parameter") = String.Concat(translationSvc.Translate("Max. penetration depth"), " L{max}:")
						dr.Item("Value1") = ""

						dr.Item("Value2") = String.Concat(
						   (_DataObject.DistanceLMax * .Factor(clsUnits.eUnit.eLength_mm)).ToString(.Format(clsUnits.eUnit.eLength_mm, -1)),
						   " ",
						   .Unit(clsUnits.eUnit.eLength_mm))

						dt.Rows.Add(dr)
					End If

				End If
			Else
				' Products without cooling/heating tables still return one blank row.
				dr = dt.NewRow()
				dr.Item("Parameter") = ""
				dr.Item("Value1") = ""
				dr.Item("Value2") = ""
				dt.Rows.Add(dr)
			End If

		End With

		Return dt

	End Function

	' DataTable Acoustic
	Protected Overrides Function CreateResultDataTable(ByVal ll As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
		' The acoustic table comes from the data object. Its SupplyAir column is renamed because
		' the template expects isFirstTable, so a table without that column fails here.
		Dim dt = _DataObject.CreateAcousticTable(bIsOneResultTable)
		dt.TableName = "ResultTable"
		dt.Columns("SupplyAir").ColumnName = "isFirstTable"


		' Row names are rewritten into the brace notation the other labels in this class use. Any
		' name starting with Δp collapses to Δp{t}, and the LWA and LWNC names get braces.
		For Each dr As DataRow In dt.Rows
			If dr("Name").ToString().StartsWith("Δp") Then
				dr("Name") = "Δp{t}"
			End If
			If dr("Name").ToString = "LWA" Then
				dr("Name") = "L{WA}"
			End If
			If dr("Name").ToString = "LWNC" Then
				dr("Name") = "L{WNC}"
			End If
		Next
		' The renamed table is returned without reordering its rows.
		Return dt
	End Function

	''' <summary>
	''' Adds one blank row after the base rows. The base table must have Parameter and Value1 to
	''' Value3 columns, or DataRow.Item throws ArgumentException.
	''' </summary>
	Protected Overrides Function CreateDataTableFirst(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
		Dim dt As DataTable = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)

		Dim dr As DataRow = dt.NewRow()
		dr.Item("Parameter") = ""
		dr.Item("Value1") = ""
		dr.Item("Value2") = ""
		dr.Item("Value3") = ""
		dt.Rows.Add(dr)
		Return dt
	End Function

	''' <summary>
	''' This table is taken unchanged from the base class.
	''' </summary>
	Protected Overrides Function CreateDataTableXCube1(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
		Return MyBase.CreateDataTableXCube1(LL, WizardDataAvailable)
	End Function

	''' <summary>
	''' Same blank-row padding as the other XCube tables, but here the base table also needs an
	''' Underline column, which is set to False.
	''' </summary>
	Protected Overrides Function CreateDataTableXCube2(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
		Dim dt As DataTable = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)
		Dim dr As DataRow = dt.NewRow()
		dr.Item("Parameter") = ""
		dr.Item("Value1") = ""
		dr.Item("Value2") = ""
		dr.Item("Value3") = ""
		dr.Item("Underline") = False
		dt.Rows.Add(dr)
		Return dt
	End Function
	''' <summary>
	''' The third XCube table gets the same blank row with Parameter and Value1 to Value3.
	''' </summary>
	Protected Overrides Function CreateDataTableXCube3(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
		Dim dt As DataTable = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)
		Dim dr As DataRow = dt.NewRow()
		dr.Item("Parameter") = ""
		dr.Item("Value1") = ""
		dr.Item("Value2") = ""
		dr.Item("Value3") = ""
		dt.Rows.Add(dr)
		Return dt
	End Function
	''' <summary>
	''' The fourth XCube table gets the same blank row with Parameter and Value1 to Value3.
	''' </summary>
	Protected Overrides Function CreateDataTableXCube4(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
		Dim dt As DataTable = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)
		Dim dr As DataRow = dt.NewRow()
		dr.Item("Parameter") = ""
		dr.Item("Value1") = ""
		dr.Item("Value2") = ""
		dr.Item("Value3") = ""
		dt.Rows.Add(dr)
		Return dt
	End Function
	''' <summary>
	''' Only Parameter and Value1 are set, so the base table needs just those two columns.
	''' </summary>
	Protected Overrides Function CreateDataTableXCube5(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
		Dim dt As DataTable = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)
		Dim dr As DataRow = dt.NewRow()
		dr.Item("Parameter") = ""
		dr.Item("Value1") = ""
		dt.Rows.Add(dr)
		Return dt
	End Function


#End Region
	''' <summary>
	''' Returns a translation key rather than display text. DefineVariables translates it for the
	''' left title of a radial diffuser without wizard data.
	''' </summary>
	Private Function PictureTitleCeilingEffect() As String
		Select Case _DataObject.CeilingEffect
			Case True
				Return "Top view with ceiling effect"

			Case Else
				Return "Top view without ceiling effect"
		End Select

	End Function

#Region "IDisposable"
	''' <summary>
	''' Drops the reference to the data object before the base class releases its own resources, so
	''' the report cannot be reused afterwards.
	''' </summary>
	Public Overrides Sub Dispose()
		_DataObject = Nothing
		MyBase.Dispose()
	End Sub
#End Region

End Class
