' Shows an outlet arrangement in a resizable window and redraws the picture to fit whenever the
' form is shown or resized. The constructor sizes the form from the screen's working area and
' builds a full-size PictureEdit with a Close button at its lower right. It then hooks SizeChanged
' and Shown to a single redraw handler. The OutletData setter only replaces the data, so the
' picture changes at the next resize or show.
Imports CommonServiceLocator
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.ProductData
Imports DevExpress.XtraEditors

Public Class ZoomCeiling
    Private _outletData As OutletArrangementDrawingData

    Public Sub New(outletData As OutletArrangementDrawingData)
        MyBase.New()
        _outletData = outletData
        Dim translatingService As Core.ITranslatingService =
                ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        ' On a working area wider than 1024, the form takes 90 percent of the height, and the
        ' width is three quarters of that height. For example, a height of 1040 gives 936 by 702.
        Dim r As Rectangle = Screen.GetWorkingArea(Me)
        If r.Width > 1024 Then
            Me.Height = CInt(r.Height * 0.9)
            Me.Width = CInt(Me.Height / 4 * 3)
        Else
            Me.Height = r.Height
            Me.Width = CInt(Me.Height / 4 * 3)
        End If
        Me.CenterToParent()
        Me.FormBorderStyle = FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(200, 300)
        ' rahmen und Größe
        Me.Name = "ZoomCeiling"
        Me.Text = translatingService.Translate("Outlet arrangement")

        ' AnsichtRaum
        With Me
            picRoom = New PictureEdit
            With picRoom
                .Parent = Me
                .Dock = DockStyle.Fill
                .BringToFront()
                .Name = "picRoom"

            End With

            ' Buttons
            pbtClose = New SimpleButton
            With pbtClose
                .Parent = picRoom
                .Text = translatingService.Translate("Close")
                .Size = New System.Drawing.Size(85, 30)
                ' The position is computed from the parent's current size, and Anchor keeps the
                ' button at the lower right as picRoom resizes.
                .Left = .Parent.Width - .Width - 3
                .Top = .Parent.Height - .Height - 3
                .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                .Name = "pbtClose"
                .BringToFront()
            End With
            AddHandler Me.pbtClose.Click, AddressOf Me.pbtClose_Click

            AddHandler Me.SizeChanged, AddressOf Me.me_resize
            ' Also hooked to Shown, so the first picture is drawn at the control's final size.
            AddHandler Me.Shown, AddressOf Me.me_resize
        End With
    End Sub

    Public WriteOnly Property OutletData As OutletArrangementDrawingData
        Set(ByVal value As OutletArrangementDrawingData)
            _outletData = value
        End Set
    End Property

    Private Sub me_resize(ByVal SEnder As Object, ByVal e As EventArgs)
        ' The old image is disposed only after the new one is assigned, so the control never shows
        ' a disposed image.
        Dim oldImage As System.Drawing.Image = picRoom.Image
        picRoom.Image = DrawingTools.GetDiffusersArrangementPicture(_outletData, picRoom.Width, picRoom.Height, Font, False, False, False)
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

    Private Sub pbtClose_Click(ByVal Sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

End Class
