' Hosts the input, result and acoustic controls for a HEPA filter and keeps them in step with one
' shared product data object and one shared result object. An input edit raises an event that
' recalculates through HEPAFilterCalculator, copies the results into both the result object and
' the product data, refreshes the views and marks the data dirty. An order code change first
' refreshes the product data through FilterRefresher, then recalculates, updates all three
' controls and forwards the change on the module's message channel. Language, unit, price and
' market-area messages are passed on to the child controls that handle them.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.FilterExt.Data
Imports DevExpress.XtraEditors

''' <summary>
''' Represents a page for the product group Filter.
''' </summary>
<System.ComponentModel.ToolboxItem(False)>
Public Partial Class HEPAFilterPage
    Inherits ProductPage


#Region "Fields"

    ''' <summary>
    ''' Protected, unlike the other controls, so derived pages can use it; its
    ''' HEPAFilteInputDataChanged event drives every recalculation after an edit.
    ''' </summary>
    Protected inputControl As New HEPAFilterInputControl

    Private resultControl As New HEPAFilterResultControl

    Private acousticControl As New HEPAAcousticResultsControl

    ''' <summary>
    ''' The single result object created with the page. InitializeDataBinding hands it to both
    ''' result controls, and Calculate overwrites its fields in place. Replacing it through the
    ''' property after binding leaves those controls holding the earlier instance.
    ''' </summary>
    Private resultHEPAFilterData As New HEPAFilterResultData
#End Region


#Region "Public Properties"
    Public Property HEPAFilterResultData() As HEPAFilterResultData
        Get
            Return Me.resultHEPAFilterData
        End Get
        Set(value As HEPAFilterResultData)
            resultHEPAFilterData = value
        End Set
    End Property

    ''' <summary>
    ''' A typed view over the base ProductData. HEPAFilterModule only builds pages from
    ''' HEPAFilterData, so pages it creates always hold that type here.
    ''' </summary>
    Public Property HEPAFilterData As HEPAFilterData
        Get
            Return Me.ProductData
        End Get
        Set(ByVal value As HEPAFilterData)
            Me.ProductData = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Initializes a new instance of the <see cref="HEPAFilterPage" /> class.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Initializes this instance.
    ''' </summary>
    Protected Overrides Sub InitializeControls()
        MyBase.InitializeControls()
        ' The input control is initialized and its ranges updated before the first calculation.
        ' The result and acoustic controls are initialized only afterwards, in
        ' CalculateAfterInitialization.
        inputControl.Initialize()
        inputControl.UpdateRanges()

        Me.CalculateAfterInitialization()
    End Sub

    ''' <summary>
    ''' Calculates first so the result and acoustic controls start from filled values, then applies
    ''' the current system of units to the controls.
    ''' </summary>
    Protected Sub CalculateAfterInitialization()
        Me.Calculate()

        Me.resultControl.Initialize()
        Me.acousticControl.Initialize()
        UpdateSystemOfUnits()
    End Sub

    Protected Overrides Sub InitializeDataBinding()
        MyBase.InitializeDataBinding()

        ' The input and result controls share the page's product data, and the result and acoustic
        ' controls share one result object. Later in-place updates from Calculate therefore reach
        ' them without rebinding.
        Me.inputControl.HEPAFilterData = Me.HEPAFilterData
        Me.resultControl.HEPAFilterData = Me.HEPAFilterData
        Me.resultControl.HEPAFilterResultData = Me.HEPAFilterResultData
        Me.acousticControl.HEPAFilterResultData = Me.HEPAFilterResultData
    End Sub

    ''' <summary>
    ''' Creates input control.
    ''' </summary>
    ''' <returns>Input control.</returns>
    Protected Overrides Function CreateInputControl() As Control
        Me.inputControl.Dock = DockStyle.Fill

        Return Me.inputControl
    End Function

    ''' <summary>
    ''' Creates the left result control.
    ''' </summary>
    ''' <returns>The result control.</returns>
    Protected Overrides Function CreateResultLeftControl() As Control
        Dim translatingSvc As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim control As New GroupControl() With {.Location = New Point(3, 3), .Text = translatingSvc.Translate("Results")}
        control.Controls.Add(Me.resultControl)
        Me.resultControl.Dock = DockStyle.Fill
        Me.resultControl.Padding = Padding.Empty
        ' Six output fields get the same light blue background and 2-pixel margin on their
        ' TextInput; the depth output is styled on the control itself instead.
        Me.resultControl.temperatureDifferenceH1OutputControl.TextInput.BackColor = Color.FromArgb(&HD7, &HE4, &HF2)
        Me.resultControl.temperatureDifferenceH1OutputControl.TextInput.Margin = New Padding(2)
        Me.resultControl.temperatureDifferenceLOutputControl.TextInput.BackColor = Color.FromArgb(&HD7, &HE4, &HF2)
        Me.resultControl.temperatureDifferenceLOutputControl.TextInput.Margin = New Padding(2)
        Me.resultControl.VelocityAtLOutputControl.TextInput.BackColor = Color.FromArgb(&HD7, &HE4, &HF2)
        Me.resultControl.VelocityAtLOutputControl.TextInput.Margin = New Padding(2)
        Me.resultControl.VelocityAtH1OutputControl.TextInput.BackColor = Color.FromArgb(&HD7, &HE4, &HF2)
        Me.resultControl.VelocityAtH1OutputControl.TextInput.Margin = New Padding(2)

        Me.resultControl.filterHeightOutputControl.TextInput.BackColor = Color.FromArgb(&HD7, &HE4, &HF2)
        Me.resultControl.filterHeightOutputControl.TextInput.Margin = New Padding(2)

        Me.resultControl.filterWidthOutputControl.TextInput.BackColor = Color.FromArgb(&HD7, &HE4, &HF2)
        Me.resultControl.filterWidthOutputControl.TextInput.Margin = New Padding(2)

        Me.resultControl.filterDepthOutputControl.BackColor = Color.FromArgb(&HD7, &HE4, &HF2)
        Me.resultControl.filterDepthOutputControl.Margin = New Padding(2)

        Return control
    End Function

    ''' <summary>
    ''' Creates the right result control.
    ''' </summary>
    ''' <returns>The result control.</returns>
    Protected Overrides Function CreateResultRightControl() As Control
        Dim translatingSvc As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim control As New GroupControl() With {.Location = New Point(3, 3), .Text = translatingSvc.Translate("Acoustic results")}
        control.Controls.Add(Me.acousticControl)
        Me.acousticControl.Dock = DockStyle.Fill

        Return control
    End Function

    ''' <summary>
    ''' Adds handlers for events.
    ''' </summary>
    Protected Overrides Sub AddEventHandler()
        MyBase.AddEventHandler()
        ' AddressOf builds an equal delegate on each use, so the RemoveHandler in
        ' RemoveEventHandler finds and detaches the handler added here.
        AddHandler Me.inputControl.HEPAFilteInputDataChanged, AddressOf OnHEPAFilterInputDataChanged
    End Sub

    ''' <summary>
    ''' Removes handlers for events.
    ''' </summary>
    Protected Overrides Sub RemoveEventHandler()
        RemoveHandler Me.inputControl.HEPAFilteInputDataChanged, AddressOf OnHEPAFilterInputDataChanged
        MyBase.RemoveEventHandler()
    End Sub

    ''' <summary>
    ''' Delegate method for processing the <see cref="OrderCodeChangedMessage" />.
    ''' </summary>
    ''' <param name="message">The <see cref="OrderCodeChangedMessage" />.</param>
    Public Overrides Sub OnOrderCodeChanged(ByVal message As OrderCodeChangedMessage)
        MyBase.OnOrderCodeChanged(message)

        ' The product data is refreshed before Calculate so the calculation runs on data for the
        ' new order code. The message is forwarded last, after the page and its controls are
        ' updated.
        Me.UpdateProductData()
        Me.Calculate()

        Me.inputControl.UpdateData(True)
        Me.resultControl.UpdateData(True)
        Me.acousticControl.UpdateData(True)

        Me.SendOrderCodeChangedMessage(HEPAFilterModule.MessageChannelKey)
    End Sub

    ''' <summary>
    ''' Runs on each input edit. Unlike OnOrderCodeChanged, it does not refresh the product data or
    ''' forward an order code message; instead it updates the media viewer and reports the change
    ''' through OnDataChangedMessage.
    ''' </summary>
    Private Sub OnHEPAFilterInputDataChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.inputControl.UpdateData(False)
        Me.Calculate()
        Me.resultControl.UpdateData(True)
        Me.acousticControl.UpdateData(True)
        Me.UpdateMediaViewer()
        Me.ProductData.IsDirty = True

        Me.OnDataChangedMessage(Me.HEPAFilterData)
    End Sub

    ''' <summary>
    ''' Delegate method for processing the <see cref="SystemOfUnitsChangedMessage" />.
    ''' </summary>
    ''' <param name="message">The <see cref="SystemOfUnitsChangedMessage" />.</param>
    Protected Overrides Sub OnSystemOfUnitsChanged(ByVal message As SystemOfUnitsChangedMessage)
        ' Only the input and result controls take the unit change, as in UpdateSystemOfUnits.
        Me.inputControl.UpdateSystemOfUnits()
        Me.resultControl.UpdateSystemOfUnits()
    End Sub

    ''' <summary>
    ''' Delegate method for processing the <see cref="PriceSettingsChangedMessage" />.
    ''' </summary>
    ''' <param name="message">The <see cref="PriceSettingsChangedMessage" />.</param>
    Protected Overrides Sub OnPriceSettingsChanged(ByVal message As PriceSettingsChangedMessage)
        Me.inputControl.UpdatePriceSettings()
    End Sub

    Protected Overrides Sub UpdateLanguage()
        MyBase.UpdateLanguage()

        Me.inputControl.UpdateLanguage()
        Me.resultControl.UpdateLanguage()
        Me.acousticControl.UpdateLanguage()
    End Sub

    Protected Overrides Sub UpdateSystemOfUnits()
        MyBase.UpdateSystemOfUnits()

        Me.inputControl.UpdateSystemOfUnits()
        Me.resultControl.UpdateSystemOfUnits()
    End Sub

    ''' <summary>
    ''' Delegate method for processing the <see cref="MarketAreaChangedMessage" />.
    ''' </summary>
    ''' <param name="message">The <see cref="MarketAreaChangedMessage" />.</param>
    Protected Overrides Sub OnMarketAreaChanged(message As MarketAreaChangedMessage)
        inputControl.UpdateMarketArea()
    End Sub

    Protected Overrides Sub EnableDisableMedium(ByVal mediaItem As CYSADEX.Core.Model.Media.MediaItem, ByVal orderCode As CYSADEX.Core.Model.IOC.IOrderCode)
        ' Each media item's validity comes from the product data's check of its photo key and
        ' type.
        mediaItem.IsValid = HEPAFilterData.IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type)
    End Sub

    ''' <summary>
    ''' Reads the housing key from option 0 of part 0, the joining key from option 0 of part 1, and
    ''' the face outlet type from option 2 of part 0. It passes these to HEPAFilterCalculator
    ''' together with the nominal size and the volume flow limits.
    ''' </summary>
    Private Sub Calculate()
        Dim calculator As New HEPAFilterCalculator()

        Dim oc As IOrderCode = Me.HEPAFilterData.OrderCode
        Dim faceOutletType = GetFaceOutletType(oc)

        Dim part As IOrderCodePart = oc.GetPart(0)
        Dim part2 As IOrderCodePart = oc.GetPart(1)
        Dim housing As String = part.GetOption(0).CurrentSignature.SignaturKey.ToString()
        Dim joining As String = part2.GetOption(0).CurrentSignature.SignaturKey.ToString()
        Dim result As HEPAFilterResultData = calculator.Calculate(HEPAFilterData, housing, faceOutletType, joining, Me.HEPAFilterData.NominalsizeFilterelement, Me.HEPAFilterData.AirVolumeflow.MinValue, Me.HEPAFilterData.AirVolumeflow.MaxValue)

        ' Results are copied field by field into the existing result object rather than replacing
        ' it, so the controls bound in InitializeDataBinding keep their reference.
        Me.HEPAFilterResultData.Volumeflow = result.Volumeflow

        Me.resultHEPAFilterData.AcousticResults = result.AcousticResults
        Me.resultHEPAFilterData.FilterHeight = result.FilterHeight
        Me.resultHEPAFilterData.FilterWidth = result.FilterWidth
        Me.resultHEPAFilterData.FilterDepth = result.FilterDepth
        Me.resultHEPAFilterData.VelocityAtH1 = result.VelocityAtH1
        Me.resultHEPAFilterData.VelocityAtL = result.VelocityAtL
        Me.resultHEPAFilterData.TemperatureDifferencetH1 = result.TemperatureDifferencetH1
        Me.resultHEPAFilterData.TemperatureDifferencetL = result.TemperatureDifferencetL

        ' Pressure drop and sound power come from the first acoustic result; without acoustic
        ' results, both become NaN.
        If Not IsNothing(result.AcousticResults) Then

            Me.HEPAFilterData.AirPressureDrop = result.AcousticResults(0).Dp
            Me.HEPAFilterData.LWA = result.AcousticResults(0).LWA
        Else
            Me.HEPAFilterData.AirPressureDrop = Double.NaN
            Me.HEPAFilterData.LWA = Double.NaN
        End If

        ' Mirrors the results into the product data. VolumeFlowTH1 takes the velocity at H1, and
        ' the stored air volume flow becomes the calculator's value.
        Me.HEPAFilterData.VolumeFlowTH1 = result.VelocityAtH1
        Me.HEPAFilterData.AirVolumeflow.Value = result.Volumeflow.Value
        Me.HEPAFilterData.TempDiffH1 = result.TemperatureDifferencetH1
        Me.HEPAFilterData.VelocityL = result.VelocityAtL
        Me.HEPAFilterData.TempDiffL = result.TemperatureDifferencetL

        ' Every calculation, including the first one during initialization, marks the data dirty.
        Me.ProductData.IsDirty = True
    End Sub

    ''' <summary>
    ''' Overridable so a derived page can read the face outlet type another way. If the signature
    ''' key does not parse as a faceOutletType, TryParse leaves fot at the enum's zero value.
    ''' </summary>
    Protected Overridable Function GetFaceOutletType(ordercode As IOrderCode) As faceOutletType
        Dim fot As faceOutletType
        [Enum].TryParse(Of faceOutletType)(ordercode.GetPart(0).GetOption(2).CurrentSignature.SignaturKey.ToString(), fot)
        Return fot
    End Function
    Private Sub UpdateProductData()
        ' A refresh failure is shown to the user and swallowed, so OnOrderCodeChanged still goes
        ' on to calculate with the unrefreshed data.
        Try
            Dim refresh = New FilterRefresher()
            refresh.RefreshData(Me.HEPAFilterData)
        Catch ex As Exception
            ShowErrorMessageBox("Error", ex)
        End Try
    End Sub
End Class
