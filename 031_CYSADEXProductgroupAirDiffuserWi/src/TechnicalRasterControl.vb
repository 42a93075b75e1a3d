' Shows a raster (grid ceiling) preview for a single air diffuser. GetActualData translates the
' wizard's diffuser type and grid settings into a RasterDataObject. That object is wrapped as
' drawing data and drawn with details, numbers and raster info all off. Unlike the drawing
' control, nothing is cached, so resizing doesn't redraw.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.ProductData

Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Data

Imports System.Drawing.Drawing2D
Imports Tools.Zalnero

Public Class TechnicalRasterControl

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        UpdateLanguage()
    End Sub

    Friend Sub UpdateControl(airDiffuserWizardData As AirDiffuserWizardData)
        ViewRasterImage(airDiffuserWizardData)
    End Sub

    Private Sub ViewRasterImage(airDiffuserWizardData As Data.AirDiffuserWizardData)

        Dim rasterdata As New RasterDataObject
        ' They are passed width first.
        Dim pictureHeight = pictureEdit.Height
        Dim pictureWidth = pictureEdit.Width
        Dim rasterPicture As Bitmap

        ' Global initialisation

        rasterdata = GetActualData(airDiffuserWizardData)

        Dim drawingdata As New OutletArrangementDrawingData(rasterdata)

        ' Without a grid ceiling system nothing is drawn and whatever image was shown before
        ' stays.
        If airDiffuserWizardData.GridCeilingSystemData.WithGridCeilingSystem Then
            rasterPicture = GetDiffusersArrangementPicture(drawingdata, pictureWidth, pictureHeight, Font, False, False, False)
            Dim previousImage As Image = pictureEdit.Image
            pictureEdit.Image = rasterPicture
            ' The old image is disposed only after the new one is assigned, so the control never
            ' holds a disposed image. The identity check keeps the fresh bitmap from being
            ' disposed.
            If previousImage IsNot Nothing AndAlso previousImage IsNot rasterPicture Then previousImage.Dispose()
            ' Squeeze shrinks the image to fit when it is larger than the control and otherwise
            ' shows it at its own size.
            pictureEdit.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        End If

    End Sub

    Private Function GetActualData(adData As Data.AirDiffuserWizardData) As RasterDataObject
        Dim RasterDataObject As New RasterDataObject

        ' Round and square perforated types both map to ROUND. Any type other than these three
        ' leaves ShapeOfDevices at its default.
        If adData.DiffuserType = Data.DiffuserType.RoundPerforated Or adData.DiffuserType = Data.DiffuserType.SquarePerforated Then
            RasterDataObject.ShapeOfDevices = RasterDataObject.DeviceShape.ROUND


        ElseIf adData.DiffuserType = Data.DiffuserType.PerforatedRect Then
            RasterDataObject.ShapeOfDevices = RasterDataObject.DeviceShape.RECT_DIFFUSER
        End If

        ' Raster
        If Not adData.GridCeilingSystemData.WithGridCeilingSystem Then
            RasterDataObject.Type = eRaster.OPEN_STACK
        Else
            ' Both grid types give ARRANGEMENT_FIELD, so IsArrangementRaster is the only thing
            ' that separates them.
            If adData.GridCeilingSystemData.GridType = Data.GridType.ArrangementGrid Then
                RasterDataObject.IsArrangementRaster = True
                RasterDataObject.Type = eRaster.ARRANGEMENT_FIELD
            Else
                RasterDataObject.IsArrangementRaster = False
                RasterDataObject.Type = eRaster.ARRANGEMENT_FIELD
            End If
        End If

        ' Offsets and sizes are copied whether or not a grid ceiling is used.
        RasterDataObject.OffsetX = New Core.MinMaxValue(adData.GridCeilingSystemData.OffsetX)
        RasterDataObject.OffsetY = New Core.MinMaxValue(adData.GridCeilingSystemData.OffsetY)
        RasterDataObject.SizeX = New Core.MinMaxValue(adData.GridCeilingSystemData.X)
        RasterDataObject.SizeY = New Core.MinMaxValue(adData.GridCeilingSystemData.Y)

        Return RasterDataObject
    End Function

    ''' <summary>
    ''' Translation uses the same pattern as the drawing control and is skipped in the development
    ''' environment.
    ''' </summary>
    Friend Sub UpdateLanguage()
        If Not EnvironmentHelper.InDevelopmentEnvironment Then

            Dim t = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            groupControl.Text = t.Translate("Raster")
            t = Nothing

        End If
    End Sub

End Class
