' A DevExpress wait form whose caption and description setters pass the text both to the base form
' and to its progress panel. The constructor and each override write Enter and Exit info log lines
' around their work. ProcessCommand only logs and delegates to the base, and no code in this class
' acts on the WaitFormCommand value.
Imports System.Reflection
Imports NLog

Partial Friend Class WaitForm
    Inherits DevExpress.XtraWaitForm.WaitForm

#Region "Fields"
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(WaitForm).FullName)
    Private Shared ReadOnly LogType As String = GetType(WaitForm).Name

#End Region

#Region "Constructors"
    Public Sub New()
        ' The header joins the runtime type name and the current method name, so the constructor
        ' logs as WaitForm..ctor.
        Dim logHeader As String = String.Format("{0}.{1}", MyBase.GetType().Name, MethodBase.GetCurrentMethod().Name)
        Log.Info("{0}: {1}.", logHeader, "Enter")

        InitializeComponent()
        ' Lets the panel's height follow its content, so longer caption or description text is not
        ' clipped.
        Me.progressPanel.AutoHeight = True

        Log.Info("{0}: {1}.", logHeader, "Exit")
    End Sub

#End Region

    Public Enum WaitFormCommand
        ''' <summary>
        ''' Some Command Id
        ''' </summary>
        SomeCommandId
    End Enum

#Region "Overrides"
    Public Overrides Sub SetCaption(ByVal caption As String)
        Dim logHeader As String = String.Format("{0}.{1}", MyBase.GetType().Name, MethodBase.GetCurrentMethod().Name)
        Log.Info("{0}: {1}.", logHeader, "Enter")
        MyBase.SetCaption(caption)
        ' The panel is the visible text, so both setters must update it as well as the base form.
        Me.progressPanel.Caption = caption
        Log.Info("{0}: {1}.", logHeader, "Exit")
    End Sub

    Public Overrides Sub SetDescription(ByVal description As String)
        Dim logHeader As String = String.Format("{0}.{1}", MyBase.GetType().Name, MethodBase.GetCurrentMethod().Name)
        Log.Info("{0}: {1}.", logHeader, "Enter")
        MyBase.SetDescription(description)
        Me.progressPanel.Description = description
        Log.Info("{0}: {1}.", logHeader, "Exit")
    End Sub

    Public Overrides Sub ProcessCommand(ByVal cmd As [Enum], ByVal arg As Object)
        Dim logHeader As String = String.Format("{0}.{1}", MyBase.GetType().Name, MethodBase.GetCurrentMethod().Name)
        Log.Info("{0}: {1}.", logHeader, "Enter")
        MyBase.ProcessCommand(cmd, arg)
        Log.Info("{0}: {1}.", logHeader, "Exit")
    End Sub

#End Region

End Class
