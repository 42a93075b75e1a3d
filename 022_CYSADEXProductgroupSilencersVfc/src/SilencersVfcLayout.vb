Imports System.ComponentModel
Imports CommonServiceLocator

Imports CYSADEX.Core.Forms.Controls.MediaViewer

Imports CYSADEX.Core
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Gui

Imports CYSADEX.Productgroup.SilencersVfc.Data

''' <summary>
''' User control for the silencer item: order code buttons area, options panel and a photo or video
''' viewer bound to one SilencersVfcData instance.
''' </summary>
Public Class SilencersVfcLayout
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Private Member"

    Private _DataObject As SilencersVfcData
    Private _BindingSource As BindingSource
    Private _BindingData As SilencersVfcData

    ''' <summary>
    ''' Kept as a field so that InitDataBinding and Dispose remove the very handler that was added.
    ''' </summary>
    Private OnPropertyChangedDelegate As PropertyChangedEventHandler

    Private _refreshing As Boolean = False

#End Region

#Region "Construcor & Destructor"

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        OnPropertyChangedDelegate = New PropertyChangedEventHandler(AddressOf OnBindingDataPropertyChanged)

    End Sub

    ''' <summary>
    ''' Handles PropertyChanged of the model
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnBindingDataPropertyChanged(sender As Object, e As PropertyChangedEventArgs)

        ' Skips nested calls while a refresh of the bound data is still running.
        If _refreshing Then Exit Sub

        _refreshing = True
        ' A changed value of the model (such as its order code) refreshes the order-code buttons.
        If Not String.IsNullOrEmpty(e.PropertyName) Then RaiseEvent RefreshOrderCodeButtons()
        _refreshing = False

    End Sub

#End Region

#Region "Public Methods"

    Public Sub InitGui(dataObject As SilencersVfcData)

        _DataObject = dataObject
        _BindingData = dataObject

        InitDataBinding()

        ' Runs the handler once by hand for the data just assigned, since no PropertyChanged has
        ' fired for it yet.
        OnBindingDataPropertyChanged(Me, New PropertyChangedEventArgs(String.Empty))

        SetTranslatedTexts()

        SendProductDataChangedEvent()

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Raises a ProductDataChangedEvent causing the values of the model to be copied to projectData
    ''' </summary>
    Private Sub SendProductDataChangedEvent()
        Dim messenger As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        messenger.Publish(New DataChangedMessage(_DataObject))
    End Sub

    Private Sub InitDataBinding()

        _BindingSource = New BindingSource()
        _BindingSource.DataSource = _BindingData

        ' DataBinding initialisieren
        RemoveHandler _BindingData.PropertyChanged, OnPropertyChangedDelegate
        ' Removing first keeps a single subscription when InitGui runs again for the same data,
        ' which CreateGUI and SetPositionData both do.
        AddHandler _BindingData.PropertyChanged, OnPropertyChangedDelegate

    End Sub

    Private Sub SetTranslatedTexts()
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        grpMediaControl.Text = translator.Translate("Application/Photo/Video")
    End Sub


#End Region

#Region "Publc Types"

    Public Delegate Sub RefreshOrderCodeButtonsEventHandler()

#End Region

#Region "Publc Events"

    Public Event RefreshOrderCodeButtons As RefreshOrderCodeButtonsEventHandler

#End Region


End Class
