' Binds proxy settings to a settings page. Assigning Data copies its values into the controls and
' decrypts the stored username and password. Each control's change handler then writes its value
' back into that same Data object, encrypting the credentials again. RefreshProxyUI sets which
' controls are enabled from three inputs: the auto-detect choice, the authenticate box and whether
' the address parses as an IP address. A check button downloads a page through the network service
' and reports in a translated message box whether a non-blank response came back.
Imports System.Net
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings.Data

Public Class SettingsProxyUI
    Implements ISettingsUI(Of SettingsProxyData)

#Region " Properties "

    ''' <summary>
    ''' Assigning this pushes the object into the controls. No handler creates one, so while it is
    ''' Nothing any control edits are shown but not stored.
    ''' </summary>
    Public Property Data As SettingsProxyData Implements ISettingsUI(Of SettingsProxyData).Data
        Get
            Return _Data
        End Get
        Set(value As SettingsProxyData)
            _Data = value
            Me.SynchronizeControlData()
        End Set
    End Property
    Private _Data As SettingsProxyData

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Does nothing when Data is Nothing. The radio group holds the inverse of UserDefinedProxy, so
    ''' a user-defined proxy shows as False. The refresh runs last so the enabled states see every
    ''' freshly loaded value.
    ''' </summary>
    Private Sub SynchronizeControlData()
        If (_Data Is Nothing = False) Then
            Me.rgAutoDetect.EditValue = Not _Data.UserDefinedProxy

            Me.txeAddress.Text = _Data.Address
            Me.sePort.Value = _Data.Port
            ' These boxes show the stored flags whatever the mode, so their handlers write back
            ' the same values.
            Me.cheDNSResolve.Checked = _Data.DNSResolve
            Me.cheAuthenticate.Checked = _Data.AuthenticateToProxy

            ' The stored credentials are ciphertext and the boxes show plain text; the username
            ' and password handlers encrypt again on edit.
            Dim cryptoService As ICryptoService = ServiceLocator.Current.GetInstance(Of ICryptoService)()
            Me.txeUsername.Text = cryptoService.Decrypt(_Data.Username)
            Me.txePassword.Text = cryptoService.Decrypt(_Data.Password)

            Me.RefreshProxyUI()
        End If
    End Sub

#End Region

#Region " Public Methods "

    Public Sub Translate(translationService As ITranslatingService) Implements ISettingsUI(Of SettingsProxyData).Translate
        With translationService
            'group
            Me.grpProxy.Text = .Translate("Connection Settings")

            'proxy setup
            Me.rgAutoDetect.Properties.Items(0).Description = .Translate("Automatic discovery of proxy server settings")
            Me.rgAutoDetect.Properties.Items(1).Description = .Translate("Use these proxy server settings")

            Me.lblAddress.Text = .Translate("Address")
            ' Only the label is translated; the range suffix is appended as is.
            Me.lblPort.Text = .Translate("Port") & " (0-65535)"
            Me.cheAuthenticate.Text = .Translate("Authenticate to proxy server")
            Me.cheDNSResolve.Text = .Translate("Resolve DNS")
            Me.lblUsername.Text = .Translate("Username")
            Me.lblPassword.Text = .Translate("Password")

            Me.cmdCheckProxy.Text = .Translate("Check proxy server")
        End With
    End Sub

#End Region

#Region " Private UI event Handling "

    Private Sub rgAutoDetect_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rgAutoDetect.SelectedIndexChanged
        Me.RefreshProxyUI()
    End Sub

    Private Sub cheAuthenticate_CheckedChanged(sender As Object, e As EventArgs) Handles cheAuthenticate.CheckedChanged
        Me.RefreshProxyUI()
    End Sub

    Private Sub cmdCheckProxy_Click(sender As Object, e As EventArgs) Handles cmdCheckProxy.Click
        Me.CheckProxy()
    End Sub

    Private Sub txeAddress_EditValueChanged(sender As Object, e As EventArgs) Handles txeAddress.EditValueChanged
        Dim ipAddressString As String = Me.GetStringOrStringEmpty(Me.txeAddress.EditValue)
        Dim ipAddress As IPAddress = Nothing
        Me.cheDNSResolve.Enabled = Not (IPAddress.TryParse(ipAddressString, ipAddress))

        If (_Data Is Nothing = False) Then
            _Data.Address = Me.GetStringOrStringEmpty(Me.txeAddress.EditValue)
        End If
    End Sub

    Private Sub rgAutoDetect_EditValueChanged(sender As Object, e As EventArgs) Handles rgAutoDetect.EditValueChanged
        If (_Data Is Nothing = False) Then
            ' The radio value means automatic discovery, so the stored flag is its negation.
            _Data.UserDefinedProxy = Not CBool(Me.rgAutoDetect.EditValue)
        End If
    End Sub

    Private Sub sePort_EditValueChanged(sender As Object, e As EventArgs) Handles sePort.EditValueChanged
        If (_Data Is Nothing = False) Then
            _Data.Port = CInt(Me.sePort.EditValue)
        End If
    End Sub

    Private Sub cheDNSResolve_EditValueChanged(sender As Object, e As EventArgs) Handles cheDNSResolve.EditValueChanged
        If (_Data Is Nothing = False) Then
            _Data.DNSResolve = CBool(Me.cheDNSResolve.EditValue)
        End If
    End Sub

    Private Sub cheAuthenticate_EditValueChanged(sender As Object, e As EventArgs) Handles cheAuthenticate.EditValueChanged
        If (_Data Is Nothing = False) Then
            _Data.AuthenticateToProxy = CBool(Me.cheAuthenticate.EditValue)
        End If
    End Sub

    Private Sub txeUsername_EditValueChanged(sender As Object, e As EventArgs) Handles txeUsername.EditValueChanged
        If (_Data Is Nothing = False) Then
            Dim cryptoService As ICryptoService = ServiceLocator.Current.GetInstance(Of ICryptoService)()
            ' Surrounding whitespace is trimmed before encryption, so " bob " and "bob" are stored
            ' alike.
            _Data.Username = cryptoService.Encrypt(Me.GetStringOrStringEmpty(Me.txeUsername.EditValue).Trim())
        End If
    End Sub

    Private Sub txePassword_EditValueChanged(sender As Object, e As EventArgs) Handles txePassword.EditValueChanged
        If (_Data Is Nothing = False) Then
            Dim cryptoService As ICryptoService = ServiceLocator.Current.GetInstance(Of ICryptoService)()
            _Data.Password = cryptoService.Encrypt(Me.GetStringOrStringEmpty(Me.txePassword.EditValue).Trim())
        End If
    End Sub

    Private Sub RefreshProxyUI()
        Me.tlpProxysettings.Enabled = Not CBool(Me.rgAutoDetect.EditValue)
        Me.cheAuthenticate.Enabled = Not CBool(Me.rgAutoDetect.EditValue)
        ' This keeps the IP rule applied in txeAddress_EditValueChanged, so a literal IP
        ' address leaves DNS resolve disabled.
        Dim ipAddress As IPAddress = Nothing
        Me.cheDNSResolve.Enabled = Me.cheAuthenticate.Enabled AndAlso Not (IPAddress.TryParse(Me.GetStringOrStringEmpty(Me.txeAddress.EditValue), ipAddress))
        ' Credentials are editable only in manual mode and only while authentication is checked.
        Me.tlpAuthentication.Enabled = Not CBool(Me.rgAutoDetect.EditValue) AndAlso Me.cheAuthenticate.Checked
    End Sub

    ''' <summary>
    ''' Any exception, such as a failed connection, counts as failure; success needs a body that is
    ''' not blank. The outcome is always shown to the user, and the click handler ignores the return
    ''' value.
    ''' </summary>
    Private Function CheckProxy() As Boolean
        Dim result As Boolean = False

        Try
            Dim downloadString As String = ServiceLocator.Current.GetInstance(Of INetworkService)().DownloadString(New Uri("http://www.company.example "))
            result = Not String.IsNullOrWhiteSpace(downloadString)
        Catch ex As Exception
            'nothing
        End Try

        Me.ShowCheckProxyMessage(result)

        Return result
    End Function

    Private Sub ShowCheckProxyMessage(valid As Boolean)
        Dim message As String = Nothing
        Dim messageIcon As MessageBoxIcon = MessageBoxIcon.None
        With ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            If (valid = True) Then
                message = .Translate("Proxy settings are valid. Connection is available.")
                messageIcon = MessageBoxIcon.Information
            Else
                message = .Translate("Proxy settings are invalid. Connection is not available.")
                messageIcon = MessageBoxIcon.Exclamation
            End If

            ' The form hosting this control is passed as the owner of the message box.
            DevExpress.XtraEditors.XtraMessageBox.Show(Me.ParentForm, message, .Translate("Check proxy server"), MessageBoxButtons.OK, messageIcon)
        End With
    End Sub

    ''' <summary>
    ''' Returns the value unchanged only when it is a string with non-whitespace content. Nothing,
    ''' non-string values and blank strings give String.Empty. Example: "  a " stays "  a ", while "
    ''' " becomes empty.
    ''' </summary>
    Private Function GetStringOrStringEmpty(value As Object) As String
        Dim result As String = String.Empty

        Dim valueString As String = TryCast(value, String)
        If (String.IsNullOrWhiteSpace(valueString)) Then
            result = String.Empty
        Else
            result = valueString
        End If

        Return result
    End Function

#End Region

End Class
