' Shows an outlet arrangement drawing in a resizable window where the picture fills the form and a
' close button sits at its bottom-right corner. The constructor sizes the window from the screen
' working area, builds the picture and button in code, and hooks SizeChanged and Shown to a redraw
' handler. Each redraw renders a new image at the picture's current size from the stored drawing
' data and disposes of the image it replaces.
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports System.Windows.Forms

Public Class TechnicalDrawingControlZoomCeiling
    ''' <summary>
    ''' Kept so that every redraw can render again from the same data.
    ''' </summary>
    Private _outletData As OutletArrangementDrawingData

#Region " Start and Stop "

    Sub New(ByVal outletData As OutletArrangementDrawingData)

        Me._outletData = outletData

        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim wa As System.Drawing.Rectangle = Screen.GetWorkingArea(Me)
        ' Keeps a 3:4 width-to-height shape; a 1280x1000 working area gives Height 900 and Width
        ' CInt(900 / 4 * 3) = 675.
        If wa.Width > 1024 Then
            Height = CInt(wa.Height * 0.9)
            Width = CInt(Height / 4 * 3)
        Else
            Height = CInt(wa.Height)
            Width = CInt(Height / 4 * 3)
        End If
        CenterToParent()
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        MinimumSize = New System.Drawing.Size(200, 300)
        Name = "ZoomCeiling"

        Icon = Nothing
        ' ReSharper disable DoNotCallOverridableMethodsInConstructor
        ShowIcon = False
        ShowInTaskbar = False
        ' ReSharper restore DoNotCallOverridableMethodsInConstructor
        Text = ts.Translate("Outlet arrangement")

        '
        'picRoom
        '
        picRoom = New PictureEdit()
        With picRoom
            .Parent = Me
            .Dock = DockStyle.Fill
            .BringToFront()
            .Name = "picRoom"

        End With

        pbtClose = New SimpleButton()
        With pbtClose
            .Parent = picRoom
            .Text = ts.Translate("Close")
            .Size = New System.Drawing.Size(85, 30)
            ' Placed from the picture's size at this point; the Anchor below then keeps it at the
            ' bottom-right as the form resizes.
            .Left = .Parent.Width - .Width - 3
            .Top = .Parent.Height - .Height - 3
            .Anchor = System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom
            .Name = "pbtClose"
            .BringToFront()
        End With
        AddHandler pbtClose.Click, AddressOf pbtClose_Click

        AddHandler SizeChanged, AddressOf me_resize
        ' Shown draws the first picture once the docked control has its final size; SizeChanged
        ' redraws on every later resize.
        AddHandler Shown, AddressOf Me.me_resize
    End Sub

#End Region

    Private Sub me_resize(ByVal sender As Object, ByVal e As EventArgs)

        ' The old image is released only after the new one is assigned, so the control never holds
        ' a disposed image.
        Dim oldImage As System.Drawing.Image = picRoom.Image
        picRoom.Image = DrawingTools.GetDiffusersArrangementPicture(Me._outletData, picRoom.Width, picRoom.Height, Font, False, False, False)
        If oldImage IsNot Nothing Then oldImage.Dispose()

    End Sub

    Private Sub pbtClose_Click(ByVal sender As Object, ByVal e As EventArgs)
        Close()
    End Sub

End Class
