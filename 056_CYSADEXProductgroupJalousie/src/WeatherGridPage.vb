''' <summary>
''' JalousieDesign UserControl - presents the detail of the design Jalousie.
''' </summary>
<System.ComponentModel.ToolboxItem(False)>
Partial Public Class WeatherGridPage
    Inherits ProductPage

#Region "Private Member"

    ''' <summary>
    ''' These three child controls are created together with the page. The constructor registers
    ''' them in components, and the Create*Control methods place these same instances into the
    ''' layout.
    ''' </summary>
    Private inputControl As New WeatherGridPageInputControl
    Private resultControl As New JalousieResultControl
    Private matrixControl As New JalousieMatrixControl

    ''' <summary>
    ''' The page replaces this controller each time ProductData is set and each time the order code
    ''' changes. It holds the construction, the variants, any special size and the threshold ranges.
    ''' The input control and the matrix both read from it, and CheckSpecialSizes and
    ''' UpdateRangesController call it without a null check, so it must be assigned before either of
    ''' them runs.
    ''' </summary>
    Private gridController As Data.IWeatherGridTechnicalDataController

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Creates a new instance of <see cref="WeatherGridPage"/>.
    ''' </summary>
    Public Sub New()

        ' The child controls go into components only after the designer setup has run.
        Me.InitializeComponent()

        Me.components.Add(inputControl)
        Me.components.Add(resultControl)
        Me.components.Add(matrixControl)
    End Sub

#End Region

#Region "Public Member"

    Public Overrides Property ProductData() As Core.Model.Positions.IProductData
        Get
            Return MyBase.ProductData
        End Get
        Set(value As Core.Model.Positions.IProductData)
            ' The base stores the value first. DirectCast then throws InvalidCastException for any
            ' product data that is not a WeatherGridData, and a fresh controller is built from the
            ' current volume flow and the two variants.
            MyBase.ProductData = value
            Dim gridData = DirectCast(value, Data.WeatherGridData)
            'ggf. gridController neu erstellen
            gridController = New Data.WeatherGridTechnicalDataController(gridData.AirVolumeflow.Value, gridData.CoefficientVariant, gridData.TechnicalDataVariant)
            ' When volume flow is not the driving input, the controller also gets the duct
            ' velocity together with the volume flow.
            If Not gridData.IsAirVolumeflowValid AndAlso Not gridController Is Nothing Then
                gridController.SetDuctVelocity(WeatherGridData.AirVelocity.Value, WeatherGridData.AirVolumeflow.Value)
            End If
            ' The ranges are applied before PresentationData goes to the matrix, so the matrix
            ' starts with the current threshold limits.
            UpdateRangesController(gridData)
            ' Update GUI
            Me.inputControl.GridController = Me.gridController
            ' The matrix data source is set before the two refreshes because UpdateResultControl
            ' reads the matrix's selected cell.
            matrixControl.DataSource = Me.gridController.PresentationData
            UpdateMatrixControl()
            UpdateResultControl()
        End Set
    End Property
    ''' <summary>
    ''' Represents the Shortcut to the <see cref="Data.WeatherGridData"/>
    ''' </summary>
    Public ReadOnly Property WeatherGridData() As Data.WeatherGridData
        Get
            ' DirectCast returns Nothing when no product data is set yet, which is why
            ' OnOrderCodeChanged tests for Nothing; any other data type throws.
            Return DirectCast(MyBase.ProductData, Data.WeatherGridData)
        End Get
    End Property

#End Region

#Region "Protected Member"

    Protected Overrides Sub InitializeControls()
        MyBase.InitializeControls()

        'remove default row
        Me.TableLayoutPanel.RowStyles.Clear()
        'add 2 rows
        Me.TableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 55))
        ' The base layout's single default row is replaced by two rows that split the height 55 to
        ' 45 percent.
        Me.TableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 45))

        Me.inputControl.jalousieInputControl.Initialize()
        Me.inputControl.rangeInputControl.Initialize()
        Me.matrixControl.Initialize()
        Me.resultControl.Initialize()

        ' The special size is checked before the refreshes, because it may reload the matrix and
        ' select the cell that UpdateResultControl then reads.
        CheckSpecialSizes()
        'Notify the content pf JalousieMatrixControl to change
        UpdateMatrixControl()
        UpdateResultControl()
        ' The tab visibility is updated last because it depends on the matrix having a selection.
        UpdateTabControl()
    End Sub
    Protected Overrides Sub InitializeDataBinding()
        MyBase.InitializeDataBinding()

        ' All four child controls receive the same WeatherGridData instance, so a value written by
        ' one is what the others read on their next UpdateData.
        Me.inputControl.jalousieInputControl.JalousieData = Me.WeatherGridData
        Me.inputControl.rangeInputControl.JalousieData = Me.WeatherGridData
        Me.resultControl.ProductData = Me.WeatherGridData
        Me.matrixControl.JalousieData = Me.WeatherGridData
    End Sub
    Protected Overrides Function CreateInputControl() As Control
        Dim translator As Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()

        ' A scrollable panel with a fixed height of 300 is docked to the top, and the input
        ' control fills it.
        Dim inputgroup As New DevExpress.XtraEditors.PanelControl() With {
            .AutoScroll = True
        }
        inputgroup.VerticalScroll.Visible = True

        inputgroup.Name = "Input"
        inputgroup.Location = New Point(3, 3)
        inputgroup.Controls.Add(Me.inputControl)
        inputgroup.Dock = DockStyle.Top
        inputgroup.Height = 300
        ' The construction types come from the weather-grid factory, and the captions are
        ' translated through the service locator's translating service.
        Me.inputControl.jalousieInputControl.ConstructionTypes = Data.WeatherGridConstructionTypeFactory.Create()
        inputControl.grCtrlInput.Text = translator.Translate("Input")
        inputControl.rangeLayoutControlGroup.Text = translator.Translate("Threshold values")
        Me.inputControl.Dock = DockStyle.Fill

        Return inputgroup
    End Function
    Protected Overrides Function CreateResultLeftControl() As Control
        Dim translator As Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        ' Matrix control
        Dim tlpMatrix As New DevExpress.XtraEditors.GroupControl
        tlpMatrix.Name = "MatrixControl"
        tlpMatrix.Location = New Point(3, 3)
        tlpMatrix.ShowCaption = True
        ' The matrix sits inside a group whose translated caption is shown.
        tlpMatrix.Text = translator.Translate("Weather resistant louvres")

        tlpMatrix.Controls.Add(Me.matrixControl)
        ' do setupconfiguration here
        matrixControl.Padding = New Padding(3)
        matrixControl.Dock = DockStyle.Fill
        Return tlpMatrix

    End Function
    Protected Overrides Function CreateResultRightControl() As Control
        Dim translator As Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()

        'Result Control
        Dim pnlResult As New DevExpress.XtraEditors.GroupControl
        pnlResult.Name = "ResultRight"
        pnlResult.Location = New Point(3, 3)
        pnlResult.Text = translator.Translate("Results")
        pnlResult.Controls.Add(Me.resultControl)
        resultControl.Dock = DockStyle.Fill
        Return pnlResult
    End Function

    Protected Overrides Sub AddEventHandler()
        MyBase.AddEventHandler()

        ' These four handlers must stay in step with RemoveEventHandler. The base adds its own
        ' handlers first here, and it removes them last there.
        AddHandler inputControl.jalousieInputControl.JalousieInputDataChanged, AddressOf JalousieInputDataChanged
        AddHandler inputControl.jalousieInputControl.IsAirVolumflowValidInputDataChanged, AddressOf AirVolumflowValidInputDataChanged
        AddHandler inputControl.rangeInputControl.RangeInputDataChanged, AddressOf RangeInputDataChanged
        AddHandler Me.matrixControl.JalousieMatrixSelectionChanged, AddressOf MatrixSelectionChanged

    End Sub
    Protected Overrides Sub RemoveEventHandler()
        RemoveHandler inputControl.jalousieInputControl.JalousieInputDataChanged, AddressOf JalousieInputDataChanged
        RemoveHandler inputControl.jalousieInputControl.IsAirVolumflowValidInputDataChanged, AddressOf AirVolumflowValidInputDataChanged
        RemoveHandler inputControl.rangeInputControl.RangeInputDataChanged, AddressOf RangeInputDataChanged
        RemoveHandler Me.matrixControl.JalousieMatrixSelectionChanged, AddressOf MatrixSelectionChanged
        MyBase.RemoveEventHandler()
    End Sub

    ''' <summary>
    ''' Changes the current UI state by the given orderCodeChit.
    ''' </summary>
    ''' <param name="message">The orderCodeChit which was changed</param>
    ''' <remarks>In this event JalousiePage checks which orderCode part was changed in defines the next UI state.</remarks>
    Public Overrides Sub OnOrderCodeChanged(message As Core.OrderCodeChangedMessage)
        ' For any split direction other than NoSplit, media index 3 is selected before the base
        ' processes the message.
        If WeatherGridData IsNot Nothing AndAlso WeatherGridData.SplitDirection <> Data.SplitDirection.NoSplit Then
            MediaViewer.SelectionIndex = 3
        End If

        MyBase.OnOrderCodeChanged(message)

        If (WeatherGridData IsNot Nothing) Then
            ' create an independent sang
            Dim sang As Core.Model.IOC.IOrderCodePart = CType(CType(Me.WeatherGridData.OrderCode.GetPart("02"), ICloneable).Clone, Core.Model.IOC.IOrderCodePart)

            'ggf. gridController neu erstellen
            createNewGridController()

            Dim optionWidth As Core.Model.IOC.ISignature = sang.GetOption("01").CurrentSignature
            Dim woc_width As Core.Model.IOC.IOrderCodeOption = Me.WeatherGridData.OrderCode.GetPart("02").GetOption("01")
            ' A "DYNAMIC" signature carries a numeric value that is written back with
            ' SetCurrentSignatureValue. For example, a width of 1200 gives
            ' SetCurrentSignatureValue(1200.0, True). Any other key is selected with SetCurrent.
            If optionWidth.SignaturKey = "DYNAMIC" Then
                woc_width.SetCurrentSignatureValue(optionWidth.GetValue(Of Double), True)
            Else
                woc_width.SetCurrent(optionWidth.SignaturKey)
            End If

            Dim optionHeight As Core.Model.IOC.ISignature = sang.GetOption("02").CurrentSignature
            Dim woc_height As Core.Model.IOC.IOrderCodeOption = Me.WeatherGridData.OrderCode.GetPart("02").GetOption("02")
            If optionHeight.SignaturKey = "DYNAMIC" Then
                woc_height.SetCurrentSignatureValue(optionHeight.GetValue(Of Double), True)
            Else
                woc_height.SetCurrent(optionHeight.SignaturKey)
            End If

            ' Once the sizes are restored, the new width and height are checked against the
            ' rebuilt controller, and the GUI is then refreshed.
            CheckSpecialSizes()
            ' Update GUI
            UpdateMatrixControl()
            UpdateResultControl()
            UpdateMediaViewer()
            UpdateInputControl()
            ' The order-code change is sent on the channel that WeatherGridModule subscribes to.
            Me.SendOrderCodeChangedMessage(WeatherGridModule.WeatherGridMessageChannelKey)
        End If
    End Sub

    Protected Overrides Sub EnableDisableMedium(ByVal mediaItem As Core.Model.Media.MediaItem,
                                                   ByVal orderCode As Core.Model.IOC.IOrderCode)
        ' A media item is valid only when WeatherGridData accepts its photo key and type.
        mediaItem.IsValid = Me.WeatherGridData.IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type)
    End Sub

    ''' <summary>
    ''' Updates the active MatrixGrid and the active input control.
    ''' </summary>
    ''' <param name="sender">JalousieControl</param>
    ''' <param name="e">empty EventArgs</param>
    ''' <remarks>The sender could be the input control or the MatrixGrid.</remarks>
    Private Sub JalousieInputDataChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Update GUI
        'Notify the content pf JalousieMatrixControl to change
        UpdateMatrixControl()
        ' The matrix is refreshed before the results because UpdateResultControl copies its values
        ' from the matrix's selected cell.
        UpdateResultControl()

        ' send ProductDataChanged Message
        MyBase.OnDataChangedMessage(Me.ProductData)
        ' The data is marked dirty after the change message has been sent.
        CType(Me.ProductData, Core.Model.Positions.IData).IsDirty = True
    End Sub

    ''' <summary>
    ''' Updates the GUI
    ''' </summary>
    ''' <param name="sender">JalousieControl</param>
    ''' <param name="e">empty EventArgs</param>
    Private Sub AirVolumflowValidInputDataChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateMatrixControl()
        UpdateResultControl()
        ' Switching the input mode also shows or hides the air volume flow page of the matrix.
        UpdateTabControl()
        ' send ProductDataChanged Message
        MyBase.OnDataChangedMessage(Me.ProductData)
        CType(Me.ProductData, Core.Model.Positions.IData).IsDirty = True
    End Sub

    Private Sub RangeInputDataChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' A change to the thresholds only reapplies the ranges and reloads the matrix; the result
        ' control is not refreshed here.
        UpdateRangesMatrixControl()

        MyBase.OnDataChangedMessage(Me.ProductData)
        CType(Me.ProductData, Core.Model.Positions.IData).IsDirty = True
    End Sub


#End Region

#Region "Helper"

    ''' <summary>
    ''' Notify the content of the JalousieMatrixControl to change
    ''' </summary>
    Private Sub UpdateMatrixControl()
        ' The target width and height are read from the data before the matrix reloads.
        Dim width As Integer = Me.WeatherGridData.GetWidth()
        Dim height As Integer = Me.WeatherGridData.GetHeight()

        matrixControl.UpdateData()

        ' If the matrix's selected size differs from the data, for example 1000x600 against
        ' 1000x800, the special size is checked and cell (1000, 800) is selected.
        If matrixControl.GetWidth <> width OrElse matrixControl.GetHeight <> height Then
            CheckSpecialSizes()
            matrixControl.SelectCell(width, height)
        End If
    End Sub
    Private Sub UpdateRangesMatrixControl()
        UpdateRangesController(WeatherGridData)

        matrixControl.UpdateData()
    End Sub
    Private Sub UpdateRangesController(ByVal data As Data.WeatherGridData)
        ' The same controller is used through its IBaseTechnicalDataControllerNG interface. It
        ' must not be Nothing, and the setter and createNewGridController both assign it before
        ' calling here.
        Dim ngController As Data.IBaseTechnicalDataControllerNG = gridController
        ngController.SetDuctVelocityMin(data.RangeAirVelocity.MinValue)
        ngController.SetDuctVelocityMax(data.RangeAirVelocity.MaxValue)
        ngController.SetPressureDropMin(data.RangeAirPressureDrop.MinValue)
        ngController.SetPressureDropMax(data.RangeAirPressureDrop.MaxValue)
        ngController.SetSoundPowerLevelMin(data.RangeSoundPowerLevel.MinValue)
        ngController.SetSoundPowerLevelMax(data.RangeSoundPowerLevel.MaxValue)
    End Sub
    ''' <summary>
    ''' Represents the selectionChanged event of the  MatrixGrid.
    ''' </summary>
    ''' <param name="sender">The matrix control.</param>
    ''' <remarks>If the user select a new (different) cell in the MatrixGrid the ProductData.</remarks>
    Private Sub MatrixSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' TryCast gives Nothing when nothing is selected or the value has another type, and in
        ' that case the handler does nothing.
        Dim gridPresentation As Data.IWeatherGridTechnicalDataGridPresentation = TryCast(matrixControl.matrixGridControl.SelectedValue, Data.IWeatherGridTechnicalDataGridPresentation)

        If gridPresentation IsNot Nothing Then
            Dim volumeflow As Double = gridPresentation.TechnicalData.Volumeflow
            Dim velocity As Double = gridPresentation.TechnicalData.DuctVelocity
            ' The cell supplies whichever quantity is not the current input: the velocity when
            ' volume flow is valid, otherwise the volume flow. The sound power level is taken from
            ' the cell in both cases.
            If (WeatherGridData.IsAirVolumeflowValid) Then
                WeatherGridData.AirVelocity.Value = velocity
            Else
                WeatherGridData.AirVolumeflow.Value = volumeflow
            End If
            WeatherGridData.SoundPowerLevel.Value = gridPresentation.TechnicalData.SoundPowerLevel
            ' The matrix's selected width and height are written as signature values into options
            ' "01" and "02" of part "02".
            Dim width As Integer = matrixControl.GetWidth()
            Dim height As Integer = matrixControl.GetHeight()

            ' save current size
            Dim sparent As Core.Model.IOC.IOrderCodePart = Me.WeatherGridData.OrderCode.GetPart("02")
            Dim woc_width As Core.Model.IOC.IOrderCodeOption = sparent.GetOption("01")
            Dim woc_height As Core.Model.IOC.IOrderCodeOption = sparent.GetOption("02")
            woc_width.SetCurrentSignatureValue(width, True)
            woc_height.SetCurrentSignatureValue(height, True)

            ' Update GUI
            UpdateResultControl()
            UpdateInputControl()
            UpdateMediaViewer()

            MyBase.OnDataChangedMessage(Me.ProductData)
            CType(Me.ProductData, Core.Model.Positions.IData).IsDirty = True
            ' The new size reaches module subscribers through the weather-grid channel.
            Me.SendOrderCodeChangedMessage(WeatherGridModule.WeatherGridMessageChannelKey)
        End If
    End Sub
    Private Sub UpdateTabControl()
        ' Without a selected cell the tab visibility is left unchanged.
        If matrixControl.matrixGridControl.SelectedValue IsNot Nothing Then

            ' The air volume flow page is visible only while IsAirVolumeflowValid is False.
            matrixControl.SetAirVolumnflowPageVisible((Not WeatherGridData.IsAirVolumeflowValid))

        End If

    End Sub

    ''' <summary>
    ''' Update GUI
    ''' </summary>
    Private Sub UpdateInputControl()
        ' The input control reloads with True after a selection or order-code change has written
        ' new values into the data.
        inputControl.jalousieInputControl.UpdateData(True)
    End Sub
#End Region

    ''' <summary>
    ''' Brings the controller up to date with the current construction and variants, then makes sure
    ''' the data's width and height exist as a size in the controller.
    ''' </summary>
    Private Sub CheckSpecialSizes()
        ' get the actual construction
        Dim opt As Core.Model.IOC.IOrderCodeOption = WeatherGridData.OrderCode.GetPart("01").GetOption("02")
        gridController.SetConstruction(opt)
        gridController.SetVariant(WeatherGridData.CoefficientVariant, WeatherGridData.TechnicalDataVariant)
        Dim width As Integer = WeatherGridData.GetWidth()
        Dim height As Integer = WeatherGridData.GetHeight()
        ' A size that the controller does not know becomes the only special size, because earlier
        ' special sizes are removed first. The ranges are then reapplied, the matrix data source
        ' is reset, and that cell is selected.
        If Not gridController.HasSize(width, height) Then
            Me.Cursor = Cursors.WaitCursor

            gridController.RemoveSpecialSizes()
            gridController.AddSpecialSize(width, height)

            UpdateRangesMatrixControl()

            Me.matrixControl.DataSource = Me.gridController.PresentationData
            Me.matrixControl.SelectCell(width, height)

            ' The wait cursor covers only the special-size rebuild.
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' This repeats the setter's controller construction without refreshing the matrix or the
    ''' results, so callers must refresh afterwards.
    ''' </summary>
    Private Sub createNewGridController()
        gridController = New Data.WeatherGridTechnicalDataController(WeatherGridData.AirVolumeflow.Value, WeatherGridData.CoefficientVariant, WeatherGridData.TechnicalDataVariant)
        If Not WeatherGridData.IsAirVolumeflowValid AndAlso Not gridController Is Nothing Then
            gridController.SetDuctVelocity(WeatherGridData.AirVelocity.Value, WeatherGridData.AirVolumeflow.Value)
        End If
        UpdateRangesController(WeatherGridData)
        ' Update GUI
        Me.inputControl.GridController = Me.gridController
        matrixControl.DataSource = Me.gridController.PresentationData
    End Sub

    ''' <summary>
    ''' Takes the results of the cell selected in the matrix into the data and shows them.
    ''' </summary>
    Private Sub UpdateResultControl()
        ' A cell must be selected. CType throws for any other presentation type, and when no cell
        ' is selected the member reads below throw NullReferenceException.
        Dim cell As Data.IBaseTechnicalDataGridPresentationNG = matrixControl.GetSelectedCell(Of Data.IBaseTechnicalDataGridPresentationNG)()
        Dim presCell = CType(cell, Data.IWeatherGridTechnicalDataGridPresentation)
        WeatherGridData.AirVolumeflow.Value = presCell.TechnicalData.Volumeflow
        WeatherGridData.AirVelocity.Value = presCell.TechnicalData.DuctVelocity
        WeatherGridData.AirPressureDrop.Value = presCell.TechnicalData.PressureDrop
        WeatherGridData.SoundPowerLevel.Value = presCell.TechnicalData.SoundPowerLevel
        WeatherGridData.Weight.Value = presCell.TechnicalData.Weight
        ' The split direction stored here is the value OnOrderCodeChanged later uses to pick the
        ' media index.
        WeatherGridData.SplitDirection = presCell.TechnicalData.Splitting

        resultControl.CurrentCell = cell
        resultControl.UpdateData(True)

        ' The change message is sent here, so callers that also send it send it a second time.
        OnDataChangedMessage(ProductData)
    End Sub

End Class
