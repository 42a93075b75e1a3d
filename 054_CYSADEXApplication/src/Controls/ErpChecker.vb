' Runs one check off the UI thread: starting the worker makes DoWork ask the ERP agent singleton
' whether it is activated and store the answer. Callers then read that answer through Result.
Imports System.ComponentModel

Namespace Controls

Class ErpChecker
    Inherits BackgroundWorker

    Private components As IContainer

    <DebuggerNonUserCode()>
    Public Sub New(ByVal container As IContainer)
        ' Chains to the parameterless constructor so the components container exists before the
        ' worker registers with the host container.
        MyClass.New()
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    <DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#Region " Member Variables & Properties "
    ''' <summary>
    ''' Stays False until DoWork has run, so Result read before RunWorkerCompleted gives that
    ''' default.
    ''' </summary>
    Private m_Result As Boolean
    Public ReadOnly Property Result() As Boolean
        Get
            Return m_Result
        End Get
    End Property
#End Region

#Region " Methods & Functions "
    Private Sub ErpChecker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Me.DoWork
        m_Result = Productgroup.ErpConnect.ErpAgent.Instance.IsActivated
    End Sub
#End Region

End Class

End Namespace
