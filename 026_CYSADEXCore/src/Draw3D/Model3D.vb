' Represents a drawable 3D scene as a list of geometry items sharing one set of model
' transformation parameters. Setting any rotation, translation or scale marks the model stale. The
' next Draw then runs Transform, which composes one matrix and applies it to every item, and Sort,
' which recomputes Z indices and orders the items and any nested groups. Draw then optionally fits
' the scene's 2D outline to the canvas and lets each item draw itself in list order; CreateBitmap
' wraps this to produce an off-screen image.
Imports SkiaSharp

Namespace Draw3D
Public Class Model3D : Inherits List(Of IGeometry3D) : Implements IModel3D
    ''' <summary>
    ''' True means the items reflect the current parameters; each parameter setter clears it and
    ''' Transform sets it.
    ''' </summary>
    Private _transformatedAfterLastTransformationParameterChanged As Boolean
    ''' <summary>
    ''' Cleared by Transform, so the next Draw re-sorts after the positions have changed.
    ''' </summary>
    Private _sortedAfterLastTransformation As Boolean

    Public Sub New()
        ' Starts as transformed, so a new model is drawn without applying any matrix until a
        ' parameter is set. It is still sorted on the first Draw.
        _transformatedAfterLastTransformationParameterChanged = True
        _sortedAfterLastTransformation = False
    End Sub

    Private _TranslationX As Single
    Public Property TranslationX As String
        Get
            Return _TranslationX.ToString
        End Get
        Set(value As String)
            ' Parameters are exchanged as text. Single.TryParse uses the current culture and
            ' stores 0 when the text does not parse, so invalid text sets the translation to 0
            ' rather than keeping the old value. The model is marked stale either way.
            Single.TryParse(value, _TranslationX)
            _transformatedAfterLastTransformationParameterChanged = False
        End Set
    End Property
    Private _TranslationY As Single
    Public Property TranslationY As String
        Get
            Return _TranslationY.ToString
        End Get
        Set(value As String)
            Single.TryParse(value, _TranslationY)
            _transformatedAfterLastTransformationParameterChanged = False
        End Set
    End Property
    Private _TranslationZ As Single
    Public Property TranslationZ As String
        Get
            Return _TranslationZ.ToString
        End Get
        Set(value As String)
            Single.TryParse(value, _TranslationZ)
            _transformatedAfterLastTransformationParameterChanged = False
        End Set
    End Property
    Private _RotationX As Single
    Public Property RotationX As String
        Get
            Return _RotationX.ToString
        End Get
        Set(value As String)
            Single.TryParse(value, _RotationX)
            _transformatedAfterLastTransformationParameterChanged = False
        End Set
    End Property
    Private _RotationY As Single
    Public Property RotationY As String
        Get
            Return _RotationY.ToString
        End Get
        Set(value As String)
            Single.TryParse(value, _RotationY)
            _transformatedAfterLastTransformationParameterChanged = False
        End Set
    End Property
    Private _RotationZ As Single
    Public Property RotationZ As String
        Get
            Return _RotationZ.ToString
        End Get
        Set(value As String)
            Single.TryParse(value, _RotationZ)
            _transformatedAfterLastTransformationParameterChanged = False
        End Set
    End Property
    Private _Scaling As Single = 1
    Public Property Scaling As String
        Get
            Return _Scaling.ToString
        End Get
        Set(value As String)
            ' As with the other parameters, invalid text sets the scale to 0.
            Single.TryParse(value, _Scaling)
            _transformatedAfterLastTransformationParameterChanged = False
        End Set
    End Property
    Private _Autofit As Boolean = False
    Public Property Autofit As Boolean
        Get
            Return _Autofit
        End Get
        Set(value As Boolean)
            ' Does not mark the model stale, because autofit only affects the 2D scale computed
            ' inside Draw.
            _Autofit = value
        End Set
    End Property

    ''' <summary>
    ''' The caller owns the returned bitmap; the canvas is disposed here after the model has been
    ''' drawn onto a white background.
    ''' </summary>
    Function CreateBitmap(ByVal width As Integer, ByVal height As Integer) As SKBitmap

        Dim bitmap As New SKBitmap(width, height, SKColorType.Bgra8888, SKAlphaType.Premul)
        Using canvas As New SKCanvas(bitmap)
            canvas.Clear(SKColors.White)
            Draw(canvas)
        End Using
        Return bitmap
    End Function

    Public Sub Draw(ByVal canvas As SKCanvas)
        If Not _transformatedAfterLastTransformationParameterChanged Then Transform()
        If Not _sortedAfterLastTransformation Then Sort()

        ' Save and the matching Restore keep the translation and scaling applied below from
        ' leaking into the caller's canvas.
        canvas.Save()

        'Analyse Outline of Model in Screen-coords
        Dim outline = Outline2D() 'in model coords zero based
        Dim zoff As New SKPoint(0, 0)
        ' Scales the outline to 95% of the canvas in its tighter direction and moves the outline's
        ' centre to the canvas centre. Example: a 1000x500 canvas and outline (0,0,200,100) give
        ' fx=fy=4.75 and offset (25,12.5), which maps the outline centre (100,50) to (500,250).
        If _Autofit Then
            Dim fx = canvas.DeviceClipBounds.Width / outline.Width * 0.95F
            Dim fy = canvas.DeviceClipBounds.Height / outline.Height * 0.95F
            _scale2D = Math.Min(fy, fx)
            zoff = New SKPoint(canvas.DeviceClipBounds.Width / 2 - ((outline.Left + (outline.Width / 2)) * _scale2D), canvas.DeviceClipBounds.Height / 2 - ((outline.Top + (outline.Height / 2)) * _scale2D))
        Else
            _scale2D = 1
        End If

        ' Translate is applied before Scale, so a point p lands at zoff + scale*p.
        canvas.Translate(zoff.X, zoff.Y)
        canvas.Scale(_scale2D, _scale2D)

        ' Items draw in list order, so the order set by Sort decides which item paints over which.
        For i = 0 To Count - 1
            Dim shape As IGeometry3D = Me(i)
            shape.Draw(canvas)
        Next
        canvas.Restore()
    End Sub

    ''' <summary>
    ''' Composes Identity*RotX*RotY*RotZ*Translation*Scaling from the current parameters and hands
    ''' the same matrix to every item. How each item applies it is up to that item's own Transform.
    ''' </summary>
    Public Sub Transform()
        Dim model2Screen = Matrix3D.Identity()
        model2Screen *= Matrix3D.RotationX(_RotationX)
        model2Screen *= Matrix3D.RotationY(_RotationY)
        model2Screen *= Matrix3D.RotationZ(_RotationZ)
        model2Screen *= Matrix3D.Translation(New Vector3D(_TranslationX, _TranslationY, _TranslationZ))
        model2Screen *= Matrix3D.Scaling(_Scaling, _Scaling, _Scaling)

        For i = 0 To Count - 1
            Dim shape As IGeometry3D = Me(i)
            shape.Transform(model2Screen)
        Next
        _transformatedAfterLastTransformationParameterChanged = True
        _sortedAfterLastTransformation = False
    End Sub

    Public Sub Sort()
        EvaluateZIndexes()
        Dim sortByZIndex As New ShapeSorterByZIndex
        ' The ordering follows ShapeSorterByZIndex on the values set by EvaluateZIndexes.
        ' List.Sort is not stable, so items with equal keys may swap places.
        MyBase.Sort(sortByZIndex)
        ' Nested groups are sorted too, so their own members are ordered independently of the
        ' outer list.
        For Each shape As IGeometry3D In Me
            Dim modelGroup3D = TryCast(shape, ModelGroup3D)
            If modelGroup3D IsNot Nothing Then modelGroup3D.Sort()
        Next
        _sortedAfterLastTransformation = True
    End Sub

    Private Sub EvaluateZIndexes()
        For Each shape As IGeometry3D In Me
            ' An infinite ZIndex is left untouched, which pins that item in place; every other
            ' item takes its midpoint's Z.
            If Not Single.IsInfinity(shape.ZIndex) Then
                shape.ZIndex = shape.MidPoint.Z
            End If
        Next
    End Sub

    Private Function Outline2D() As SKRect
        Outline2D = Geometry3D.OutlineingRectangleF(Me)
    End Function

    ''' <summary>
    ''' Each element must implement IShape3D, or the loop throws InvalidCastException. No line break
    ''' follows the "Model3D" prefix.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim s = "Model3D"
        For Each shape As IShape3D In Me
            s &= shape.ToString & Environment.NewLine
        Next
        Return s
    End Function

    Private _scale2D As Single = 1
    ''' <summary>
    ''' Holds the 2D scale last used by Draw: the autofit factor, or 1 without autofit. It changes
    ''' only when Draw runs.
    ''' </summary>
    Public ReadOnly Property Scaling2D() As Single Implements IModel3D.Scaling2D

        Get
            Return _scale2D
        End Get
    End Property
End Class
End Namespace
