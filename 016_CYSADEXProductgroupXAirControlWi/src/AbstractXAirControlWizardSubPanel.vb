' Base user control for wizard input panels, binding each panel to an XAirControlWizardDataBinding
' object. Assigning a different non-null object through BindingData builds a new BindingSource
' over it and then calls the overridable AddDataBindings hook, where subclasses attach their
' controls. Subclasses can override the PropertyChanged handler to react to changes, and can use
' ToInt and Translate as helpers.
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CommonServiceLocator

''' <summary>
''' Bildet die Basis für alle Eingabemasken der XAirControl Wizards
''' </summary>
Public Class AbstractXAirControlWizardSubPanel
    Inherits DevExpress.XtraEditors.XtraUserControl
#Region "Shared fields"
    ''' <summary>
    ''' Logger
    ''' </summary>
    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(AbstractXAirControlWizardSubPanel).FullName)

    Private Shared ReadOnly LogType As String = "AbstractXAirControlWizardSubPanel"

#End Region
#Region "Private fields"

    Protected WithEvents _BindingData As XAirControlWizardDataBinding
#End Region
#Region "Protected fields"

#End Region
#Region "Properties"
    Protected DataBindingSource As BindingSource
    Private myRessourcesDisposed As Boolean = False

#End Region
#Region "Public properties"
    Public Overridable Property BindingData As XAirControlWizardDataBinding
        Get
            Return _BindingData
        End Get
        Set(Value As XAirControlWizardDataBinding)
            ' Nothing and the object already assigned are ignored, so bindings are rebuilt only
            ' when a different object arrives.
            If Value IsNot Nothing Then
                If Not Value.Equals(_BindingData) Then
                    _BindingData = Value
                    InitializeDatabinding()
                End If
            End If
        End Set
    End Property

#End Region
#Region "Public functions"

    Public Overridable Sub InitializeDatabinding()
        ' Removes bindings held by this control itself before AddDataBindings runs again for the
        ' new object.
        Me.DataBindings.Clear()

        DataBindingSource = New BindingSource()

        DataBindingSource.DataSource = _BindingData

        AddDataBindings()

    End Sub

    ''' <summary>
    ''' Empty hook; overrides run after DataBindingSource already wraps the current object.
    ''' </summary>
    Protected Overridable Sub AddDataBindings()
    End Sub

    ''' <summary>
    ''' Any value CInt cannot convert yields 0 instead of an exception, so ToInt("abc") returns 0.
    ''' </summary>
    Protected Function ToInt(ByVal value As Object) As Integer
        Try
            Return CInt(value)
        Catch ex As Exception
            Return 0
        End Try

    End Function

#End Region
#Region " Private Functions "

    Public Overridable Sub _BindingData_PropertyChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs) Handles _BindingData.PropertyChanged

    End Sub

#End Region


    ''' <summary>
    ''' The translating service is resolved from the global ServiceLocator on every call.
    ''' </summary>
    Protected Function Translate(ByVal _s As String) As String
        Return ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService).Translate(_s)
    End Function
End Class
