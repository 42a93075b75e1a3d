' Builds the product page for the active air-water system, with an aerodynamic input panel, power
' tab pages and an acoustic result panel that all work on one shared AirWaterSystemsExtActiveData
' object. The base ProductPage drives setup through the overridden Initialize* hooks, which place
' each control in the TableLayoutPanel. An input change or an order-code change runs ReCalculate,
' which steps through input, power and acoustics in that order. Each pass then sends a
' data-changed message and marks the product data dirty.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.AirWaterSystemsExt.Data


Namespace AWSActive
<System.ComponentModel.ToolboxItem(False)>
Public Class AirWaterSystemsExtActivePage
    Inherits ProductPage

    Public Overloads Property ProductData() As IProductData
        Get
            Return MyBase.ProductData
        End Get
        Set(ByVal value As IProductData)
            MyBase.ProductData = value
        End Set
    End Property

    ''' <summary>
    ''' Typed view of the base ProductData; DirectCast throws if the page was given product data of
    ''' another type.
    ''' </summary>
    Public ReadOnly Property AirWaterSystemsExtData() As AirWaterSystemsExtActiveData
        Get
            Return DirectCast(MyBase.ProductData, AirWaterSystemsExtActiveData)
        End Get
    End Property

    ' Layout
    Private WithEvents inputAerodynamicDataControl As New LayoutComponents.AirWaterSystemsExtAerodynamicDataControl()
    ''' <summary>
    ''' Both input panels are declared WithEvents so their AirWaterSystemsExtInputDataChanged events
    ''' can be bound through the Handles clause on ReCalculate.
    ''' </summary>
    Private WithEvents PowerTabpages As New LayoutComponents.AirWaterExtPowerTabpages()

    ' Result Acoustic
    Private resultAcoustic As New LayoutComponents.AirWaterSystemsExtActiveAcousticControl()

    Public Sub New()
        InitializeComponent()

        ' Makes sure the container exists before InitializeControls adds the child panels to it,
        ' so they are disposed together with the page.
        If components Is Nothing Then
            components = New System.ComponentModel.Container()
        End If

        InitializeEventHandlers()
    End Sub

    Private Overloads Sub InitializeEventHandlers()
        ' In the designer no service locator is consulted, so the page then gets no order-code or
        ' language messages.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            InitializeEventHandlers(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)())
        End If
    End Sub

    Private Overloads Sub InitializeEventHandlers(ByVal messageService As INotificationService)
        messageService.AddSubscriber(Of OrderCodeChangedMessage)(AddressOf OnOrderCodeChanged)
        messageService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
    End Sub

    Protected Overrides Sub InitializeControls()
        MyBase.InitializeControls()

        ' Registering the panels in the container ties their lifetime to the page; it does not
        ' place them on screen, which the Initialize* overrides do.
        components.Add(inputAerodynamicDataControl)
        components.Add(PowerTabpages)

        components.Add(resultAcoustic)

        InitializeMediaViewer()
        UpdateLanguage()

        ' Raised once after setup so listeners get the initial data and the product data is
        ' flagged dirty.
        AirWaterSystemsExtInputDataChanged(Nothing, EventArgs.Empty)


    End Sub

    Protected Overrides Sub InitializeInputControl()

        inputAerodynamicDataControl.Initialize()
        ' The parameterless call comes first, then the overload that binds the control to the
        ' shared data object.
        inputAerodynamicDataControl.Initialize(Me.AirWaterSystemsExtData)
        TableLayoutPanel.Controls.Add(inputAerodynamicDataControl, 0, 0)
        inputAerodynamicDataControl.Dock = DockStyle.Fill


    End Sub

    Protected Overrides Sub InitializeResultLeftControl()

        ' Skips setup once the tab control has been disposed, because reusing it would throw.
        If Not PowerTabpages.IsDisposed Then

            PowerTabpages.Initialize(Me.AirWaterSystemsExtData)
            TableLayoutPanel.Controls.Add(PowerTabpages, 0, 1)
            PowerTabpages.Dock = DockStyle.Fill
            PowerTabpages.Margin = New Padding(3, 3, 0, 0)
            PowerTabpages.AWSPowerControlCooling.Initialize()
            PowerTabpages.AWSPowerControlHeating.Initialize()

        End If

    End Sub

    Protected Overrides Sub InitializeResultRightControl()

        If Not resultAcoustic.IsDisposed Then
            resultAcoustic.Initialize()
            resultAcoustic.Initialize(Me.AirWaterSystemsExtData)
            TableLayoutPanel.Controls.Add(resultAcoustic, 1, 1)
            resultAcoustic.Dock = DockStyle.Fill
        End If


    End Sub

    Protected Overrides Sub InitializeMediaViewer()

        If (Me.ProductData IsNot Nothing) Then
            ' Serie alias and media come from the original order code, not from whatever the
            ' current code has become.
            Dim orderCode As IOrderCode = Me.ProductData.Code.GetOriginalOrderCode(Of IOrderCode)()

            mediaViewer.Text = orderCode.SerieAlias
            mediaViewer.Media = GetMedia(orderCode)
        End If
    End Sub

    Protected Overrides Sub EnableDisableMedium(ByVal mediaItem As MediaItem, ByVal orderCode As IOrderCode)
        ' Whether a medium can be shown depends only on the data object's check of its photo key
        ' and media type.
        mediaItem.IsValid = DirectCast(MyBase.ProductData, Data.AirWaterSystemsExtActiveData).IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type)
    End Sub

    Public Overrides Sub OnOrderCodeChanged(ByVal message As OrderCodeChangedMessage)

        Dim translate As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)

        ' The base class and the input control handle the new code first, so ReCalculate below
        ' works on updated data.
        MyBase.OnOrderCodeChanged(message)
        inputAerodynamicDataControl.OnOrderCodeChanged(message)
        UpdateMediaViewer()

        Dim state As Boolean = ReCalculate()
        ' On failure the user sees a translated message and all three panels are cleared; on
        ' success the input panel is recalculated once more.
        If Not state Then
            MessageBox.Show(translate.Translate("Some data for the selected ordercode are missing."))
            UpdateInputControl(AirWaterSystemsExtData, False)
        Else
            UpdateInputControl(AirWaterSystemsExtData, True)
        End If


    End Sub

    Protected Overrides Sub OnLanguageChanged(ByVal message As LanguageChangedMessage)
        UpdateLanguage()
    End Sub

    Protected Overrides Sub UpdateLanguage()
        MyBase.UpdateLanguage()

        inputAerodynamicDataControl.UpdateLanguage()
        PowerTabpages.UpdateLanguage()
        resultAcoustic.UpdateLanguage()

    End Sub

    ''' <summary>
    ''' With State False, all three panels show no results, unlike ReCalculate, which clears only
    ''' the panel that failed.
    ''' </summary>
    Public Sub UpdateInputControl(ByVal _AirWaterSystemsExtData As Data.AirWaterSystemsExtActiveData, ByVal State As Boolean)
        If State Then
            inputAerodynamicDataControl.ReCalculate(_AirWaterSystemsExtData)

        Else
            inputAerodynamicDataControl.NoResults()
            resultAcoustic.NoResults()
            PowerTabpages.NoResults()
        End If
    End Sub


    ''' <summary>
    ''' Stops at the first failure: if power fails, acoustics is not recalculated and keeps its old
    ''' output. For example, input True, power False gives only PowerTabpages.NoResults() and a
    ''' False return. The data-changed notification is raised whatever the outcome.
    ''' </summary>
    Public Function ReCalculate() As Boolean Handles inputAerodynamicDataControl.AirWaterSystemsExtInputDataChanged, PowerTabpages.AirWaterSystemsExtInputDataChanged

        Dim sw As Stopwatch = Stopwatch.StartNew()

        Dim success = True

        If success AndAlso Not inputAerodynamicDataControl.ReCalculate(Me.AirWaterSystemsExtData) Then
            inputAerodynamicDataControl.NoResults()
            success = False
        End If

        If success AndAlso Not PowerTabpages.ReCalculate(Me.AirWaterSystemsExtData) Then
            PowerTabpages.NoResults()
            success = False
        End If

        If success AndAlso Not resultAcoustic.Recalculate(Me.AirWaterSystemsExtData) Then
            resultAcoustic.NoResults()
            success = False

        End If


        AirWaterSystemsExtInputDataChanged(Nothing, EventArgs.Empty)

        sw.Stop()
        Return success
    End Function

    Private Sub AirWaterSystemsExtInputDataChanged(ByVal sender As Object, ByVal e As EventArgs)
        OnDataChangedMessage(AirWaterSystemsExtData)
        ' Every notified change marks the product as needing to be saved.
        Me.ProductData.IsDirty = True
    End Sub

    Private Function GetWarnings() As List(Of IAirWaterSystemsExtWarning)
        Return New List(Of IAirWaterSystemsExtWarning)
    End Function

    Private Sub AddWarning(ByVal warningMessage As String, ByVal warningId As String, ByRef result As List(Of IAirWaterSystemsExtWarning))
        result.Add(AirWaterSystemsExtWarning.Create(warningMessage, warningId))
    End Sub

    ''' <summary>
    ''' Adds two warnings that share one message, one for each id.
    ''' </summary>
    Private Sub AddWarning(ByVal warningMessage As String, ByVal warningId1 As String, ByVal warningId2 As String, ByRef result As List(Of IAirWaterSystemsExtWarning))
        result.Add(AirWaterSystemsExtWarning.Create(warningMessage, warningId1))
        result.Add(AirWaterSystemsExtWarning.Create(warningMessage, warningId2))
    End Sub

End Class
End Namespace
