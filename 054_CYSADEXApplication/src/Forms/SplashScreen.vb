Imports System.Globalization
Imports System.Threading
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports Microsoft.VisualBasic.CompilerServices
Imports CYSADEX.Application.My

Namespace Forms

Partial Friend Class SplashScreen

    Private Shared InfoTextProvider As Func(Of String)
    Private Shared Ready As Boolean = False
    Private Shared Done As Boolean = False

    Private Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        labelControl1.Text = My.Application.Info.Copyright

    End Sub

    Public Shared Sub ShowSplash(infoProvider As Func(Of String))
        InfoTextProvider = infoProvider
        ' The UI thread takes its synchronization context first: under Mono every such context
        ' posts through the control of the thread that made the first one, and posts to the splash
        ' thread, which ends, would never arrive (a background worker's completion, for one).
        SynchronizationContext.SetSynchronizationContext(New System.Windows.Forms.WindowsFormsSynchronizationContext())
        ' The form is created and shown on this new thread, so its controls belong to it.
        Dim t As Thread = New Thread(AddressOf ShowInternal)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
    End Sub

    Private Shared Sub ShowInternal()
        Dim start = Now
        Using s As SplashScreen = New SplashScreen
            Dim referenceDate As DateTime = Date.ParseExact("16.04.2022", "dd.MM.yyyy", CultureInfo.InvariantCulture)
            If Now.Date > referenceDate Then
                s.pictureEdit2.Image = My.Resources.sky
            End If
            s.Show()

            ' Polls until CloseSplash sets Ready. DoEvents pumps this thread's messages so the
            ' form keeps painting, because no message loop runs here.
            While Ready = False
                s.Info.Text = $"{InfoTextProvider()}"
                Windows.Forms.Application.DoEvents()
                ' Swaps the header picture once, after more than five seconds. Done stops the swap
                ' from repeating.
                If DateDiff(DateInterval.Second, start, Now) > 5 And Not Done Then
                    s.pictureEdit2.Image = My.Resources.sky
                    Done = True
                End If
            End While
            s.Close()
            InfoTextProvider = Nothing
        End Using
    End Sub

    Public Shared Sub CloseSplash()
        Ready = True
    End Sub

End Class

End Namespace
