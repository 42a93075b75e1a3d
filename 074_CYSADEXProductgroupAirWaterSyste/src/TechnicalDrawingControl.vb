' Draws an outlet arrangement for wizard data into a picture editor. One UpdateControl overload
' builds the arrangement from system wizard data through ViewRasterImage; the other uses a room's
' ready-made arrangement. Both cache the drawing data in _outletDrawingData. The resize handler
' redraws from that cache at the new size, and the zoom button shows it in a modal ZoomCeiling
' dialog. Each replaced bitmap is disposed after the editor has been given the new one.
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Productgroup.AirWaterSystems.Wizards.Data
Imports DevExpress.XtraEditors

Public Class TechnicalDrawingControl

#Region "Private Member Variables"
    ''' <summary>
    ''' This field is Shared, so all instances use one slot for the dialog that is currently open.
    ''' </summary>
    Private Shared _zoomCeiling As ZoomCeiling
    ''' <summary>
    ''' Holds the arrangement drawn last, for resize redraws and zooming. It is Nothing when there
    ''' is nothing to show, which disables both.
    ''' </summary>
    Private _outletDrawingData As OutletArrangementDrawingData
#End Region 'Private Member Variables

#Region "UserMethods"

    Friend Sub UpdateControl(wizardData As AirWaterSystemsWizardData, Optional forceDetails As Boolean = False, Optional withoutNumbers As Boolean = True, Optional showRasterInfo As Boolean = False)
        ' The flags are passed through unchanged; the zero-size check and the building of the data
        ' happen in ViewRasterImage.
        ViewRasterImage(wizardData, forceDetails, withoutNumbers, showRasterInfo)
    End Sub

    Friend Sub UpdateControl(airWaterSystemsWizardData As AirWaterSystemsRoomWizardData, Optional forceDetails As Boolean = False, Optional withoutNumbers As Boolean = True, Optional showRasterInfo As Boolean = False)
        Dim height As Integer = pictureEdit.Height
        Dim width As Integer = pictureEdit.Width
        ' A Nothing argument or an empty Results list clears the cached data and the image, so
        ' later resizes and zoom clicks do nothing.
        If Not IsNothing(airWaterSystemsWizardData) Then
            If Not airWaterSystemsWizardData.Results.Count.Equals(0) Then
                _outletDrawingData = New OutletArrangementDrawingData(airWaterSystemsWizardData.ArrangementData)
                ' The bitmap is sized to the editor's current size, so it matches the editor at
                ' the time of the call.
                Dim airWaterSystemsBitmap As Bitmap = DrawingTools.GetDiffusersArrangementPicture(_outletDrawingData, width, height, Font, forceDetails, False, showRasterInfo)
                Dim previousImage As Image = pictureEdit.Image
                pictureEdit.Image = airWaterSystemsBitmap
                ' The old bitmap is disposed only after the editor holds the new one, so the
                ' editor never refers to a disposed image.
                If previousImage IsNot Nothing Then previousImage.Dispose()
            Else
                _outletDrawingData = Nothing
                _pictureEdit.Image = Nothing
            End If
        Else
            _outletDrawingData = Nothing
            _pictureEdit.Image = Nothing
        End If

    End Sub

    Private Sub ViewRasterImage(wizardData As AirWaterSystemsWizardData, Optional forceDetails As Boolean = False, Optional withoutNumbers As Boolean = True, Optional showRasterInfo As Boolean = False)
        Dim height As Integer = pictureEdit.Height
        Dim width As Integer = pictureEdit.Width

        ' With a zero width or height, the method returns before building anything, leaving the
        ' previous cached data and image in place.
        If width = 0 OrElse height = 0 Then
            Return
        End If

        Dim airWaterSystemsData = New Core.ProductData.OutletArrangementData()

        ' Fills the new empty arrangement from the wizard data before it is wrapped for drawing;
        ' continuous beams are drawn as the slots of their rows.
        WizardResults.CreateOutletArrangementData(airWaterSystemsData, wizardData, If(wizardData.ArrangementData.Spreading = Spreading.Continuous, Tools.Zalnero.eOutletType.Slot, Tools.Zalnero.eOutletType.Linear))

        ' The new wrapper replaces the cache even when another draw is pending, so the resize and
        ' zoom handlers use this arrangement.
        _outletDrawingData = New OutletArrangementDrawingData(airWaterSystemsData)

        Dim airWaterSystemsBitmap As Bitmap = DrawingTools.GetDiffusersArrangementPicture(_outletDrawingData, width, height, Font, forceDetails, withoutNumbers, showRasterInfo)
        Dim previousImage As Image = pictureEdit.Image
        pictureEdit.Image = airWaterSystemsBitmap
        If previousImage IsNot Nothing Then previousImage.Dispose()

        'If you don't set this, then PictureSizeMode.Zoom would always zoom in to fill, causing problems in this case.
        pictureEdit.Width = pictureEdit.Width + 1

    End Sub

    Friend Sub SetLanguage()
        Dim translatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        groupControl.Text = translatingService.Translate("Outlet arrangement")
    End Sub

#End Region 'User Methods

#Region "EventHandling Methods"

    Private Sub OnZoomClick(sender As Object, e As EventArgs) Handles pbtZoom.Click
        ' A click before any drawing exists is ignored.
        If Not IsNothing(_outletDrawingData) Then
            _zoomCeiling = New ZoomCeiling(_outletDrawingData)
            ' ShowDialog blocks until the dialog closes, so disposing it and clearing the Shared
            ' field happen only afterwards.
            _zoomCeiling.ShowDialog()
            _zoomCeiling.Dispose()
            _zoomCeiling = Nothing
        End If
    End Sub


    Private Sub PictureEditSizeChanged(sender As Object, e As EventArgs) Handles pictureEdit.SizeChanged
        ' A resize redraws only when there is cached data and a non-zero size. This also runs
        ' after the one-pixel widening in ViewRasterImage.
        If _outletDrawingData IsNot Nothing AndAlso pictureEdit.Width <> 0 AndAlso pictureEdit.Height <> 0 Then
            If (pictureEdit.Image IsNot Nothing) Then
                ' The old image is disposed and cleared before the new one is generated.
                pictureEdit.Image.Dispose()
                pictureEdit.Image = Nothing
            End If

            ' All three flags are passed as False, so this redraw does not keep the flags of the
            ' last UpdateControl call.
            pictureEdit.Image = DrawingTools.GetDiffusersArrangementPicture(_outletDrawingData, pictureEdit.Width, pictureEdit.Height, Font, False, False, False)
        End If
    End Sub

#End Region ' EventHandling Methods

End Class
