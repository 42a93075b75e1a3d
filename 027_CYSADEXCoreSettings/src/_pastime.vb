Imports CommonServiceLocator
Imports DevExpress
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports CYSADEX.Core
Imports DevExpress.Utils
Imports DevExpress.XtraSplashScreen

Namespace Global.CYSADEX.Core.Forms

''' <summary>
''' Класс для создания формы ожидания в системе
''' </summary>
''' <remarks></remarks>
Public Class Pastime
  Implements IDisposable

  Private splashManager As DevExpress.XtraSplashScreen.SplashScreenManager
#Region "Ctor and Dtor"
  ''' <summary>
  ''' Конструктор класа
  ''' </summary>
  ''' <param name="description">Новая подпись на второй строке формы</param>
  Public Sub New(ByVal description As String, Optional ByVal skipTranslation As Boolean = False)

    Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

    splashManager = New SplashScreenManager(Nothing, GetType(Global.CYSADEX.Core.Settings.WaitForm), False, False)

    splashManager.ShowWaitForm()
    splashManager.SetWaitFormCaption(translatingService.Translate("Please wait ..."))

    If skipTranslation Then
      splashManager.SetWaitFormDescription(description)
    Else
      splashManager.SetWaitFormDescription(translatingService.Translate(description))
    End If

  End Sub

  ''' <summary>
  ''' Shows a new description, as given, on the open wait form.
  ''' </summary>
  Public Sub UpdateDescription(ByVal description As String)
    If splashManager IsNot Nothing AndAlso Not disposedValue Then splashManager.SetWaitFormDescription(description)
  End Sub

  Private disposedValue As Boolean     '// To detect redundant calls

  '// This code added by Visual Basic to correctly implement the disposable pattern.
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        Try
          If Not (splashManager Is Nothing) Then
            splashManager.CloseWaitForm()
            splashManager.Dispose()
          End If
        Catch ex As Exception

        End Try
      End If
    End If
    Me.disposedValue = True
  End Sub


  '// This code added by Visual Basic to correctly implement the disposable pattern.
  ''' <summary>
  ''' Программное уничтожение ранее созданного объекта
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    '// Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
#End Region

  <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
  Public Overrides Function GetHashCode() As Integer
    Return MyBase.GetHashCode()
  End Function

  <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
  Public Overrides Function ToString() As String
    Return MyBase.ToString()
  End Function
End Class

End Namespace

''' <summary>
''' Stuff class
''' </summary>
Partial Friend Class WaitForm

#Region "Ctor and Dtor"
  ''' <summary>
  ''' Конструктор класса
  ''' </summary>
  Public Sub New()
    MyBase.New()
    InitializeComponent()
    progressPanel.AutoHeight = True
  End Sub

#End Region

#Region "Public Methods"
  ''' <summary>
  ''' Получения заголовка формы ожидания
  ''' </summary>
  ''' <param name="caption">Новое значение заголовка</param>
  Public Overrides Sub SetCaption(ByVal caption As String)
    MyBase.SetCaption(caption)
    progressPanel.Caption = caption
  End Sub

  ''' <summary>
  ''' Получение текстовой подписи к форме ожидания
  ''' </summary>
  ''' <param name="description">Новая подпись на второй строке формы</param>
  Public Overrides Sub SetDescription(ByVal description As String)
    MyBase.SetDescription(description)
    progressPanel.Description = description
  End Sub
#End Region

  Public Enum WaitFormCommand

    ' Generic Property Changing command. The 'arg' argument accepts a DefaultBoolean value.
    SomeCommandId
  End Enum

  ''' <summary>
  ''' Обработка входных команд
  ''' </summary>
  ''' <param name="cmd"></param>
  ''' <param name="arg"></param>
  Public Overrides Sub ProcessCommand(cmd As [Enum], arg As Object)
    MyBase.ProcessCommand(cmd, arg)
  End Sub

End Class
