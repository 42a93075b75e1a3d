Imports NLog
Imports System.ComponentModel

Namespace Validation
''' <summary>
''' Exposes tab enablement for binding and re-raises every change of the tabbed data as a property
''' change.
''' </summary>
Public Class TabbedPanelDatabinding
	Implements INotifyPropertyChanged
	Implements IDisposable

	#Region "Fields"

	Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(TabbedPanelDatabinding).FullName)
	Private Shared ReadOnly LogType As String = NameOf(TabbedPanelDatabinding)

	Private _Identifier As Guid = Guid.NewGuid()

	Private myRessourcesDisposed As Boolean = False

	#End Region

	#Region "Constructors"

	''' <summary>
	''' Main constructor for validated tabbed forms.
	''' </summary>
	Public Sub New(tabbedData As ITabbedData)
		Me._TabbedData = tabbedData
	End Sub

	#End Region

	#Region "Properties"

	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

	''' <summary>
	''' AddHandler and RemoveHandler are empty, so handlers must subscribe to PropertyChanged. This
	''' event only logs and forwards raised changes.
	''' </summary>
	Public Custom Event PropertyChangedWrapper As PropertyChangedEventHandler
		AddHandler(value As PropertyChangedEventHandler)
		End AddHandler
		RemoveHandler(value As PropertyChangedEventHandler)
		End RemoveHandler
		RaiseEvent(sender As Object, e As PropertyChangedEventArgs)
			Log.Info("EVENTINFO: {0}.{1}", Me.GetType().Name, e.PropertyName)
			RaiseEvent PropertyChanged(sender, e)
		End RaiseEvent
	End Event

	Public Property CurrentPanel As Integer
		Get
			Return Me._TabbedData.SelectedDataIndex
		End Get
		Set(value As Integer)
			Me._TabbedData.SelectedDataIndex = value
		End Set
	End Property

	Default Public ReadOnly Property IsPanelEnabled(ByVal index As Integer) As Boolean
		Get
			' A tab is enabled if it is the current one, if nothing is selected, or if the current
			' data needs no immediate solution or is valid. Otherwise the user cannot leave an
			' invalid required tab.
			Return _TabbedData.SelectedDataIndex = index OrElse _TabbedData.SelectedData Is Nothing OrElse Not _TabbedData.SelectedData.IsImmediateSolutionRequired OrElse _TabbedData.SelectedData.IsValid
		End Get
	End Property

	''' <summary>
	''' Enablement state of all panels.
	''' </summary>
	Public ReadOnly Property PanelEnablement As Boolean()
		Get
			' VB array bounds are upper bounds, so the bound is DataCount - 1 to give one element
			' per panel.
			Dim enablement(Me._TabbedData.DataCount - 1) As Boolean
			For index = 0 To (Me._TabbedData.DataCount - 1)
				enablement(index) = IsPanelEnabled(index)
			Next
			Return enablement
		End Get
	End Property

	''' <summary>
	''' Holds all data related to the validation of tabs in a wizard form.
	''' This property is initialized, so it is important to set it in the constructor of the owning viewmodel.
	''' </summary>
	Private WithEvents _TabbedData As ITabbedData

	#End Region

	#Region "Methods"

	''' <summary>
	''' Handles the PropertyChanged-Event of original ViewModels
	''' </summary>
	Protected Overridable Sub OnWizardDataChanged(sender As Object, e As PropertyChangedEventArgs) Handles _TabbedData.PropertyChanged
		' The property name is arbitrary, so bound values such as PanelEnablement must be reread
		' on every change.
		RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("ItDoesNotMatterWhichPropertyHasBeenChanged"))
	End Sub

	Protected Sub RaisePropertyChangedEvent(propertyName As String)
		RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(propertyName))
	End Sub

#Region "IDisposable"

	''' <summary>
	''' Dispost das Object during destruction
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Me.Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' Dispose von "IDisposable[Interface[Dispose]]"
	''' </summary>
	''' <param name="disposing">Zustand "Disposing von "Dispose""</param>
	''' <remarks>Die Funktion wird immer aufgerufen, unabhängig wie sie ausgelöst wird</remarks>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Try
			' The flag makes repeated calls dispose the tabbed data only once. Exceptions are
			' logged, not rethrown.
			If Not myRessourcesDisposed Then
				If disposing Then
					' Hier wird Managed Code freigegeben

					If Me._TabbedData IsNot Nothing Then
						_TabbedData.Dispose()
					End If
					' After disposal, every property that reads _TabbedData fails, so the object
					' must not be used afterwards.
					Me._TabbedData = Nothing

				End If
			End If
			myRessourcesDisposed = True
		Catch ex As Exception
			Log.Error(ex)
		End Try
	End Sub

#End Region

	#End Region
End Class
End Namespace
