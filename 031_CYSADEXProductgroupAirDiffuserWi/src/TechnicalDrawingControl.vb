' Draws an outlet arrangement picture into pictureEdit, from either single-diffuser wizard data or
' room wizard data. Both paths build OutletArrangementDrawingData and cache it in fields along
' with the three drawing options. The SizeChanged handler can then redraw at the new size with the
' same settings, and the zoom button opens a dialog on the same cached data. Before a new image is
' assigned, the old one is disposed.
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.ProductData

Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Data

Public Class TechnicalDrawingControl

#Region "Declarations"
    ''' <summary>
    ''' Holds the zoom dialog only while OnZoomClick shows it, and is Nothing at any other time.
    ''' </summary>
    Private Shared _zoomCeiling As TechnicalDrawingControlZoomCeiling

    ''' <summary>
    ''' This is the last drawn arrangement. Nothing here makes the resize handler and the zoom
    ''' button do nothing.
    ''' </summary>
    Private _outletDrawingData As Core.ProductData.OutletArrangementDrawingData

    ''' <summary>
    ''' Remembered from the last successful draw so the resize redraw reproduces the same output.
    ''' </summary>
    Private _forceDetails As Boolean
    Private _withoutNumbers As Boolean
    Private _showRasterInfo As Boolean
#End Region

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        UpdateLanguage()
    End Sub

    ''' <summary>
    ''' By default numbers are hidden (withoutNumbers True) and details and raster info are off.
    ''' </summary>
    Friend Sub UpdateControl(wizardData As AirDiffuserWizardData, Optional forceDetails As Boolean = False, Optional withoutNumbers As Boolean = True, Optional showRasterInfo As Boolean = False)
        ViewRasterImage(wizardData, forceDetails, withoutNumbers, showRasterInfo)
    End Sub

    ''' <summary>
    ''' The old image is disposed first. So with Nothing or empty Results the control ends up blank,
    ''' and the cached data is cleared so resizing won't bring the picture back.
    ''' </summary>
    Friend Sub UpdateControl(airDiffuserRoomWizardData As AirDiffusersRoomWizardData, Optional forceDetails As Boolean = False, Optional withoutNumbers As Boolean = True, Optional showRasterInfo As Boolean = False)
        If pictureEdit.Image IsNot Nothing Then
            pictureEdit.Image.Dispose()
            pictureEdit.Image = Nothing
        End If

        If Not IsNothing(airDiffuserRoomWizardData) AndAlso Not airDiffuserRoomWizardData.Results.Count.Equals(0) Then
            ' The drawing call takes width first, as in the resize handler.
            Dim pictureHeight = pictureEdit.Height
            Dim pictureWidth = pictureEdit.Width
            ' This leaves before the fields are written, so the cached data and options from the
            ' previous call stay in place.
            If pictureWidth = 0 OrElse pictureHeight = 0 Then Exit Sub

            _outletDrawingData = New OutletArrangementDrawingData(airDiffuserRoomWizardData.ArrangementData)
            _forceDetails = forceDetails
            _withoutNumbers = withoutNumbers
            _showRasterInfo = showRasterInfo

            pictureEdit.Image = GetDiffusersArrangementPicture(_outletDrawingData, pictureWidth, pictureHeight, Font, forceDetails, withoutNumbers, showRasterInfo)
        Else
            _outletDrawingData = Nothing
        End If
    End Sub

    Private Sub ViewRasterImage(wizardData As AirDiffuserWizardData, Optional forceDetails As Boolean = False, Optional withoutNumbers As Boolean = True, Optional showRasterInfo As Boolean = False)
        If pictureEdit.Image IsNot Nothing Then
            pictureEdit.Image.Dispose()
            pictureEdit.Image = Nothing
        End If

        Dim pictureHeight = pictureEdit.Height
        Dim pictureWidth = pictureEdit.Width
        If pictureWidth = 0 OrElse pictureHeight = 0 Then Exit Sub

        Dim arrangementData As New OutletArrangementData
        ' Fills the empty arrangementData from the single-diffuser wizard data, so both
        ' UpdateControl overloads end up with the same drawing input type.
        AirDiffusersRoomWizardData.CreateOutletArrangementData(arrangementData, wizardData)
        _outletDrawingData = New OutletArrangementDrawingData(arrangementData)
        _forceDetails = forceDetails
        _withoutNumbers = withoutNumbers
        _showRasterInfo = showRasterInfo
        pictureEdit.Image = GetDiffusersArrangementPicture(_outletDrawingData, pictureWidth, pictureHeight, Font, forceDetails, withoutNumbers, showRasterInfo)

        ' Changing the width raises SizeChanged, so the resize handler draws the picture again
        ' with the same three options.
        pictureEdit.Width = pictureEdit.Width + 1
    End Sub

    ''' <summary>
    ''' The caption is translated only outside the development environment. Otherwise it keeps its
    ''' designer text.
    ''' </summary>
    Friend Sub UpdateLanguage()
        If Not EnvironmentHelper.InDevelopmentEnvironment Then

            Dim t = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            groupControl.Text = t.Translate("Outlet arrangement")
            t = Nothing

        End If
    End Sub

    Private Sub PictureEditSizeChanged(sender As Object, e As EventArgs) Handles pictureEdit.SizeChanged
        ' A zero dimension would give the drawing call no area to draw into. In that case the
        ' current image stays.
        If _outletDrawingData IsNot Nothing AndAlso pictureEdit.Width <> 0 AndAlso pictureEdit.Height <> 0 Then
            If pictureEdit.Image IsNot Nothing Then
                pictureEdit.Image.Dispose()
                pictureEdit.Image = Nothing
            End If
            pictureEdit.Image = GetDiffusersArrangementPicture(_outletDrawingData, pictureEdit.Width, pictureEdit.Height, Font, _forceDetails, _withoutNumbers, _showRasterInfo)
        End If
    End Sub

#Region "Zoom"
    Private Sub OnZoomClick(sender As Object, e As EventArgs) Handles pbtZoom.Click
        If Not IsNothing(_outletDrawingData) Then
            ' ShowDialog is modal, so the dialog is disposed and the shared field cleared only
            ' after the user closes it.
            _zoomCeiling = New TechnicalDrawingControlZoomCeiling(_outletDrawingData)
            _zoomCeiling.ShowDialog()
            _zoomCeiling.Dispose()
            _zoomCeiling = Nothing
        End If
    End Sub
#End Region

End Class
