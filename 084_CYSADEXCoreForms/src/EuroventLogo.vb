' Shows a Eurovent class label as the control's zoomed background image. Setting Class, and
' construction itself with the default class A, calls DrawLogo, which asks the shared GetLogo for
' a bitmap and swaps it in. GetLogo maps the class to a photo key. getPicture looks that key up
' for the XCUBE series in the medium repository obtained through ServiceLocator, reads the
' matching small image file and converts it to a Bitmap. Text and the background image properties
' are hidden from the designer because the control manages the background itself.
Imports System.ComponentModel
Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models

Public Class EuroventLogo
    Inherits Control

    Dim _EuroventClass As EuroventClass = EuroventClass.A

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        Me.InitializeComponent()

        ' Because the logo is loaded here, ServiceLocator must already resolve the repository and
        ' services when the control is created, unless it is running in the development
        ' environment.
        Call DrawLogo()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Brackets are needed because Class is a Visual Basic keyword.
    ''' </summary>
    Public Property [Class]() As EuroventClass
        Get
            Return _EuroventClass
        End Get
        Set(ByVal value As EuroventClass)
            _EuroventClass = value
            Call DrawLogo()
        End Set
    End Property

    Protected Overrides ReadOnly Property DefaultSize() As System.Drawing.Size
        Get
            Return New Size(90, 100)
        End Get
    End Property

    ''' <summary>
    ''' Text is stored only in this field and never passed to the base Control.
    ''' </summary>
    Private _Text As String = String.Empty

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), EditorBrowsable(EditorBrowsableState.Never)> _
    Overrides Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
        End Set
    End Property

    ''' <summary>
    ''' DrawLogo writes these through MyBase, so hiding them keeps the designer from saving values
    ''' that the next redraw would overwrite.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overrides Property BackgroundImageLayout() As ImageLayout
        Get
            Return MyBase.BackgroundImageLayout
        End Get
        Set(ByVal value As ImageLayout)
            MyBase.BackgroundImageLayout = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overrides Property BackgroundImage() As Image
        Get
            Return MyBase.BackgroundImage
        End Get
        Set(ByVal value As Image)
            MyBase.BackgroundImage = value
        End Set
    End Property

    ''' <summary>
    ''' Each class maps to "Label_Eurovent__" plus its enum spelling, so Barrow gives
    ''' "Label_Eurovent__Barrow". The result is Nothing when the lookup does not find exactly one
    ''' medium.
    ''' </summary>
    Public Shared Function GetLogo(ByVal desiredClass As EuroventClass) As Bitmap
        Dim pic As Bitmap = Nothing

        Select Case desiredClass
            Case EuroventClass.APlus
                pic = getPicture("Label_Eurovent__APlus")
            Case EuroventClass.APlusArrow
                pic = getPicture("Label_Eurovent__APlusArrow")
            Case EuroventClass.A
                pic = getPicture("Label_Eurovent__A")
            Case EuroventClass.Aarrow
                pic = getPicture("Label_Eurovent__Aarrow")
            Case EuroventClass.B
                pic = getPicture("Label_Eurovent__B")
            Case EuroventClass.Barrow
                pic = getPicture("Label_Eurovent__Barrow")
            Case EuroventClass.C
                pic = getPicture("Label_Eurovent__C")
            Case EuroventClass.Carrow
                pic = getPicture("Label_Eurovent__Carrow")
            Case EuroventClass.D
                pic = getPicture("Label_Eurovent__D")
            Case EuroventClass.Darrow
                pic = getPicture("Label_Eurovent__Darrow")
            Case EuroventClass.E
                pic = getPicture("Label_Eurovent__E")
            Case EuroventClass.Earrow
                pic = getPicture("Label_Eurovent__Earrow")
            ' Any value outside the twelve listed ones ends in an InvalidOperationException.
            Case Else
                pic = getPicture("Label_Eurovent__E")
                Throw New InvalidOperationException("Unknown class")
        End Select

        Return pic
    End Function

    Private Shared Function getPicture(ByVal photoKey As String) As Bitmap
        Dim condition As New AndCondition(New IWhereCondition() {New EqualCondition(MediumLegacy.Column.PhotoKey, photoKey), New EqualCondition(MediumLegacy.Column.Serie, "XCUBE")})

        ' In the development environment, a blank 1x1 bitmap is returned without touching the
        ' repository.
        If (EnvironmentHelper.InDevelopmentEnvironment) Then
            Return New Drawing.Bitmap(1, 1)
        End If

        Dim media As IEnumerable(Of MediumLegacy) = ServiceLocator.Current.GetInstance(Of IMediumRepository).Where(condition)
        ' Zero matches and several matches both fall through to Nothing.
        If (media IsNot Nothing AndAlso media.Count = 1) Then
            ' The file name comes from the medium's FileSmall, resolved against the small-media
            ' directory.
            Dim filename As String = Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService).MediaSmallDirectory.FullName, media(0).FileSmall)
            Return ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(New ProductData.ProductDataDetailReportPicture("Eurovent", True, Nothing, New FileInfo(filename)).Bitmap)
        End If

        Return Nothing
    End Function

    Private _Logo As Image

    Private Sub DrawLogo()
        ' The previous image is disposed only after the new one is assigned, so BackgroundImage
        ' never points at a disposed image.
        Dim oldLogo As Image = _Logo
        _Logo = GetLogo(_EuroventClass)
        MyBase.BackgroundImage = _Logo
        ' Zoom scales the label to fit the control while keeping its aspect ratio.
        MyBase.BackgroundImageLayout = ImageLayout.Zoom
        If oldLogo IsNot Nothing Then oldLogo.Dispose()
    End Sub

End Class
