' Shows a translated wait form for as long as the object lives and closes it when the object is
' disposed. Wrapping a long-running step in a Using block therefore keeps the wait form visible
' for exactly that step, and closes it even when the step throws.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports System.ComponentModel

Public Class LabControlWizardPastime
    Implements IDisposable
    Private splashManager As DevExpress.XtraSplashScreen.SplashScreenManager
    ''' <summary>
    ''' The wait form opens at once, with no parent form. The caption is always translated, and the
    ''' description is translated unless skipTranslation is True, for text that arrives already
    ''' translated.
    ''' </summary>
    Public Sub New(ByVal description As String, Optional ByVal skipTranslation As Boolean = False)
        Dim translatingService As ITranslatingService = _
            ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        splashManager = New DevExpress.XtraSplashScreen.SplashScreenManager(CType(Nothing, System.Windows.Forms.Form),
                                                                            GetType(LabControlWizardWaitForm),
                                                                            False, False)

        splashManager.ShowWaitForm()

        splashManager.SetWaitFormCaption(translatingService.Translate("Please wait ..."))
        If skipTranslation Then
            splashManager.SetWaitFormDescription(description)
        Else
            splashManager.SetWaitFormDescription(translatingService.Translate(description))
        End If
    End Sub
#Region "IDisposable Support"
    Private disposedValue As Boolean ' So ermitteln Sie überflüssige Aufrufe

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The wait form is closed before its manager is disposed, and errors during closing are
        ' swallowed. The object counts as disposed even after a call with disposing False, so a
        ' later Dispose(True) releases nothing.
        If Not Me.disposedValue Then
            If disposing Then
                Try
                    If splashManager IsNot Nothing Then
                        splashManager.CloseWaitForm()
                        splashManager.Dispose()
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(disposing As Boolean) Bereinigungscode ein.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Hidden from editor member lists; the result is the base class's hash code.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overrides Function GetHashCode() As Integer
        Return MyBase.GetHashCode()
    End Function

    ''' <summary>
    ''' Hidden from editor member lists as well; it returns the base class's text unchanged.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overrides Function ToString() As String
        Return MyBase.ToString()
    End Function
End Class
