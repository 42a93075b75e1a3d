' Shows a DevExpress wait form for as long as an instance lives. The constructor opens it with a
' translated "Please wait ..." caption and the given description, and Dispose closes it, so
' callers wrap the work in a Using block.
Imports System
Imports System.ComponentModel
Imports CommonServiceLocator
Imports DevExpress.XtraSplashScreen

Public Class ConverterPastime
    Implements IDisposable

    ''' <summary>
    ''' Owned by this instance: created and shown in the constructor, closed and disposed in
    ''' Dispose.
    ''' </summary>
    Private splashManager As SplashScreenManager
    Public Sub New(description As String, Optional skipTranslation As Boolean = False)
        Dim translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Me.splashManager = New SplashScreenManager(Nothing, GetType(ConverterWaitForm), False, False)
        Me.splashManager.ShowWaitForm()
        Me.splashManager.SetWaitFormCaption(translatingService.Translate("Please wait ..."))
        ' When skipTranslation is True, the description is shown exactly as passed, for text the
        ' caller has already translated.
        If skipTranslation Then
            Me.splashManager.SetWaitFormDescription(description)
        Else
            Me.splashManager.SetWaitFormDescription(translatingService.Translate(description))
        End If
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Any exception while closing or disposing the form is swallowed, so ending a
                ' Using block never throws from here.
                Try

                    If Me.splashManager IsNot Nothing Then

                        Me.splashManager.CloseWaitForm()
                        Me.splashManager.Dispose()
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
        ' Set even when called with disposing False, so any later call does nothing.
        Me.disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(disposing As Boolean) Bereinigungscode ein.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Hidden from IntelliSense only; the hash and text are still the base object's.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overrides Function GetHashCode() As Integer

        Return MyBase.GetHashCode()
    End Function

    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overrides Function ToString() As String

        Return MyBase.ToString()
    End Function

End Class
