Imports CYSADEX.Core.Services
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.ComponentModel
Imports System.Net
Imports Kjs.AppLife.Update
Imports Kjs.AppLife.Update.Controller

Public NotInheritable Class CYSADEXUpdateController
  Inherits UpdateController

  ''' <summary>
  ''' Private so Instance is the only way to create the controller, and Initialize runs once,
  ''' right after construction.
  ''' </summary>
  Private Sub New()
    ' Leer lassen um ein ordnungsgemäßes Initialisieren mit der Sing Instance Method zu bewirken

  End Sub

  Private Shared _Instance As CYSADEXUpdateController

  Public Shared ReadOnly Property Instance() As CYSADEXUpdateController
    Get
      If _Instance Is Nothing Then
        _Instance = New CYSADEXUpdateController()
        _Instance.Initialize()
      End If
      Return _Instance
    End Get
  End Property

  Friend Shared Sub InitializeProxy()
    With Instance
      ' Proxy settings are only replaced while the controller is idle; a call made during an
      ' operation is dropped, not deferred.
      If Not .IsBusy Then
        .InitializeProxyInternal()
      End If
    End With
  End Sub

  Private Sub Initialize()
    ApplicationId = New Guid(My.Resources.ApplicationId)

    ' Default for the auto-detected case; InitializeProxyInternal overwrites it when a
    ' configured proxy is found.
    BypassProxyOnLocal = True


    EnableAutoChaining = True

    PreferredDownloadPath = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService).UpdaterTempPath.FullName

    PublicKeyToken = My.Resources.PublicKeyToken

    UpdateLocation = UpdateInfo.Instance.UpdateLocation

    UseHostAssemblyVersion = True

    EnableTestUpdates = UpdateInfo.Instance.TestMode

    ElevationType = UpdateElevationType.AlwaysElevateNoUserConsent

  End Sub

  Private Sub InitializeProxyInternal()
    Dim proxy As WebProxy = Nothing
    ' Any failure here leaves proxy Nothing, so the update falls back to automatic proxy
    ' detection.
    Try
      proxy = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INetworkService).GetProxy()
    Catch
      ' Sämtliche Eventualitäten abfangen.
      ' Fehler sind an dieser stelle hoffentlich abgefangen worden,
      ' jetzt kann dieser jedoch nciht persistiert werden ...
      ' Daher hier den Fehler einfach schlucken.
    End Try
    If proxy IsNot Nothing Then
      AutoDetectProxy = False
      BypassProxyOnLocal = proxy.BypassProxyOnLocal
      ProxyAddress = proxy.Address

      If proxy.UseDefaultCredentials Then
        ProxyUseDefaultCredentials = True
      Else

        ProxyUseDefaultCredentials = False
        ' Folgend ein hack um Kompatibilität zum alten Proxy zu gewährleisten ...
        Dim credentials As NetworkCredential = TryCast(proxy.Credentials, NetworkCredential)
        If credentials IsNot Nothing Then
          ProxyUserName = credentials.UserName
          ProxyDomain = credentials.Domain
          ProxyPassword = credentials.Password
        End If
      End If
    Else
      AutoDetectProxy = True
    End If
  End Sub

End Class
