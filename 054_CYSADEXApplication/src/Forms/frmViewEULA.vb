' Shows the end-user licence agreement in a rich-text control sized to 80% of the parent's client
' area, or of the primary screen's working area when there is no parent. The constructor
' translates the print button's caption. The Load handler then places and sizes the form, and
' loads a language-specific RTF file from the startup path. When no file exists for the configured
' language, it falls back to the English file. OK closes the form, and Print hands the document to
' the control's print routine.
Imports System.Drawing.Printing
Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions

Namespace Forms
    Public Class frmViewEULA
        Public Sub New()

            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
            Dim TR As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Me.pbtPrint.Text = TR.Translate("Print")
        End Sub

        Private Sub frmViewEULA_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
            Dim strAppPath = ServiceLocator.Current.GetInstance(Of IEnvironmentService).ApplicationStartupPath.FullName
            Dim rectWorkingArea As Rectangle
            Dim iLeft As Integer
            Dim iTop As Integer
            Dim strEulaFile As String

            'Derzeitigen Bildschirm ermitteln
            'seit DevExpress kann die Form auf Parent zugreifen
            If Not Parent Is Nothing Then
                rectWorkingArea = Parent.ClientRectangle
                ' The parent's position is added after the offsets are scaled, so the form lands over the parent.
                iLeft = rectWorkingArea.Width - Width
                iTop = rectWorkingArea.Height - Height
            Else
                rectWorkingArea = Screen.PrimaryScreen.WorkingArea
                ' Example: a 1920-wide working area and an 800-wide form give iLeft 1120, which
                ' the scaling below turns into 112.
                iLeft = rectWorkingArea.Width - Width
                iTop = rectWorkingArea.Height - Height
            End If

            'Form auf Bildschirm verteilen
            iLeft = CInt(iLeft / 10) + If(Parent Is Nothing, 0, Parent.Left)
            iTop = CInt(iTop / 10) + If(Parent Is Nothing, 0, Parent.Top)

            'Form auf Bildschirm verteilen
            StartPosition = FormStartPosition.Manual
            Location = New Point(iLeft, iTop)
            ' The size is set only after Location is computed, so the offsets above use the form's
            ' size before this 80% resize.
            Width = CInt(rectWorkingArea.Width * 0.8)
            Height = CInt(rectWorkingArea.Height * 0.8)

            Dim LD As Settings.Data.SettingsUnitsData = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService).GetSettings(Of Settings.Data.SettingsUnitsData)()
            ' A language name of "de" gives Data\Eula\EULA_de.rtf, checked relative to the startup
            ' path.
            strEulaFile = String.Format("Data\Eula\EULA_{0}.rtf", LD.TwoLetterISOLanguageName)
            If Not File.Exists(Path.Combine(strAppPath, strEulaFile)) Then
                strEulaFile = "Data\Eula\EULA_en.rtf"
            End If


            Me.Text = ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("EULA...")

            Me.AcceptButton = pbtOK
            ' Enter and Escape both trigger pbtOK, so either key closes the form.
            Me.CancelButton = pbtOK

            Me.rtfEULA.LoadDocument(Path.Combine(strAppPath, strEulaFile))

        End Sub

        Private Sub pbtPrint_Click(sender As Object, e As EventArgs) Handles pbtPrint.Click
            Me.rtfEULA.Print()
        End Sub

        Private Sub pbtOK_Click(sender As Object, e As EventArgs) Handles pbtOK.Click
            Me.Close()
        End Sub
    End Class

End Namespace
