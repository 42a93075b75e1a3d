Imports DevExpress.XtraEditors

Partial Class TechnicalDrawingControlZoomCeiling
    Inherits XtraForm

    Private pbtClose As SimpleButton
    Private picRoom As PictureEdit

End Class
