' Shows one FilterMediaData through three parts: an input control, a result control and a pressure
' drop diagram. All three work on the single data object held as the base ProductData. An input
' edit runs this chain: AirPressureDrop is recalculated, both controls are rewritten from the
' data, the diagram is redrawn and its PNG stored back into the data, a data-changed message is
' sent and the data is marked dirty. An order-code change first refreshes the data from referenced
' filters, then runs the same control and diagram updates and forwards the message on the module's
' channel. The diagram only appears when PolynomTyp is set.
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CommonServiceLocator

<ToolboxItem(False)>
Partial Public Class FilterMediaPage
    Inherits ProductPage
    ''' <summary>
    ''' Gets or sets the data of this page.
    ''' </summary>
    ''' <value>An <see cref="FilterMediaData"/> object.</value>
    Public Property FilterMediaData As FilterMediaData
        Get
            ' The stored ProductData must be a FilterMediaData; any other type makes DirectCast
            ' throw.
            Return DirectCast(MyBase.ProductData, FilterMediaData)
        End Get
        Set
            MyBase.ProductData = Value
        End Set
    End Property
    ''' <summary>
    ''' The same instances are placed into the group controls built below, so each is created once
    ''' per page.
    ''' </summary>
    Private inputControl As New FilterMediaInputControl

    Private resultControl As New FilterMediaResultControl()

    Private pressureControl As New PressureDiagram()

    ''' <inheritdoc/>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <inheritdoc/>
    Protected Overrides Sub InitializeControls()
        MyBase.InitializeControls()

        'input controls initialisieren
        inputControl.Initialize()
        ' The pressure drop is calculated after the input control is filled and before the result
        ' control is initialized, so the results start with a current value.
        UpdatePressureDrop()

        'result controls initialisieren
        resultControl.Initialize()

        'pressure drop diagram
        InitializePressureDiagram()
    End Sub

    ''' <inheritdoc/>
    Protected Overrides Sub InitializeDataBinding()
        MyBase.InitializeDataBinding()
        ' Both controls get the same object, so a value written by the input control is seen by
        ' the result control. The data must be assigned before the controls' Initialize runs, or
        ' the input control disables itself.
        Me.inputControl.FilterMediaData = Me.FilterMediaData
        Me.resultControl.FilterMediaData = Me.FilterMediaData
    End Sub

    ''' <inheritdoc/>
    Protected Overrides Function CreateInputControl() As Control
        Dim tsInput As CYSADEX.Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
        Dim gcInput As New DevExpress.XtraEditors.GroupControl
        gcInput.Name = "ResultInput"
        gcInput.Location = New Point(3, 3)
        gcInput.Text = tsInput.Translate("Input")
        gcInput.Controls.Add(inputControl)
        inputControl.Dock = DockStyle.Fill
        Return gcInput
    End Function

    ''' <inheritdoc/>
    Protected Overrides Function CreateResultLeftControl() As Control
        Dim tsResult As CYSADEX.Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
        Dim gcResult As New DevExpress.XtraEditors.GroupControl
        gcResult.Name = "ResultLeft"
        gcResult.Location = New Point(3, 3)
        gcResult.Text = tsResult.Translate("Results")
        gcResult.Controls.Add(resultControl)
        resultControl.Dock = DockStyle.Fill
        Return gcResult
    End Function

    ''' <inheritdoc/>
    Protected Overrides Function CreateResultRightControl() As Control
        Dim tsResult As CYSADEX.Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
        Dim gcResult As New DevExpress.XtraEditors.GroupControl
        gcResult.Name = "ResultRight"
        gcResult.Location = New Point(3, 3)
        gcResult.Text = tsResult.Translate("Results")

        ' Without PolynomTyp the right group box stays empty; in that case the diagram code also
        ' returns early.
        If FilterMediaData.PolynomTyp Is Nothing Then
            Return gcResult
        Else
            gcResult.Controls.Add(pressureControl)
            pressureControl.Dock = DockStyle.Fill
            Return gcResult
        End If

    End Function

    ''' <inheritdoc/>
    Protected Overrides Sub AddEventHandler()
        MyBase.AddEventHandler()

        ' Subscriptions are added after the base ones and removed before them, so teardown mirrors
        ' setup.
        AddHandler inputControl.HEPAFilteInputDataChanged, AddressOf OnFilterMediaInputDataChanged
        AddHandler resultControl.FilterMediaResultDataChanged, AddressOf OnFilterMediaResultDataChanged
    End Sub

    ''' <inheritdoc/>
    Protected Overrides Sub RemoveEventHandler()
        RemoveHandler inputControl.HEPAFilteInputDataChanged, AddressOf OnFilterMediaInputDataChanged
        RemoveHandler resultControl.FilterMediaResultDataChanged, AddressOf OnFilterMediaResultDataChanged

        MyBase.RemoveEventHandler()
    End Sub


    Public Overrides Sub OnOrderCodeChanged(message As CYSADEX.Core.OrderCodeChangedMessage)
        MyBase.OnOrderCodeChanged(message)

        If Me.FilterMediaData Is Nothing Then
            Return
        End If

        ' Read-only data ignores order-code changes entirely, and the message is not forwarded
        ' either.
        If Me.FilterMediaData.IsReadOnly Then
            Return
        End If

        ' The order matters: data is refreshed first, so the controls and the diagram show
        ' refreshed values, and only then is the change announced on the module channel.
        UpdateProductData()
        UpdateControls()
        UpdatePressureDiagram()
        SendOrderCodeChangedMessage(FilterMediaModule.MessageChannelKey)

    End Sub

    Private Sub OnFilterMediaInputDataChanged(sender As Object, e As EventArgs)
        ' The pressure drop comes first because UpdateControls and the diagram both read
        ' AirPressureDrop.
        UpdatePressureDrop()
        UpdateControls()
        UpdatePressureDiagram()
        UpdateMediaViewer()

        MyBase.OnDataChangedMessage(ProductData)
        Me.ProductData.IsDirty = True
    End Sub

    Private Sub OnFilterMediaResultDataChanged(sender As Object, e As EventArgs)
        ' A change in the results only marks the data dirty; nothing is recalculated.
        Me.ProductData.IsDirty = True
    End Sub

    ''' <inheritdoc/>
    Protected Overrides Sub OnSystemOfUnitsChanged(message As SystemOfUnitsChangedMessage)
        Me.inputControl.UpdateSystemOfUnits()
    End Sub

    ''' <inheritdoc/>
    Protected Overrides Sub OnPriceSettingsChanged(message As PriceSettingsChangedMessage)
        Me.inputControl.UpdatePriceSettings()
    End Sub

    ''' <inheritdoc/>
    Protected Overrides Sub OnMarketAreaChanged(message As MarketAreaChangedMessage)
        Me.inputControl.UpdateMarketArea()
    End Sub

#Region "Pressure drop diagram"

    ''' <summary>
    ''' Initialize the pressure drop diagram controld
    ''' </summary>
    Private Sub InitializePressureDiagram()
        UpdatePressureDiagram()
    End Sub

    Private Sub UpdatePressureDiagram()
        InitPressureDropDiagram()
    End Sub

    ''' <summary>
    ''' Update the pressure drop parameter
    ''' </summary>
    Private Sub UpdatePressureDrop()
        ' A new calculator is made on each call. When PolynomTyp is Nothing, AirPressureDrop keeps
        ' its previous value. An empty string still reaches CalculateDP, unlike in the diagram
        ' code.
        Dim calculator = New FilterMediaCalculator()
        Dim diagramType As String = Me.FilterMediaData.PolynomTyp
        If diagramType IsNot Nothing Then
            Me.FilterMediaData.AirPressureDrop = calculator.CalculateDP(diagramType, Me.FilterMediaData)
        End If
    End Sub

    ''' <summary>
    ''' Update result and input controls.
    ''' </summary>
    Private Sub UpdateControls()

        If Me.FilterMediaData Is Nothing Then Exit Sub

        Me.inputControl.UpdateData(True)
        Me.resultControl.UpdateData(True)
    End Sub

    ''' <summary>
    ''' Update dependent data for referenced filters
    ''' </summary>
    Private Sub UpdateProductData()
        ' A failing refresh is shown in a message box rather than thrown, and the caller then
        ' updates the controls with whatever data remains.
        Try
            Dim refresherReferenceFilters As New FilterRefresher()
            refresherReferenceFilters.RefreshData(Me.FilterMediaData)
        Catch ex As Exception
            ShowErrorMessageBox("Error", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Add columns to given datatable
    ''' </summary>
    ''' <param name="dataTable">Ciblied datatable</param>
    Private Sub AddColumns(dataTable As DataTable)
        ' Columns are added only to a table that has none, so repeated calls never duplicate them:
        ' Titel plus eight string columns from P050 to P120.
        If dataTable.Columns.Count = 0 Then

            'Titelspalte
            Dim column As New DataColumn()
            column.DataType = System.Type.[GetType]("System.String")
            column.ColumnName = "Titel"
            dataTable.Columns.Add(column)

            'Anstellwinkel
            For Each columnName As String In New String() {"P050", "P060", "P070", "P080", "P090", "P100", "P110", "P120"}
                column = New DataColumn()
                column.DataType = System.Type.[GetType]("System.String")
                column.ColumnName = columnName
                dataTable.Columns.Add(column)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Update pressure drop  diagram
    ''' </summary>
    Private Sub InitPressureDropDiagram()
        Dim diagramType As String = Me.FilterMediaData.PolynomTyp
        InitPressureDropDiagram(diagramType)
    End Sub

    Private Sub InitPressureDropDiagram(diagramType As String)
        ' A null or empty type leaves the diagram and the stored image untouched.
        If String.IsNullOrEmpty(diagramType) Then Return
        Me.pressureControl.SuspendLayout()
        ' Type A draws from Vmax, the air volume flow and three coefficients; type B draws from
        ' the upstream velocity, Vmax and the initial pressure drop. Any other type only suspends
        ' and resumes the layout.
        If diagramType.Equals("A") Then
            Dim AirVolumeflow As Double = Me.FilterMediaData.AirVolumeflow
            Dim VMAX As Double = Me.FilterMediaData.Vmax
            Dim KoeffizientA As Double = Me.FilterMediaData.Koeffizient_A
            Dim KoeffizientB As Double = Me.FilterMediaData.Koeffizient_B
            Dim KoeffizientC As Double = Me.FilterMediaData.Koeffizient_C
            Dim AirPressureDrop As Double = Me.FilterMediaData.AirPressureDrop
            ' Double.Equals treats NaN as equal to NaN, so a missing drop becomes 0. This is
            ' needed because CInt throws OverflowException on NaN.
            If AirPressureDrop.Equals(Double.NaN) Then
                AirPressureDrop = 0
            End If

            ' CInt rounds half to even, so 122.5 Pa is passed as 122 and 123.5 Pa as 124.
            Me.pressureControl.SetDataDiagramm(VMAX, AirVolumeflow, CInt(AirPressureDrop), KoeffizientA, KoeffizientB, KoeffizientC)
            ' A PNG snapshot is stored after every redraw, so the image in the data matches its
            ' current values.
            Me.FilterMediaData.SetPressureDropImage(Me.pressureControl.GetChartImage(ImageFormat.Png))
        ElseIf diagramType.Equals("B") Then
            Dim upstreamVelocity As Double = Me.FilterMediaData.UpstreamVelocity
            Dim VMAX As Double = Me.FilterMediaData.Vmax
            Me.pressureControl.SetDataDiagramm(upstreamVelocity, VMAX, CInt(Me.FilterMediaData.InitialPressureDrop))
            Me.FilterMediaData.SetPressureDropImage(Me.pressureControl.GetChartImage(ImageFormat.Png))
        End If
        Me.pressureControl.ResumeLayout()
    End Sub

#End Region

    Protected Overrides Sub EnableDisableMedium(mediaItem As MediaItem, orderCode As CYSADEX.Core.Model.IOC.IOrderCode)
        ' Whether each media item is valid depends only on the data's photo key check for its key
        ' and type; the order code is not used.
        mediaItem.IsValid = Me.FilterMediaData.IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type)
    End Sub
End Class
