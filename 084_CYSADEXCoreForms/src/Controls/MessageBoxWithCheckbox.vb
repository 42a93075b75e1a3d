' Shows a message dialog with an info icon, up to two buttons and a checkbox whose state is
' remembered for each message text. Each constructor records the message, caption, button set,
' default button or checkbox text and initial check state, then calls NewCommon. NewCommon
' resolves the settings and translation services, loads the application settings and reads the
' stored flag for the message into DontShowAgain. The Load handler builds and positions every
' control in client coordinates and sizes the form to the measured message height. A button click
' sets DialogResult, which ends a dialog shown with ShowDialog, and the Closing handler then
' writes the checkbox state back with the message text as key.
Option Infer On
Option Strict On
Option Explicit On

Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Controls
Imports CommonServiceLocator

Namespace Controls

    Partial Public Class MessageBoxWithCheckbox
        Inherits XtraForm

        Private _CheckerText As String
        Private _MessageBoxButtons As MessageBoxButtons = MessageBoxButtons.OK
        Private _MessageboxDefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1
        Private _Settings As SettingsApplicationData
        ''' <summary>
        ''' Initial Checked value for the checkbox, applied in Load; it is never read from the
        ''' stored settings.
        ''' </summary>
        Private _bChecker As Boolean = False
        ''' <summary>
        ''' Set on the first activation so that the Activated handler forces visibility only once.
        ''' </summary>
        Private _bUp As Boolean = False
        Private _caption As String = ""
        Private _message As String = ""
        ''' <summary>
        ''' Stored flag for the current message, read from settings in NewCommon and whenever
        ''' Message is set; ticking the checkbox does not change it.
        ''' </summary>
        Private _shown As Boolean = False

        Public Sub New(sMessage As String)
            _message = sMessage

            NewCommon()
        End Sub

        Public Sub New(sMessage As String, sCaption As String)
            _message = sMessage
            _caption = sCaption

            NewCommon()
        End Sub

        Public Sub New(sMessage As String, sCaption As String, MessageBoxButtons As MessageBoxButtons, MessageboxDefaultButton As MessageBoxDefaultButton)
            _message = sMessage
            _caption = sCaption
            _MessageBoxButtons = MessageBoxButtons
            _MessageboxDefaultButton = MessageboxDefaultButton

            NewCommon()
        End Sub

        Public Sub New(sMessage As String, sCaption As String, sCheckerText As String, bChecker As Boolean)
            _message = sMessage
            _caption = sCaption
            _CheckerText = sCheckerText
            _bChecker = bChecker

            NewCommon()
        End Sub

        Public WriteOnly Property Caption As String
            Set(value As String)
                _caption = value
            End Set
        End Property

        Public ReadOnly Property DontShowAgain As Boolean
            Get
                Return _shown
            End Get
        End Property

        Public WriteOnly Property Message As String
            Set(value As String)
                _message = value
                ' The message text is the settings key, so a new message re-reads the flag stored
                ' for that text, and two dialogs with identical text share one flag.
                _shown = CBool(_Settings.MessageCheckStates(_message))
            End Set
        End Property

        Public WriteOnly Property MyStartPosition As FormStartPosition
            Set(value As FormStartPosition)
                Me.StartPosition = value
            End Set
        End Property

        ''' <summary>
        ''' NewCommon and Load both set Visible to False; the first activation turns it back on, and
        ''' _bUp keeps later activations from touching it.
        ''' </summary>
        Private Sub MessageBoxWithCheckbox_Activated(sender As Object, e As EventArgs) Handles Me.Activated
            If Not _bUp Then
                Me.Visible = True
                _bUp = True
            End If
        End Sub

        ''' <summary>
        ''' Runs on every close path, including Esc and the title-bar close box, so the checkbox
        ''' state is saved whichever way the dialog ends.
        ''' </summary>
        Private Sub MessageBoxWithCheckbox_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
            '2.18.3.2
            _Settings.MessageCheckStates(_message) = chkShownState.Checked
        End Sub

        ''' <summary>
        ''' Called last by every constructor because it looks up the flag by _message and supplies a
        ''' translated default checkbox text only while _CheckerText is still Nothing, so both
        ''' fields must already be assigned.
        ''' </summary>
        Private Sub NewCommon()
            Dim settings = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
            Dim TranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Me.Visible = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.ShowIcon = False
            Me.ShowInTaskbar = False

            _Settings = settings.GetSettings(Of SettingsApplicationData)(Nothing)
            _shown = CBool(_Settings.MessageCheckStates(_message))
            If _CheckerText Is Nothing Then
                _CheckerText = TranslatingService.Translate("Do not show this dialog again")
            End If
        End Sub

        Private Sub frmMessageBoxWithCheckbox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            Me.Visible = False
            Me.Name = "MessageBoxWithCheckbox"

            Dim LBAAControl As Label

            LBAAControl = New Label
            LBAAControl.Name = "lblMessage"
            Me.Controls.Add(LBAAControl)

            chkShownState.Name = "chkShownState"
            Me.Controls.Add(chkShownState)

            pbtOK.Name = "pbtOK"
            Me.Controls.Add(pbtOK)

            pbtCancel.Name = "pbtCancel"
            Me.Controls.Add(pbtCancel)

            Dim pic As New PictureBox
            pic.Name = "picIcon"
            pic.Size = New Size(32, 32)
            Me.Controls.Add(pic)

            Dim imgInfo As Bitmap
            imgInfo = My.Resources.info_32x32x8.ToBitmap

            pic.Size = imgInfo.Size
            pic.Image = imgInfo

            Me.TransparencyKey = Color.FromArgb(0, 0, 128, 128)

            Dim iTop, iLeft As Integer
            ' iLeft is the width of one side border: a form 416 wide with a client area 400 wide
            ' gives 8. The layout values below are window coordinates, and subtracting iLeft and
            ' iTop turns them into client coordinates.
            iLeft = (Me.Width - Me.ClientSize.Width) \ 2
            ' iTop still holds 0 here, so the result is the full non-client height, which covers
            ' the title bar and borders.
            iTop = Me.Height - Me.ClientSize.Height - iTop '2.18.3.2 response to 620  form should start here.
            Dim iSpace As Integer = 12

            ' Enter triggers OK for Button1 and for any default other than Button2, such as
            ' Button3.
            Select Case _MessageboxDefaultButton
                Case MessageBoxDefaultButton.Button1
                    Me.AcceptButton = pbtOK
                Case MessageBoxDefaultButton.Button2
                    Me.AcceptButton = pbtCancel
                Case Else
                    Me.AcceptButton = pbtOK
            End Select

            ' Esc maps to OK when it is the only button, and otherwise to the second button, whose
            ' click handler returns Cancel or No.
            Select Case _MessageBoxButtons
                Case MessageBoxButtons.OK
                    Me.CancelButton = pbtOK
                Case Else
                    Me.CancelButton = pbtCancel
            End Select

            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Text = _caption

            Me.CenterToParent()


            ' we have to assume 96dpi, all normal screens (<21") have this
            Dim bSmallScreenRes As Boolean
            ' A DpiX of exactly 96 selects the smaller layout values, and any other DPI, lower or
            ' higher, selects the larger set.
            Using g = Me.CreateGraphics
                bSmallScreenRes = g.DpiX = 96.0!
            End Using

            ' the form width is adapted to fit the system DPI :(
            Me.Width = CInt(IIf(bSmallScreenRes, 416, 530))

            ' the icon is set to canonical 32x32 pixels on screen
            pic.Left = CInt(IIf(bSmallScreenRes, 14, 17)) - iLeft
            pic.Top = CInt(IIf(bSmallScreenRes, 35, 43)) - iTop

            ' the label.width is adapted to fit the system DPI :(
            With LBAAControl
                .Left = CInt(IIf(bSmallScreenRes, 65, 75)) - iLeft
                .Top = CInt(IIf(bSmallScreenRes, 44, 49)) - iTop
                .Text = _message

                ' Subtracting 2 * Left gives the right side the same margin as the left; the
                ' height is the measured text height at that width, rounded up to whole pixels.
                .Width = Me.ClientSize.Width - 2 * .Left
                .Height = .MeasureString(.Width).Height.GetCeiling
                .BorderStyle = BorderStyle.None
            End With

            ' the checkBox.Left adapats like the label.Left
            With chkShownState
                .Left = LBAAControl.Left
                .Top = LBAAControl.Bottom + iSpace
                .Text = _CheckerText
                ' The extra 24 pixels leave room for the check square next to the measured text
                ' width.
                .Width = .MeasureString().Width.GetCeiling + 24 '20090203 20 is not enough for multi lingual - there was a fixed 20, checkbox for polish 250% was twice as big as text.
            End With
            chkShownState.Checked = _bChecker

            ' I have no idea how to adapt this, I've just estimated good values
            With pbtOK
                ' At 96 DPI with iLeft 8, OK sits at x 162 and is 75 by 23 pixels.
                .Left = CInt(IIf(bSmallScreenRes, 170, 215)) - iLeft
                .Top = chkShownState.Bottom + 12
                .Width = CInt(IIf(bSmallScreenRes, 75, 100))
                .Height = CInt(IIf(bSmallScreenRes, 23, 30))
            End With


            If _MessageBoxButtons = MessageBoxButtons.OK Then
                pbtCancel.Visible = False
            Else
                ' With two buttons, OK moves left by half its width plus 3 and Cancel follows 6
                ' pixels to its right, so the pair is centred where OK alone would be. For
                ' example, 162 - 37 - 3 = 122 for OK and 122 + 75 + 6 = 203 for Cancel, which
                ' centres the pair at 200.
                pbtOK.Left = pbtOK.Left - pbtOK.Width \ 2 - 3
                With pbtCancel
                    .Size = pbtOK.Size
                    .Left = pbtOK.Right + 6
                    .Top = pbtOK.Top
                End With
            End If


            With ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                ' Only these four button sets get captions here.
                Select Case _MessageBoxButtons
                    ' YesNoCancel and AbortRetryIgnore match no case, so both buttons keep their
                    ' existing text.
                    Case MessageBoxButtons.RetryCancel
                        pbtOK.Text = .Translate("Retry")
                        pbtCancel.Text = .Translate("Abbrechen")
                    Case MessageBoxButtons.OKCancel
                        pbtOK.Text = .Translate("OK")
                        pbtCancel.Text = .Translate("Abbrechen")
                    Case MessageBoxButtons.YesNo
                        pbtOK.Text = .Translate("Yes")
                        pbtCancel.Text = .Translate("No")
                    Case MessageBoxButtons.OK
                        pbtOK.Text = .Translate("OK")
                End Select
            End With
            If _MessageboxDefaultButton = MessageBoxDefaultButton.Button1 Then
                pbtOK.Focus()
            ElseIf _MessageboxDefaultButton = MessageBoxDefaultButton.Button2 Then
                pbtCancel.Focus()
            End If

            ' The form height follows the button row, which follows the checkbox and label, so the
            ' dialog grows with the measured message height.
            Me.Height = pbtOK.Bottom + 36 + iSpace

        End Sub

        Private Sub pbtCancel_Click(sender As Object, e As EventArgs) Handles pbtCancel.Click
            ' AbortRetryIgnore has no case, so a click leaves DialogResult unset and the form
            ' stays open. For YesNoCancel this button answers No.
            Select Case _MessageBoxButtons
                Case MessageBoxButtons.RetryCancel
                    Me.DialogResult = DialogResult.Cancel
                Case MessageBoxButtons.OKCancel
                    Me.DialogResult = DialogResult.Cancel
                Case MessageBoxButtons.OK
                    Me.DialogResult = DialogResult.Cancel
                Case MessageBoxButtons.YesNoCancel
                    Me.DialogResult = DialogResult.No
                Case MessageBoxButtons.YesNo
                    Me.DialogResult = DialogResult.No
            End Select

        End Sub

        Private Sub pbtOK_Click(sender As Object, e As EventArgs) Handles pbtOK.Click
            ' Mirrors pbtCancel_Click: depending on the button set, this button returns Retry, OK
            ' or Yes.
            Select Case _MessageBoxButtons
                Case MessageBoxButtons.RetryCancel
                    Me.DialogResult = DialogResult.Retry
                Case MessageBoxButtons.OKCancel
                    Me.DialogResult = DialogResult.OK
                Case MessageBoxButtons.OK
                    Me.DialogResult = DialogResult.OK
                Case MessageBoxButtons.YesNoCancel
                    Me.DialogResult = DialogResult.Yes
                Case MessageBoxButtons.YesNo
                    Me.DialogResult = DialogResult.Yes
            End Select

        End Sub

    End Class

End Namespace
