' Product module for displacement flow diffusers. It builds a calculation business object, shows
' its inputs and results, and keeps the order code's paint parts in sync. Init creates a fresh
' business object, wires its events and a settings-changed subscription, then builds the whole
' page, which reads that object while being built. SetData aligns the room-data checkbox and the
' dependent controls with the object's RoomDataAvailable state, runs a calculation, loads matching
' media and raises a product-data-changed event. Results reach the air-technical, input, acoustic
' and indicator controls through the Recalculated handler or through UpdateBusinessObject. The
' checkbox switches between the room-data and product strategies.
Imports System.Windows.Forms
Imports System.Drawing
Imports Tools.Interchange
Imports Tools.Interchange.clsUnits
Imports CYSADEX.Productgroup.DisplacementFlowDiffuser.Data
Imports CYSADEX.Core.Model.Media
Imports CommonServiceLocator
Imports System.ComponentModel
Imports CYSADEX.Core
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Core.Math.Calculators
Imports CYSADEX.Core.Forms.Controls


Partial Public Class clsDisplacementFlowDiffuserModule
	Inherits Productgroup.Compatibility.ProductModuleBase

	''' <summary>
	''' Dispose uses this logger to record exceptions instead of letting them escape.
	''' </summary>
	Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(clsDisplacementFlowDiffuserModule).FullName)
	Private Shared ReadOnly LogTypeName As String = NameOf(clsDisplacementFlowDiffuserModule)


	Private Shared ntSpecialIndex As Integer = -1
	Private Shared ntSeparatorIndex As Integer = -1
	''' <summary>
	''' Order-code button bar, created once in DisplayOrderCodeButtons; SelectRalColor writes the
	''' texts of its items 4 and 5, so the bar must exist before a colour is picked.
	''' </summary>
	Private WithEvents ocButtons As Core.Forms.OrderCodeBar.ButtonDescriptions
	''' <summary>
	''' Typed store behind ProductDataObject; SetPositionData also hands it to the business object
	''' as PositionData.
	''' </summary>
	Private _dataObject As DisplacementFlowDiffuserData
	''' <summary>
	''' Replaced on every Init; the handlers attached to it push calculation results into the child
	''' controls.
	''' </summary>
	Private WithEvents m_BusinessObject As DisplacementFlowDiffuserBO

	Protected wsMedia As Core.Model.Media.MediaCollection
	Protected MediaViewer1 As New Core.Forms.Controls.MediaViewer.MediaViewer

	''' <summary>
	''' Makes Dispose release its resources only once; it stays False if the release block throws.
	''' </summary>
	Private myRessourcesDisposed As Boolean = False

	Private grbInput As DevExpress.XtraEditors.GroupControl
	Private grbMediaData As DevExpress.XtraEditors.GroupControl
	Private imlButton As ImageList

	Private grbAcousticData As DevExpress.XtraEditors.GroupControl

	Private grbAirTechnicalData As DevExpress.XtraEditors.GroupControl
	Private WithEvents ctlAirTechnicalData As AirTechnicalData
	Private WithEvents ctlAcousticData As Core.Forms.Controls.AcousticDataControl

	Private ctlInputData As DisplacementFlowDiffuserInput
	Private ctlIndicator As Indicator
	Private chkStrategyChooser As DevExpress.XtraEditors.CheckEdit

	Public Overrides Property ProductDataObject As Core.ProductData.IProductDataBase
		Get
			Return _dataObject
		End Get
		Set(value As Core.ProductData.IProductDataBase)
			' A non-null value of another type also ends up Nothing after TryCast, so it is
			' rejected with the same ArgumentNullException.
			Dim setValue = TryCast(value, DisplacementFlowDiffuserData)
			If setValue Is Nothing Then Throw New ArgumentNullException("value")
			_dataObject = setValue
		End Set
	End Property

	Public Overrides ReadOnly Property Thumb() As System.Drawing.Bitmap
		Get
			Return My.Resources.QLD16
		End Get
	End Property

	Public ReadOnly Property BusinessObject As DisplacementFlowDiffuserBO
		Get
			Return Me.m_BusinessObject
		End Get
	End Property

	''' <summary>
	''' Zunächst muß ein Produktobjekt erzeugt werden. Danach wird ein Businessobjekt instanziiert und dem Produktobjekt
	''' zugewiesen. Achtung, das Produktobjekt wird via Property übergeben und erst später mit Daten aufgefüllt.
	''' Die Bedienelemente des Moduls erhalten dann später nur das Businessobjekt.
	''' </summary>
	''' <param name="parent"></param>
	''' <remarks></remarks>
	Public Overrides Sub Init(parent As System.Windows.Forms.Control)

		CreateDisplacementFlowDiffuserObject(parent)

	End Sub

	''' <summary>
	''' Order matters: CreateGUI reads BusinessObject (tZL, tRtB, V0, LWA) and assigns it to the
	''' indicator, so the new object and its handlers must exist before the page is built.
	''' </summary>
	Private Sub CreateDisplacementFlowDiffuserObject(parent As System.Windows.Forms.Control)

		Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()

		Me.Parent = parent
		Me.Dock = DockStyle.Fill
		Me.ForeColor = System.Drawing.Color.FromKnownColor(KnownColor.ControlText)

		' On a repeated Init this detaches the previous object's events and the settings
		' subscription, so the old instance no longer drives this module.
		If Not m_BusinessObject Is Nothing Then
			RemoveHandler m_BusinessObject.Recalculating, AddressOf BuisnessObject_Recalculating
			RemoveHandler m_BusinessObject.Recalculated, AddressOf BuisnessObject_Recalculated
			RemoveHandler m_BusinessObject.CalculationFailed, AddressOf BuisnessObject_CalculationFailed
			notificationService.RemoveSubscriber(Of DisplFlowDiffuserSettingsChangedMessage)(Me)
		End If
		m_BusinessObject = New DisplacementFlowDiffuserBO()

		AddHandler m_BusinessObject.Recalculating, AddressOf BuisnessObject_Recalculating
		AddHandler m_BusinessObject.Recalculated, AddressOf BuisnessObject_Recalculated
		AddHandler m_BusinessObject.CalculationFailed, AddressOf BuisnessObject_CalculationFailed
		notificationService.AddSubscriber(Of DisplFlowDiffuserSettingsChangedMessage)(AddressOf OnDisplFlowDiffuserSettingsChanged)

		CreateGUI(Me)

	End Sub

	Private Sub BuisnessObject_Recalculating()
	End Sub

	''' <summary>
	''' Pushes the freshly calculated values into every result control; unlike UpdateBusinessObject
	''' it leaves the m_BusinessObject field as it is.
	''' </summary>
	Private Sub BuisnessObject_Recalculated()
		ctlAirTechnicalData.BuisnessObject = BusinessObject
		ctlInputData.BusinessObject = BusinessObject
		ctlAcousticData.FrequencyLWValues = m_BusinessObject.FrequencyLWValues
		ctlAcousticData.OutputValues = m_BusinessObject.GetAcousticDataValues()
		ctlIndicator.BusinessObject = m_BusinessObject
	End Sub

	Private Sub BuisnessObject_CalculationFailed(Message As String)

	End Sub

	''' <summary>
	''' Gives the business object its position data and then re-binds the input control so it shows
	''' values based on that data.
	''' </summary>
	Protected Overrides Sub SetPositionData()
		m_BusinessObject.PositionData = _dataObject

		ctlInputData.BusinessObject = m_BusinessObject
	End Sub

	''' <summary>
	''' Die SetData()-Methode setzt das Businessobjekt wenn das Berechnungsmodul aufgerufen wird.
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Sub SetData()
		MyBase.SetData()

		' Tab page 1 of the aerodynamic results and the checkbox follow RoomDataAvailable, while
		' input and indicator switch to product mode when it is False. Setting Checked raises
		' CheckedChanged, but ChooseProductStrategie finds both states equal by then and does
		' nothing.
		Me.ctlAirTechnicalData.tbcAirTechnicalData.TabPages(1).PageVisible = m_BusinessObject.RoomDataAvailable
		ctlInputData.Product = Not m_BusinessObject.RoomDataAvailable
		ctlIndicator.Product = Not m_BusinessObject.RoomDataAvailable
		chkStrategyChooser.Checked = m_BusinessObject.RoomDataAvailable
		ctlAcousticData.tbcAcousticData.SelectedTabPageIndex = 0

		' Runs only after the controls have been switched to the current mode.
		m_BusinessObject.Calculate()

		SetPhoto()
		MyBase.SendProductDataChangedEvent(_dataObject, Nothing)
	End Sub

	''' <summary>
	''' Only the new order code is published, wrapped in an OrderCodeWrapper inside an
	''' OrderCodeChangedMessage.
	''' </summary>
	Private Sub SendOrderCodeChangedEvent(oldOrderCode As Tools.Interchange.OrderCode.IOrdercodeBase, newOrderCode As Tools.Interchange.OrderCode.IOrdercodeBase)
		Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
		notificationService.Publish(New OrderCodeChangedMessage(New ProductData.OrderCodeWrapper(newOrderCode)))
	End Sub

	''' <summary>
	''' Handles StrategyChanged from the input control. The tab control is hidden during the switch
	''' and shown again afterwards, and the air-technical control gets the business object before
	''' the strategy is set on both.
	''' </summary>
	Private Sub ChangeStrategy(sender As Object, e As CalculationStrategy)


		ctlAirTechnicalData.tbcAirTechnicalData.Visible = False
		ctlAirTechnicalData.BuisnessObject = m_BusinessObject

		m_BusinessObject.Strategy = e
		ctlAirTechnicalData.Strategy = e
		ctlAirTechnicalData.tbcAirTechnicalData.Visible = True
	End Sub

	Private Sub ChooseProductStrategie(sender As Object, e As EventArgs)


		' Acts only when the checkbox differs from the object's state. Example: RoomDataAvailable
		' is True and the user unchecks, so False differs from True and the Product strategy is
		' chosen; a programmatic sync that sets the same value is skipped.
		If m_BusinessObject.RoomDataAvailable <> chkStrategyChooser.Checked Then

			m_BusinessObject.RoomDataAvailable = chkStrategyChooser.Checked

			If chkStrategyChooser.Checked Then
				m_BusinessObject.Strategy = CalculationStrategy.RoomData
			Else
				m_BusinessObject.Strategy = CalculationStrategy.Product
			End If

			ctlInputData.Product = Not chkStrategyChooser.Checked
			ctlIndicator.Product = Not chkStrategyChooser.Checked

			ctlAirTechnicalData.tbcAirTechnicalData.TabPages(1).PageVisible = chkStrategyChooser.Checked
			' After recalculating, UpdateBusinessObject pushes the results straight into the
			' controls.
			m_BusinessObject.Calculate()

			UpdateBusinessObject(m_BusinessObject)
		End If
	End Sub

	''' <summary>
	''' Binds all result controls to the given object and makes it the current one; here it is
	''' always called with the instance that was just calculated.
	''' </summary>
	Private Sub UpdateBusinessObject(businessObject As DisplacementFlowDiffuserBO)
		ctlAirTechnicalData.BuisnessObject = businessObject
		ctlInputData.BusinessObject = businessObject
		ctlAcousticData.FrequencyLWValues = businessObject.FrequencyLWValues
		ctlAcousticData.OutputValues = businessObject.GetAcousticDataValues()
		ctlIndicator.BusinessObject = businessObject

		m_BusinessObject = businessObject
	End Sub

	Protected Overrides Sub SetHelpKeywordForSelectedTabPage()
	End Sub

	''' <summary>
	''' Loads all media of the order code's series from the repository, marks which of them apply to
	''' this product, and gives the collection and series name to the viewer built in
	''' Init_Mediadata.
	''' </summary>
	Protected Sub SetPhoto(Optional parentControl As Control = Nothing)

		Dim repo_ As IMediumRepository = ServiceLocator.Current.GetInstance(Of IMediumRepository)()
		wsMedia = New Core.Model.Media.MediaCollection

		wsMedia = Core.Model.Media.MediaCollection.Parse(repo_.GetBySeries(ProductDataObject.OrderCode.Serie))

		For Each itm As MediaItem In wsMedia
			EnableDisableMedium(itm)
		Next

		MediaViewer1.Text = ProductDataObject.OrderCode.Serie
		MediaViewer1.Media = wsMedia

	End Sub

	''' <summary>
	''' A photo or drawing is valid only when its photo key equals the order code's photo key,
	''' compared after ToUpperInvariant, so "ab12" matches "AB12". Every other media type is marked
	''' invalid.
	''' </summary>
	Private Sub EnableDisableMedium(itm As Core.Model.Media.MediaItem)
		Dim tmpKey As String
		tmpKey = itm.PhotoKey.ToString.ToUpperInvariant
		Select Case itm.Type
			Case MediaType.Photo, MediaType.Drawing
				If tmpKey <> _dataObject.DisplacementFlowDiffuserOrderCode.PhotoKey.ToString.ToUpperInvariant Then
					itm.IsValid = False
				Else
					itm.IsValid = True
				End If
			Case Else
				itm.IsValid = False
		End Select

	End Sub
#Region "ControlDesign"
	''' <summary>
	''' Child controls are disposed only when disposing is True, but the notification unsubscribe
	''' and clearing of fields run in both cases. Any exception is logged, and the base Dispose
	''' always runs in Finally.
	''' </summary>
	Protected Overrides Sub Dispose(disposing As Boolean)

		Try

			If Not myRessourcesDisposed Then
				' Freigabe der Ressourourcen durch den Benutzer

				If disposing Then
					If Not ctlAirTechnicalData Is Nothing Then
						ctlAirTechnicalData.Dispose()

						ctlAcousticData.Dispose()

					End If
					If Not ctlInputData Is Nothing Then
						ctlInputData.Dispose()
					End If
				End If
				Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
				If notificationService IsNot Nothing Then
					notificationService.RemoveSubscriber(Of DisplFlowDiffuserSettingsChangedMessage)(Me)
				End If
				ocButtons = Nothing
				m_BusinessObject = Nothing
			End If
			' Reached only when the block above completes; after an exception the flag stays
			' False, so a later call runs the release again.
			myRessourcesDisposed = True

		Catch ex As Exception

			Log.Error(ex)

		Finally
			MyBase.Dispose(disposing)
		End Try

	End Sub


	''' <summary>
	''' Opens the RAL picker preset with the current Lackierung part. On OK it stores the chosen
	''' number and sets the Paint part to "0" when the number equals the series' standard value,
	''' otherwise to "P1". It then mirrors both parts on buttons 4 and 5, marks the data dirty and
	''' raises both change events. Cancel sets bCancel; any other dialog result leaves it untouched.
	''' </summary>
	Protected Sub SelectRalColor(ByRef bCancel As Boolean)
		Dim ralPckr = New Core.Forms.RalPicker(Tools.Zalnero.GetLegacy_RAL().ToArray(), Tools.Zalnero.GetLegacy_RALName().ToArray(), ProductDataObject.OrderCode.Serie)
		Dim m_OldOrderCode = ProductDataObject.OrderCode
		ralPckr.RALNumber = ProductDataObject.OrderCode.Part(eOrderCodePart.Lackierung)
		ralPckr.StartPosition = FormStartPosition.CenterParent

		With ProductDataObject
			Select Case ralPckr.ShowDialog()
				Case System.Windows.Forms.DialogResult.OK
					.OrderCode.Part(eOrderCodePart.Lackierung) = ralPckr.RALNumber
					' The standard value depends on the series: "RAL 9011" for "QL-BE-RO" and "RAL
					' 9010" for every other series. Example: a non-QL-BE-RO series with "RAL 9011"
					' chosen gets "P1".
					If .OrderCode.Serie = "QL-BE-RO" Then
						If ralPckr.RALNumber = "RAL 9011" Then
							'Lack-Standard
							ocButtons.Item(4).Text = "0"
							.OrderCode.Part(eOrderCodePart.Paint) = "0"
						Else
							ocButtons.Item(4).Text = "P1"
							.OrderCode.Part(eOrderCodePart.Paint) = "P1"
						End If
					Else
						If ralPckr.RALNumber = "RAL 9010" Then
							'Lack-Standard
							ocButtons.Item(4).Text = "0"
							.OrderCode.Part(eOrderCodePart.Paint) = "0"
						Else
							ocButtons.Item(4).Text = "P1"
							.OrderCode.Part(eOrderCodePart.Paint) = "P1"
						End If
					End If


					ocButtons.Item(5).Text = .OrderCode.Part(eOrderCodePart.Lackierung)
					Me.SetDirtyFlag()
					Me.SendProductDataChangedEvent(_dataObject, Nothing)
					SendOrderCodeChangedEvent(m_OldOrderCode, ProductDataObject.OrderCode)
				Case System.Windows.Forms.DialogResult.Cancel
					bCancel = True
			End Select
			' The picker is disposed whatever the dialog result was.
			ralPckr.Dispose()
		End With
	End Sub

	''' <summary>
	''' The button bar is built only on the first call; later calls just refresh the button texts.
	''' </summary>
	Public Overrides Sub DisplayOrderCodeButtons(parentPanel As DevExpress.XtraEditors.XtraPanel)

		If ocButtons Is Nothing Then
			ocButtons = New Core.Forms.OrderCodeBar.ButtonDescriptions(DirectCast(ProductDataObject.OrderCode, Tools.OrderCode.Ordercode), ControlChars.NullChar)
			ocButtons.CreateControls(parentPanel)
		End If
		RefreshOrderCodeButtonsText()
	End Sub

	''' <summary>
	''' Relies on DisplayOrderCodeButtons having created ocButtons first.
	''' </summary>
	Public Overrides Sub RefreshOrderCodeButtonsText()

		ocButtons.SetText(Me.OrderCodeButtonsText())

	End Sub

	Private Sub SetDirtyFlag()

		_dataObject.IsDirty = True

	End Sub

#End Region

	''' <summary>
	''' Applies the shared settings (air density as Rho, residential height) to the current business
	''' object and recalculates with them.
	''' </summary>
	Private Sub OnDisplFlowDiffuserSettingsChanged(message As DisplFlowDiffuserSettingsChangedMessage)
		m_BusinessObject.Rho = message.AirDensity
		m_BusinessObject.ResidentialHeight = message.ResidentialHeight
		m_BusinessObject.Calculate()
	End Sub

	''' <summary>
	''' Zeichenen der kompletten Ausgabeoberfläche
	''' </summary>
	''' <param name="parent"></param>
	''' <remarks></remarks>
	Private Sub CreateGUI(parent As System.Windows.Forms.Panel)

		Dim translation = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		' Existing child controls are copied out, detached and disposed, so a repeated Init
		' rebuilds the page instead of stacking a second one on top.
		Dim oldControls(parent.Controls.Count - 1) As Control
		parent.Controls.CopyTo(oldControls, 0)
		parent.Controls.Clear()
		For Each oldControl As Control In oldControls
			oldControl.Dispose()
		Next
		Me.Cursor = Cursors.WaitCursor
		Me.imlButton = New ImageList()
		Me.imlButton.TransparentColor = System.Drawing.Color.Magenta

		' The base call must run first because the layout below is placed on _productPage.
		MyBase.InitializeComponent(parent)


		Dim tblLayout As New TableLayoutPanel
		tblLayout.Parent = Me._productPage
		tblLayout.Name = "tblPageLayout"

		' A 2x2 grid: a left column that fills the width and a fixed 334 px right column, over a
		' fixed 377 px top row. Input sits at (0,0), media at (1,0), aerodynamic results at (0,1)
		' and acoustics at (1,1), with Controls.Add taking column before row.
		With tblLayout
			.BringToFront()
			.Margin = New Padding(0, 0, 0, 0)
			.Padding = New Padding(0, 0, 0, 0)
			.ColumnCount = 2
			.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
			.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 334))
			.RowCount = 2
			.RowStyles.Add(New RowStyle(SizeType.Absolute, 377))
			.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
			.TabIndex = 0
			.Dock = DockStyle.Fill
		End With

		Dim tblLayout_1_1 As New TableLayoutPanel
		With tblLayout_1_1
			.ColumnCount = 1
			.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
			.RowCount = 4
			.RowStyles.Add(New RowStyle(SizeType.Absolute, 55))
			.RowStyles.Add(New RowStyle(SizeType.Absolute, 191))
			.RowStyles.Add(New RowStyle(SizeType.Absolute, 55))
			.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
			.CellBorderStyle = TableLayoutPanelCellBorderStyle.Single
		End With

		grbMediaData = New DevExpress.XtraEditors.GroupControl
		tblLayout.Controls.Add(Init_Mediadata(grbMediaData), 1, 0)

		Dim tmpPnl As New DevExpress.XtraEditors.PanelControl
		With tmpPnl
			.Dock = DockStyle.Fill
			.Margin = New Padding(3, 0, 3, 3)
			.Padding = New Padding(0, 0, 0, 0)
			.Name = "pnlLeftUpper"
			.BringToFront()
		End With

		Dim PnlCheckbox As New DevExpress.XtraEditors.PanelControl With {.Dock = DockStyle.Top, .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder}
		With PnlCheckbox
			.BringToFront()
			.Height = 25
			.Padding = New Padding(3, 0, 3, 0)
			.Margin = New Padding(3, 0, 0, 0)
		End With

		chkStrategyChooser = New DevExpress.XtraEditors.CheckEdit
		With chkStrategyChooser
			.Dock = DockStyle.Fill
			.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
			.AutoSize = True
			.Text = translation.Translate("calculate with roomdata")
			.Checked = False
			.Padding = New Padding(3, 0, 3, 0)
			.Margin = New Padding(3, 0, 0, 0)

		End With
		PnlCheckbox.Controls.Add(chkStrategyChooser)

		grbInput = New DevExpress.XtraEditors.GroupControl
		With grbInput
			.Dock = DockStyle.Fill
			.BringToFront()
			.Margin = New Padding(3, 0, 0, 0)
			.Padding = New Padding(3, 0, 3, 0)
			.Name = "grbInput"
			.Text = translation.Translate("Input")
		End With

		Dim pnlIndicator As New DevExpress.XtraEditors.PanelControl
		With pnlIndicator
			.Dock = DockStyle.Bottom
			.Margin = New Padding(0, 0, 0, 0)
			.Padding = New Padding(3, 0, 3, 0)
			.Name = "pnlIndicator"
			.Height = 50
			.BringToFront()
		End With

		' DirectCast throws InvalidCastException if the registered ICalculator is not a
		' DisplacementFlowDiffuserCalculator. The indicator values are computed from the
		' order-code height and the new object's values before the indicator control is bound to
		' it.
		Dim calc = DirectCast(ServiceLocator.Current.GetInstance(Of ICalculator)(), DisplacementFlowDiffuserCalculator)
		BusinessObject.IndicatorValues = calc.CalcIndicatorValues(ProductDataObject.OrderCode.Height, BusinessObject.tZL.Value, BusinessObject.tRtB.Value, BusinessObject.V0.Value, BusinessObject.LWA.Value)
		ctlIndicator = New Indicator()
		ctlIndicator.BusinessObject = BusinessObject
		With ctlIndicator
			.BringToFront()
			.Padding = New Padding(0)
			.Dock = DockStyle.Fill
		End With

		Dim tblLayout_2_1 As New TableLayoutPanel
		With tblLayout_2_1
			.ColumnCount = 1
			.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
			.RowCount = 2
			.RowStyles.Add(New RowStyle(SizeType.Absolute, 45))
			.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
			.Dock = DockStyle.Fill
			.Padding = New Padding(0)
		End With
		tblLayout_2_1.Controls.Add(ctlIndicator, 0, 0)
		pnlIndicator.Controls.Add(tblLayout_2_1)
		tmpPnl.Controls.Add(grbInput)
		tmpPnl.Controls.Add(pnlIndicator)

		ctlInputData = New DisplacementFlowDiffuserInput
		' The checkbox panel is moved into grbInput and docked at the top, so the input control
		' below fills the remaining space.
		PnlCheckbox.Parent = grbInput
		PnlCheckbox.BringToFront()
		PnlCheckbox.Dock = DockStyle.Top

		With ctlInputData
			.Parent = grbInput
			.BringToFront()
			.Dock = DockStyle.Fill
		End With

		' Handlers are attached only after both controls exist, because each handler touches
		' ctlAirTechnicalData or ctlInputData.
		AddHandler ctlInputData.StrategyChanged, AddressOf ChangeStrategy
		AddHandler chkStrategyChooser.CheckedChanged, AddressOf ChooseProductStrategie

		grbAirTechnicalData = New DevExpress.XtraEditors.GroupControl
		With grbAirTechnicalData
			.BringToFront()
			.Dock = DockStyle.Fill
			.Margin = New Padding(3, 3, 3, 3)
			.Padding = New Padding(3, 3, 3, 3)
			.Name = "grbAirTechnicalData"
			.Text = translation.Translate("Aerodynamic results")
		End With

		ctlAirTechnicalData = New AirTechnicalData
		With ctlAirTechnicalData
			.Parent = grbAirTechnicalData
			.Dock = DockStyle.Fill
			' Starts hidden to match the unchecked room-data checkbox; SetData and
			' ChooseProductStrategie show it when room data is used.
			.tbcAirTechnicalData.TabPages(1).PageVisible = False
		End With

		grbAcousticData = New DevExpress.XtraEditors.GroupControl
		With grbAcousticData
			.BringToFront()
			.Dock = DockStyle.Fill
			.Margin = New Padding(3, 3, 0, 3)
			.Padding = New Padding(3, 0, 3, 0)
			.Name = "grpGraphics"
			.Text = translation.Translate("Acoustic results for one diffuser")
			.LookAndFeel.UseDefaultLookAndFeel = True
			.LookAndFeel.SetDefaultStyle()
		End With

		ctlAcousticData = New Core.Forms.Controls.AcousticDataControl

		' Defines the three acoustic output rows. The values array below fills them by index in
		' the same order and is replaced with GetAcousticDataValues after a calculation.
		Dim DAC_Output As List(Of AcousticDataControlOutput)
		DAC_Output = New List(Of AcousticDataControlOutput)
		Dim fld As New AcousticDataControlOutput("L\WA\", "36", eUnit.Sone, Nothing)
		DAC_Output.Add(fld)
		fld = Nothing
		fld = New AcousticDataControlOutput("L\WNC\", "23", eUnit.SonePhonAs, Nothing)
		DAC_Output.Add(fld)
		fld = Nothing
		fld = New AcousticDataControlOutput("Δp\t\", "10", eUnit.PressureGradientPa, Nothing)
		DAC_Output.Add(fld)
		fld = Nothing

		Dim values As String() = New String(2) {}
		values(0) = "36"
		values(1) = "23"
		values(2) = "10"

		With ctlAcousticData

			.Parent = grbAcousticData
			.Dock = DockStyle.Fill
			.OutputFields = DAC_Output
			.OutputValues = values
		End With

		tblLayout.Controls.Add(tmpPnl, 0, 0)

		tblLayout.Controls.Add(grbAirTechnicalData, 0, 1)
		tblLayout.Controls.Add(grbAcousticData, 1, 1)

		Me.Cursor = Cursors.[Default]

		' Starts with seven zero values until the first calculation supplies FrequencyLWValues.
		Me.ctlAcousticData.FrequencyLWValues = New Double(6) {}
	End Sub

	''' <summary>
	''' Gruppenbox 7 zum Bearbeiten der Medieninhalte.
	''' </summary>
	''' <param name="grbApplication"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function Init_Mediadata(grbApplication As DevExpress.XtraEditors.GroupControl) As DevExpress.XtraEditors.GroupControl

		Dim translation = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

		With grbApplication
			.Top = 0
			.Dock = DockStyle.Fill
			.BringToFront()
			.Margin = New Padding(3, 0, 0, 3)
			.Text = translation.Translate("Application/Photo/Video")
			.Name = "grbApplication"
		End With

		Dim pnlApplication As New Panel
		With pnlApplication
			.Parent = grbApplication
			.Dock = DockStyle.Fill
			.BringToFront()
			.Padding = New Padding(1, 1, 1, 1)
			.Name = "pnlApplication"
		End With

		MediaViewer1 = New Core.Forms.Controls.MediaViewer.MediaViewer
		With MediaViewer1
			.Parent = pnlApplication
			.Dock = DockStyle.Top
			.BringToFront()
			.Name = "MediaViewer1"
		End With

		Return grbApplication

	End Function


End Class
