' Shows a ceiling grid preview in PictureEdit1, built from the wizard data passed to
' UpdateControl. viewRasterImage first copies the grid type from the grid ceiling data, then
' GetActualData turns the wizard data into a RasterDataObject. DrawingTools renders that object to
' a bitmap at the picture box's current size. Without a grid ceiling, the welcome picture is shown
' instead.
Imports System.Drawing
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.AirWaterSystems.Data
Imports CommonServiceLocator

Public Class TechnicalRasterControl


    Friend Sub UpdateControl(ByVal airDiffuserWizardData As AirWaterSystemsWizardData)

        Me.viewRasterImage(airDiffuserWizardData)

    End Sub

    Private Sub viewRasterImage(ByVal airDiffuserWizardData As AirWaterSystemsWizardData)

        Dim bitmap As Bitmap
        Dim rasterDefinition As RasterDataObject

        Dim height As Integer = Me.PictureEdit1.Height
        Dim width As Integer = Me.PictureEdit1.Width

        ' GetActualData reads adData.GridType rather than the grid ceiling data, so this copy must
        ' happen first or the shape and arrangement flag follow a stale value.
        airDiffuserWizardData.GridType = airDiffuserWizardData.GridCeilingSystemData.GridType
        rasterDefinition = GetActualData(airDiffuserWizardData)

        'Rasteransicht
        Dim commonOutletArrangementData As New OutletArrangementDrawingData(rasterDefinition)

        'Grid Ceiling is used .
        If airDiffuserWizardData.GridCeilingSystemData.WithGridCeilingSystem = True Then
            bitmap = DrawingTools.GetDiffusersArrangementPicture(commonOutletArrangementData, width, height, Me.Font, False, False, False)
            Dim previousImage As Image = Me.PictureEdit1.Image
            Me.PictureEdit1.Image = bitmap
            ' The old image is disposed only after the new one is assigned, and never when it is
            ' the very bitmap just set.
            If previousImage IsNot Nothing AndAlso previousImage IsNot bitmap Then previousImage.Dispose()
            Me.PictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom

        Else
            Me.PictureEdit1.Image = My.Resources.WelcomePicture
            Me.PictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom

        End If
    End Sub

    Private Shared Function GetActualData(ByVal adData As AirWaterSystemsWizardData) As RasterDataObject

        Dim rasterDefinition As RasterDataObject
        rasterDefinition = New RasterDataObject

        ' Only FourWay and TwoWay set a shape; any other grid type keeps the RasterDataObject
        ' default.
        If adData.GridType = GridType.FourWay Then
            rasterDefinition.ShapeOfDevices = RasterDataObject.DeviceShape.quadratisch
        ElseIf (adData.GridType = GridType.TwoWay) Then
            rasterDefinition.ShapeOfDevices = RasterDataObject.DeviceShape.rechteckig
        End If

        ' Raster ist nicht variabel -> KEIN raster
        If adData.GridCeilingSystemData.WithGridCeilingSystem = False Then
            rasterDefinition.Type = Tools.Zalnero.eRaster.kein_raster

        ElseIf adData.GridType = GridType.TwoWay Then

            ' With a grid ceiling, both cases share one raster type and differ only in
            ' IsArrangementRaster: True for TwoWay, False otherwise.
            rasterDefinition.IsArrangementRaster = True
            rasterDefinition.Type = Tools.Zalnero.eRaster.nicht_umlaufendes_hindernis

        Else
            rasterDefinition.IsArrangementRaster = False
            rasterDefinition.Type = Tools.Zalnero.eRaster.nicht_umlaufendes_hindernis


        End If

        ' Offsets and sizes are copied in every branch, even when no raster is used.
        rasterDefinition.OffsetX = New MinMaxValue(adData.GridCeilingSystemData.OffsetX)
        rasterDefinition.OffsetY = New MinMaxValue(adData.GridCeilingSystemData.OffsetY)
        rasterDefinition.SizeX = New MinMaxValue(adData.GridCeilingSystemData.X)
        rasterDefinition.SizeY = New MinMaxValue(adData.GridCeilingSystemData.Y)


        Return rasterDefinition

    End Function

    Friend Sub SetLanguage()
        ' The service is resolved on each call, so ServiceLocator must already be configured.
        Dim TranslationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Me.groupControl.Text = TranslationService.Translate("Raster")
    End Sub
End Class
