Imports System.ComponentModel
Imports CYSADEX.Core.Validation

''' <summary>
''' Base class for all Wizard Data classes.
''' </summary>
<Serializable()> _
<System.Runtime.Serialization.DataContract()> _
Public Class AbstractWizardData
    Inherits AbstractValidatableData
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Logger
    ''' </summary>
    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(AbstractWizardData).FullName)

    Private Shared ReadOnly LogType As String = "AbstractWizardData"

    ''' <summary>
    ''' This is the implementation of the interface INotifyPropertyChanged.
    ''' </summary>
    <NonSerialized()> _
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Gets fired when a value of a data object changes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Custom Event PropertyChangedWrapper As PropertyChangedEventHandler
        AddHandler(value As PropertyChangedEventHandler)
        End AddHandler
        RemoveHandler(value As PropertyChangedEventHandler)
        End RemoveHandler
        RaiseEvent(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
            ' Handlers attach to PropertyChanged; this wrapper's AddHandler and RemoveHandler
            ' store nothing, so it only logs and forwards.
            Log.Info("EVENTINFO: {0}.{1}", Me.GetType().Name, e.PropertyName)
            RaiseEvent PropertyChanged(sender, e)
        End RaiseEvent
    End Event

#Region " properties"

    Public Sub New()
        Me._Identifier = System.Guid.NewGuid()
    End Sub

    ''' <summary>
    ''' Indicates whether the data has been changed.
    ''' </summary>
    Public Overridable ReadOnly Property IsDirty() As Boolean
        Get
            Return Me._isDirty
        End Get
    End Property

    ''' <summary>
    ''' An unique, volatile identifier 
    ''' </summary>
    Private _Identifier As Guid
#End Region

    ''' <summary>
    ''' Creates a collection of validations.
    ''' </summary>
    ''' <remarks>
    ''' Needs to be implemented by subclasses.
    ''' </remarks>
    Protected Overrides Function CreateValidations() As ValidationCollection
        Return New ValidationCollection()
    End Function

    ''' <summary>
    ''' Sets a value to IsDirty.
    ''' </summary>
    ''' <param name="nameOfChangedProperty">String of the name of a property.</param>
    Protected Overridable Sub SetDirty(nameOfChangedProperty As String)
        SetDirty(New PropertyChangedEventArgs(nameOfChangedProperty))
    End Sub

    ''' <summary>
    ''' Sets a value to IsDirty.
    ''' </summary>
    ''' <param name="eventArgs">System.ComponentModel.PropertyChangedEventArgs as EventArgs.</param>
    Protected Overridable Sub SetDirty(eventArgs As System.ComponentModel.PropertyChangedEventArgs)
        ' The flag is set before the event so handlers reading IsDirty already see True.
        Me._isDirty = True
        RaisePropertyChangedEvent(eventArgs)
    End Sub

    ''' <summary>
    ''' Raises an PropertyChangedEvent.
    ''' </summary>
    ''' <param name="propertyName">String of the name of a property.</param>
    Protected Sub RaisePropertyChangedEvent(propertyName As String)
        Me.RaisePropertyChangedEvent(New PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' Raises an PropertyChangedEvent.
    ''' </summary>
    ''' <param name="eventArgs">PropertyChangedEventArgs.</param>
    Protected Sub RaisePropertyChangedEvent(eventArgs As PropertyChangedEventArgs)
        ' Every notification passes through the wrapper, so each one is logged at Info level
        ' before subscribers run.
        RaiseEvent PropertyChangedWrapper(Me, eventArgs)
    End Sub

    ''' <summary>
    ''' Not serialized, so a deserialized instance reports IsDirty as False.
    ''' </summary>
    <NonSerialized()> _
    Private _isDirty As Boolean = False

    ''' <summary>
    ''' Clears the flag without raising any event, so listeners are not told the state is clean.
    ''' </summary>
    Public Sub ResetDirty()
        Me._isDirty = False
    End Sub
End Class
