' Shows the silencer selector and its label and keeps them tied to the shared lab control binding
' data. InitGui must run before use: it binds the data object, wires the selector's validation
' events and property-change handler, then forces one refresh and one translation pass. A rejected
' value is vetoed during validation, an accepted one is written back to the binding data, and any
' binding data change raises Recalculate for the owner. Language change messages retranslate the
' label.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports DevExpress.XtraEditors

Friend Class SilencerLayout
	Inherits XtraUserControl
	Implements ISilencerControl
	' must be variable to be disposeable
	Private _BindingSource As BindingSource
	Private _BindingData As ILabControlBindingData
	Private _FirstInit As Boolean = True
	Private _TranslationService As CYSADEX.Core.ITranslatingService
	Private WithEvents _NotificationService As CYSADEX.Core.INotificationService
	''' <summary>
	''' Kept in a field so RemoveHandler receives the same delegate that AddHandler registered on
	''' earlier InitGui calls.
	''' </summary>
	Private OnPropertyChangedDelegate As PropertyChangedEventHandler
	Friend Event Recalculate() Implements ISilencerControl.Recalculate

	Public Sub New(bindingData As ILabControlBindingData, translation As CYSADEX.Core.ITranslatingService, notification As CYSADEX.Core.INotificationService)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		OnPropertyChangedDelegate = AddressOf OnBindingDataPropertyChanged
		_TranslationService = translation
		_NotificationService = notification

		If _NotificationService IsNot Nothing Then
			' The subscription runs OnLanguageChanged, which is also called directly from InitGui
			' to set the initial label text.
			_NotificationService.AddSubscriber(Of CYSADEX.Core.LanguageChangedMessage)(AddressOf OnLanguageChanged)
		End If

		_BindingData = bindingData
	End Sub

	Public ReadOnly Property PreferredParentHeight() As Integer Implements ILayoutComponent.PreferredParentHeight
		Get
			' Fixed height requested from the parent, independent of whether the selector is
			' visible.
			Return 80
		End Get
	End Property

	Private Sub ctlSilencer_SilencerValidating(newValue As String, e As CancelEventArgs)
		' A value is vetoed only if no earlier handler cancelled, it differs from the current
		' result and WouldHaveValidResults reports no valid outcome for it.
		If Not e.Cancel _
		 AndAlso _BindingData.SilencerfilterResult <> newValue _
		 AndAlso Not _BindingData.WouldHaveValidResults(LabControlBindingDataBase.ChangedField.SILENCER, newValue, False) Then
			e.Cancel = True
			' When the control is already disposed, the message uses the untranslated text instead
			' of the translation service.
			XtraMessageBox.Show(If(Me.IsDisposed(),
								   String.Format("{0}{1}{2}", "No VFC for this value", Environment.NewLine, "Set value back"),
									_TranslationService.TranslateFormat("{0}{1}{2}", True, "No VFC for this value", Environment.NewLine, "Set value back")),
								_TranslationService.Translate("Warning"))
		End If
	End Sub

	Private Sub ctlSilencer_SilencerValidated(newValue As String, e As EventArgs)
		' Only reached after validation passes, so the binding data holds only values that were
		' not rejected.
		_BindingData.CurrentSilencerFilterResult = newValue
	End Sub

	Private Sub OnLanguageChanged(message As CYSADEX.Core.LanguageChangedMessage)
		' Guards against messages arriving after disposal; the message argument itself is not
		' read, which is why InitGui can pass Nothing.
		If Not Me.IsDisposed() Then

			lblSilencer.Text = _TranslationService.Translate("Silencer")

		End If
	End Sub

	' to initialize ALL the components displayed for particular item
	Friend Sub InitGui() Implements ILayoutComponent.InitGui
		' initialize layout just first time
		If _FirstInit Then
			' just one time
			_FirstInit = False

			' Docking and anchoring are set once, but bindings and handlers are rebuilt on every
			' call because the binding data may have been replaced.
			AdjustLayout()
		End If

		' binding data previously created
		Me.ctlSilencer.DataBindingObject(False) = _BindingData

		InitSilencerEventHandlers()
		InitDataBinding()
		' An empty property name triggers one full refresh, so the selector gets the current data
		' object and Recalculate fires once.
		OnBindingDataPropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Empty))

		' call here to finish initialization 
		OnLanguageChanged(Nothing)
	End Sub

	' calling function with different data property
	Friend Sub InitGui(bindingData As ILabControlBindingData) Implements ISilencerControl.InitGui
		' Replaces the data object before the rebuild so every binding and handler targets the new
		' instance.
		_BindingData = bindingData

		Me.InitGui()
	End Sub

	Private Sub InitDataBinding()
		If _BindingSource IsNot Nothing Then
			' The previous source is disposed before a new one is created, so repeated InitGui
			' calls leave only one active binding source.
			_BindingSource.Dispose()
		End If
		_BindingSource = New BindingSource
		_BindingSource.DataSource = _BindingData

		' Removing before adding keeps exactly one subscription, even when InitGui runs repeatedly
		' on the same data object.
		RemoveHandler DirectCast(_BindingData, INotifyPropertyChanged).PropertyChanged, OnPropertyChangedDelegate
		AddHandler DirectCast(_BindingData, INotifyPropertyChanged).PropertyChanged, OnPropertyChangedDelegate
		ctlSilencer.DataBindings.Clear()
		' Label and selector visibility both follow CanHaveSilencer, so they appear and disappear
		' together.
		ctlSilencer.DataBindings.Add("Visible", _BindingSource, "CanHaveSilencer")

		lblSilencer.DataBindings.Clear()
		lblSilencer.DataBindings.Add("Visible", _BindingSource, "CanHaveSilencer")
	End Sub

	Private Sub InitSilencerEventHandlers()
		' Same remove-then-add pattern, so each validation event reaches its handler once.
		RemoveHandler ctlSilencer.SilencerValidating, AddressOf ctlSilencer_SilencerValidating
		RemoveHandler ctlSilencer.SilencerValidated, AddressOf ctlSilencer_SilencerValidated
		AddHandler ctlSilencer.SilencerValidating, AddressOf ctlSilencer_SilencerValidating
		AddHandler ctlSilencer.SilencerValidated, AddressOf ctlSilencer_SilencerValidated
	End Sub

	Private Sub AdjustLayout()
		Me.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
		Me.Dock = System.Windows.Forms.DockStyle.Top
	End Sub

	''' <summary>
	''' Reentrancy guard: property changes raised while a refresh or Recalculate is running are
	''' ignored, which prevents recursive refreshes.
	''' </summary>
	Private _refreshing As Boolean = False

	Private Sub OnBindingDataPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
		If Not _refreshing Then
			_refreshing = True

			Me.ctlSilencer.DataBindingObject(False) = _BindingData

			RaiseEvent Recalculate()

			_refreshing = False
		End If
	End Sub

End Class
