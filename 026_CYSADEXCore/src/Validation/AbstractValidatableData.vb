Imports NLog

Namespace Validation

  ''' <summary>
  ''' This class is the base class for all classes which uses value validations.
  ''' </summary>
  <Serializable()>
  Public MustInherit Class AbstractValidatableData : Implements IDisposable, IValidatableData

#Region "Private members ..."

    ''' <summary>
    ''' Null after deserialization; Validations rebuilds it on the next access.
    ''' </summary>
    <NonSerialized()>
    Private _Validations As ValidationCollection

#End Region

    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(AbstractValidatableData).FullName)
    Private Shared ReadOnly LogType As String = "AbstractValidatableData"

    Private myRessourcesDisposed As Boolean = False

#Region "Marks that the derived class has to implement the needed validation ..."
    ''' <summary>
    ''' All derived classes should implement this function.
    ''' This allows access to all members of this class and also
    ''' the all values.
    ''' </summary>
    Protected MustOverride Function CreateValidations() As ValidationCollection

#End Region

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Informs the UI if the tab for this data instance
    ''' can be saved if the current invalid state has been fixed
    ''' </summary>
    Public Overridable ReadOnly Property IsImmediateSolutionRequired As Boolean _
      Implements IValidatableData.IsImmediateSolutionRequired
      Get
        ' Reading this builds the validations if they do not exist yet.
        Return Validations.IsImmediateSolutionRequired
      End Get
    End Property

    Public Overridable ReadOnly Property IsValid As Boolean _
      Implements IValidatableData.IsValid
      Get
        Return Validations.isValid
      End Get
    End Property

    ''' <summary>
    ''' CreateValidations runs on first access and again after ResetValidations; the result is
    ''' cached in between.
    ''' </summary>
    Public Overridable ReadOnly Property Validations As ValidationCollection _
      Implements IValidatableData.Validations
      Get
        If Me._Validations Is Nothing Then
          Me._Validations = CreateValidations()
        End If
        Return Me._Validations
      End Get
    End Property

    ''' <summary>
    ''' The next access to Validations calls CreateValidations again.
    ''' </summary>
    Public Sub ResetValidations() _
      Implements IValidatableData.ResetValidations
      Me._Validations = Nothing
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
      Dispose(True)
      GC.SuppressFinalize(Me)
    End Sub

    ' Dispose content 
    Protected Overridable Sub Dispose(disposing As Boolean)
      ' Disposes the owned collection once; errors are only logged. A later Validations access
      ' would build a new collection.
      Try
        If Not Me.myRessourcesDisposed Then
          If disposing Then
            If Me._Validations IsNot Nothing Then
              Me._Validations.Dispose()
            End If
            Me._Validations = Nothing
          End If
        End If
        Me.myRessourcesDisposed = True
      Catch e As Exception
        Log.Error(e)
      End Try
    End Sub
#End Region

  End Class

End Namespace
