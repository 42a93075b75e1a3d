' Builds the product page for entering grille data and showing its aerodynamic and acoustic
' results. One XGrilleData object, kept in the base page's ProductData, is shared by the input
' control and both result controls. The base page's override hooks create, initialize and bind
' these controls and attach event handlers. When the input control reports a change, or the order
' code changes, UpdateData recalculates the data and then refreshes every control and the media
' viewer.
Imports CYSADEX.Productgroup.AirDiffuserExt.Data
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CommonServiceLocator

''' <summary>
''' This is the template to create the product specific page for data input.
''' </summary>
Partial Public Class XGrillePage
    Inherits ProductPage

    ''' <summary>
    ''' The three controls are created once with the page, and the Create overrides return these
    ''' same instances, so each one keeps its binding for the page's lifetime.
    ''' </summary>
    Private inputControl As New XGrilleInputControl
    Private resultControl As New XGrilleResultControl
    Private acousticResultControl As New XGrilleAcousticResultControl

    Public Property XGrilleData As XGrilleData
        Get
            ' The cast fails if ProductData holds an object of another type, and it yields Nothing
            ' when no data is set yet.
            Return CType(ProductData, XGrilleData)
        End Get
        Set(ByVal value As XGrilleData)
            ProductData = value
        End Set
    End Property

    Public Sub New()
        Me.InitializeComponent()
        ' Registering the controls in the page's components container lets them be disposed
        ' together with the page.
        Me.components.Add(inputControl)
        Me.components.Add(resultControl)
        Me.components.Add(acousticResultControl)
    End Sub

    Protected Overrides Sub InitializeControls()
        MyBase.InitializeControls()
        inputControl.Initialize()
        resultControl.Initialize()
        acousticResultControl.Initialize()
    End Sub

    Protected Overrides Sub InitializeDataBinding()
        MyBase.InitializeDataBinding()
        ' All three controls get the same reference, so a refresh of XGrilleData is seen by each
        ' of them.
        inputControl.XGrilleData = XGrilleData
        resultControl.XGrilleData = XGrilleData
        acousticResultControl.XGrilleData = XGrilleData
    End Sub

    Protected Overrides Function CreateInputControl() As Control
        inputControl.Padding = New Padding(0)
        inputControl.Margin = New Padding(3, 3, 3, 3)
        inputControl.Dock = DockStyle.Fill
        Return inputControl
    End Function

    Protected Overrides Function CreateResultLeftControl() As Control
        Dim translatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim resultsGroup As New DevExpress.XtraEditors.GroupControl
        resultsGroup.Name = "ResultControlGroup"
        resultsGroup.Location = New System.Drawing.Point(3, 3)
        resultsGroup.ShowCaption = True
        resultsGroup.Text = translatingService.Translate("Aerodynamic results")
        resultsGroup.Controls.Add(resultControl)
        resultControl.Padding = New Padding(0, 0, 3, 0)
        resultControl.Dock = DockStyle.Fill
        Return resultsGroup
    End Function
    Protected Overrides Function CreateResultRightControl() As Control
        Dim translatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim resultsGroup As New DevExpress.XtraEditors.GroupControl
        acousticResultControl.Dock = DockStyle.Fill
        resultsGroup.Name = "AcousticResultControlGroup"
        resultsGroup.Location = New System.Drawing.Point(3, 3)
        resultsGroup.ShowCaption = True
        resultsGroup.Text = translatingService.Translate("Acoustic results (100% = 'fully open')")
        resultsGroup.Controls.Add(acousticResultControl)
        acousticResultControl.Padding = New Padding(0, 0, 3, 0)
        acousticResultControl.Dock = DockStyle.Fill
        Return resultsGroup
    End Function

    Protected Overrides Sub AddEventHandler()
        MyBase.AddEventHandler()
        ' Only the input control's change event drives updates; the result controls are only ever
        ' refreshed.
        AddHandler inputControl.XGrilleInputDataChanged, AddressOf Me.InputDataChanged
    End Sub

    Protected Overrides Sub RemoveEventHandler()
        ' Handlers are detached in the reverse order of AddEventHandler, so the page's own handler
        ' goes before the base ones.
        RemoveHandler inputControl.XGrilleInputDataChanged, AddressOf Me.InputDataChanged
        MyBase.RemoveEventHandler()
    End Sub

    Public Overrides Sub OnOrderCodeChanged(ByVal message As OrderCodeChangedMessage)
        MyBase.OnOrderCodeChanged(message)

        ' The base page may raise this message before any data is bound.
        If XGrilleData Is Nothing Then
            Return
        End If

        UpdateData(True)
        UpdateMediaViewer()
    End Sub
    Protected Overrides Sub EnableDisableMedium(ByVal mediaItem As MediaItem, ByVal orderCode As IOrderCode)
        ' Whether a media item is shown as valid depends only on its photo key and type, as judged
        ' by the current data.
        mediaItem.IsValid = XGrilleData.IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type)
    End Sub

    Private Sub UpdateResultControl()
        resultControl.UpdateData(True)
    End Sub
    Private Sub UpdateAcousticResultControl()
        acousticResultControl.UpdateData(True)
    End Sub

    Private Sub UpdateInputControl()
        inputControl.UpdateData(True)
    End Sub

    Private Sub UpdateXGrilleData()
        Dim refresher = New XGrilleDataRefresher()

        refresher.RefreshData(XGrilleData)
    End Sub

    Private Sub InputDataChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        UpdateData(True)

        ' This is raised after the controls are refreshed, so listeners receive the recalculated
        ' data.
        OnDataChangedMessage(XGrilleData)
    End Sub

    Public Sub UpdateData(ByVal writeToControl As Boolean)

        If XGrilleData Is Nothing Then Return

        ' With False the call does nothing.
        If writeToControl Then

            ' Detaching here keeps the control writes below from raising XGrilleInputDataChanged
            ' and re-entering UpdateData recursively.
            RemoveEventHandler()

            ' The data is recalculated first, so each control then displays values derived from
            ' the latest input.
            UpdateXGrilleData()
            UpdateInputControl()
            UpdateResultControl()
            UpdateAcousticResultControl()
            UpdateMediaViewer()

            AddEventHandler()

        End If
    End Sub

End Class
