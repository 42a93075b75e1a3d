' Captures, at construction, the values a drawing of an outlet arrangement needs, and exposes them
' only through read-only properties, so an instance never changes afterwards. There are three
' constructors. One builds a raster-only showcase preview from a RasterDataObject. One copies and
' normalises an OutletArrangementData. One builds a continuous slot from explicit room and tube
' measures. A NaN in A, B or the diffuser counts becomes zero. Continuous longitudinal slots swap
' A and B, and the diffuser-count getters force 1 for uncompact continuous slots in the matching
' orientation.
Option Explicit On
Option Strict On
Option Infer On

Imports CYSADEX.Core.Extensions
Imports Tools

Public Class OutletArrangementDrawingData

    ''' <summary>
    ''' Holds the value after the longitudinal continuous-slot swap, so it can come from the
    ''' source's B.
    ''' </summary>
    Dim _A As Double
    Dim _AutomaticalArrangement As Boolean
    Dim _B As Double
    Dim _BlowOutDirection As Zalnero.eBlowOutDirection
    Dim _DiffusersInLength As Integer
    Dim _DiffusersInWidth As Integer
    Dim _OutletType As Zalnero.eOutletType
    ''' <summary>
    ''' Every constructor leaves this at 0.0; the raster constructor leaves it by not assigning it
    ''' at all.
    ''' </summary>
    Dim _Dimensions As Double
    Dim _Form As String
    Dim _Raster As RasterDataObject
    Dim _Serie As String
    Dim _SymmetricalArrangement As Boolean
    Dim _X1 As Double
    Dim _X2 As Double
    Dim _Y1 As Double
    Dim _Y2 As Double
    Dim _length As Double
    Dim _width As Double
    ''' <summary>
    ''' The calc/min/max sizes share one axis convention: for a continuous slot the size along the
    ''' slot is stored with min, max and calc set equal.
    ''' </summary>
    Dim _calcOutletSizeInY As Double
    Dim _calcOutletSizeInX As Double
    ''' <summary>
    ''' NaN means the constructor did not compute a maximum for this axis.
    ''' </summary>
    Dim _maxOutletSizeInY As Double
    Dim _maxOutletSizeInX As Double
    Dim _minOutletSizeInY As Double
    Dim _minOutletSizeInX As Double
    Dim _Orientation As Zalnero.eOrientation
    Dim _SlotType As Zalnero.eSlotType
    Dim _isShowCaseOnly As Boolean
    Dim _showRasterOnly As Boolean
    Dim _isNarrowSlot As Boolean

    ''' <summary>
    ''' The raster is dereferenced at once, so it must not be Nothing; fields not set here keep
    ''' their type defaults (0, False, Nothing, first enum member).
    ''' </summary>
    Public Sub New(raster As RasterDataObject)
        _Raster = raster
        _length = raster.Length.Value
        _width = raster.Width.Value
        ' This runs before the flags below, but only after _Raster is set, because the helper
        ' reads the Raster property.
        If _Raster.IsArrangementRaster Then
            SetShowCasePropertiesForArrangementRaster()

        End If
        _isShowCaseOnly = True
        ' This is the only constructor that sets the raster-only flag; the other two set it False.
        _showRasterOnly = True
        _isNarrowSlot = raster.ShapeOfDevices = RasterDataObject.DeviceShape.NarrowSlot
    End Sub

    ''' <summary>
    ''' Places two showcase diffusers 0.3 wide, centred on the raster. For example, with CellsInX =
    ''' 8, OffsetX = 0.2 and SizeX = 0.6, (8 - 3) / 2 = 2.5, and CInt rounds half to even, giving 2.
    ''' X1 is then 0.2 + 1.2 + 0.15 = 1.55 and B is 2 * 0.6 + 0.3 = 1.5.
    ''' </summary>
    Private Sub SetShowCasePropertiesForArrangementRaster()
        _Orientation = Zalnero.eOrientation.eLongitudinal
        _DiffusersInLength = 0
        _DiffusersInWidth = 2
        _calcOutletSizeInX = 0.3
        _X1 = Raster.OffsetX.Value + Raster.SizeX.Value * CInt((Raster.CellsInX - 3) / 2) + _calcOutletSizeInX / 2
        _B = 2 * Raster.SizeX.Value + _calcOutletSizeInX
    End Sub

    ''' <summary>
    ''' Copies an arrangement and replaces NaN in A, B and the element counts with zero; X1, X2, Y1
    ''' and Y2 are copied unchanged, NaN included.
    ''' </summary>
    Public Sub New(arrangement As OutletArrangementData)
        _Serie = ""
        _SlotType = arrangement.SlotType
        _Orientation = arrangement.Orientation
        ' A longitudinal continuous slot runs along the room length, so its A and B are stored
        ' swapped, matching the third constructor.
        If arrangement.SlotType = Zalnero.eSlotType.eContinuousSlot And arrangement.Orientation = Zalnero.eOrientation.eLongitudinal Then
            _A = If(Double.IsNaN(arrangement.B.Value), 0.0, arrangement.B.Value)
            _B = If(Double.IsNaN(arrangement.A.Value), 0.0, arrangement.A.Value)
        Else
            _A = If(Double.IsNaN(arrangement.A.Value), 0.0, arrangement.A.Value)
            _B = If(Double.IsNaN(arrangement.B.Value), 0.0, arrangement.B.Value)
        End If
        _AutomaticalArrangement = arrangement.AutomaticalArrangement
        _Dimensions = 0.0
        _length = arrangement.Length.Value
        _width = arrangement.Width.Value
        _SymmetricalArrangement = arrangement.SymmetricalArrangement
        _OutletType = arrangement.OutletType
        _BlowOutDirection = Zalnero.eBlowOutDirection.eNone
        ' CInt rounds half to even, so 2.5 elements become 2; IIf evaluates both branches before
        ' choosing one.
        _DiffusersInLength = CInt(IIf(Double.IsNaN(arrangement.ElementsInLength.Value), 0, arrangement.ElementsInLength.Value))
        _DiffusersInWidth = CInt(IIf(Double.IsNaN(arrangement.ElementsInWidth.Value), 0, arrangement.ElementsInWidth.Value))
        _Form = arrangement.OutletForm
        _Raster = arrangement.Raster
        _X1 = arrangement.X1.Value
        _X2 = arrangement.X2
        _Y1 = arrangement.Y1.Value
        _Y2 = arrangement.Y2
        _isShowCaseOnly = arrangement.IsShowCaseOnly

        _maxOutletSizeInX = Double.NaN
        _maxOutletSizeInY = Double.NaN

        ' Maximum sizes are computed only for showcases, and only for the axis a continuous slot
        ' does not span; the Select below fills the spanned axis.
        If arrangement.IsShowCaseOnly Then
            If Not (arrangement.SlotType = Zalnero.eSlotType.eContinuousSlot And arrangement.Orientation = Zalnero.eOrientation.eTransversal) Then
                _maxOutletSizeInX = arrangement.CalcMaxPossibleOutletSizeInX()
            End If

            If Not (arrangement.SlotType = Zalnero.eSlotType.eContinuousSlot And arrangement.Orientation = Zalnero.eOrientation.eLongitudinal) Then
                _maxOutletSizeInY = arrangement.CalcMaxPossibleOutletSizeInY()
            End If
        End If
        _minOutletSizeInX = arrangement.OutletMinSize(OutletArrangementData.Direction.X)
        _minOutletSizeInY = arrangement.OutletMinSize(OutletArrangementData.Direction.Y)
        ' Uses the arrangement's default indexer to read the calculated size per direction.
        _calcOutletSizeInX = arrangement(OutletArrangementData.Direction.X)
        _calcOutletSizeInY = arrangement(OutletArrangementData.Direction.Y)

        ' Select Case True runs the first case whose condition is True; non-continuous slots keep
        ' the sizes read above.
        Select Case True
            Case arrangement.SlotType = Zalnero.eSlotType.eContinuousSlot And arrangement.Orientation = Zalnero.eOrientation.eLongitudinal
                ' The slot spans the length minus both margins, e.g. Length 10, Y1 1 and Y2 1.5
                ' give 7.5. CSng rounds to single precision first, so 7.3 is stored as about
                ' 7.30000019.
                _calcOutletSizeInY = CSng(arrangement.Length.Value - arrangement.Y1.Value - arrangement.Y2)
                _minOutletSizeInY = _calcOutletSizeInY
                _maxOutletSizeInY = _calcOutletSizeInY
            Case arrangement.SlotType = Zalnero.eSlotType.eContinuousSlot And arrangement.Orientation = Zalnero.eOrientation.eTransversal
                _calcOutletSizeInX = CSng(arrangement.Width.Value - arrangement.X1.Value - arrangement.X2)
                _minOutletSizeInX = _calcOutletSizeInX
                _maxOutletSizeInX = _calcOutletSizeInX
        End Select

        ' Reads the raster assigned above; AndAlso gives False without checking the shape when the
        ' arrangement has no raster.
        _isNarrowSlot = Raster IsNot Nothing AndAlso Raster.ShapeOfDevices = RasterDataObject.DeviceShape.NarrowSlot
        _showRasterOnly = False
    End Sub

    ''' <summary>
    ''' Builds an uncompact continuous slot on a new counter raster, with all diffusers in one row
    ''' across the slot direction; the minimum sizes stay 0.
    ''' </summary>
    Public Sub New(pRoomLength As Double, pRoomWidth As Double, pOrientation As Zalnero.eOrientation, pDiffusersCount As Integer, pTubeLength As Double, pTubeWidth As Double, pA As Double, pB As Double, pX1 As Double, pX2 As Double, pY1 As Double, pY2 As Double)
        _Serie = ""
        _SlotType = Zalnero.eSlotType.eContinuousSlot
        _Orientation = pOrientation
        If _Orientation = Zalnero.eOrientation.eLongitudinal Then
            _A = If(Double.IsNaN(pB), 0.0, pB)
            _B = If(Double.IsNaN(pA), 0.0, pA)
        Else
            _A = If(Double.IsNaN(pA), 0.0, pA)
            _B = If(Double.IsNaN(pB), 0.0, pB)
        End If
        _AutomaticalArrangement = False
        _Dimensions = 0.0
        _length = pRoomLength
        _width = pRoomWidth
        _SymmetricalArrangement = False
        _OutletType = Zalnero.eOutletType.eUncompact
        _BlowOutDirection = Zalnero.eBlowOutDirection.eNone
        ' With longitudinal orientation and 4 diffusers, the stored counts are 1 in length and 4
        ' in width; transversal gives 4 and 1.
        If _Orientation = Zalnero.eOrientation.eLongitudinal Then
            _DiffusersInLength = 1
            _DiffusersInWidth = pDiffusersCount
        Else
            _DiffusersInLength = pDiffusersCount
            _DiffusersInWidth = 1
        End If
        _Form = ""
        _Raster = New RasterDataObject()
        _Raster.Type = Zalnero.eRaster.eCounterRaster
        _X1 = pX1
        _X2 = pX2
        _Y1 = pY1
        _Y2 = pY2
        _isShowCaseOnly = False

        _maxOutletSizeInX = Double.NaN
        _maxOutletSizeInY = Double.NaN

        ' The tube length lies along Y for longitudinal slots and along X for transversal ones;
        ' the tube width takes the other axis.
        If pOrientation = Zalnero.eOrientation.eLongitudinal Then
            _calcOutletSizeInX = pTubeWidth
            _calcOutletSizeInY = pTubeLength
        Else
            _calcOutletSizeInX = pTubeLength
            _calcOutletSizeInY = pTubeWidth
        End If
        _showRasterOnly = False
        _isNarrowSlot = Raster IsNot Nothing AndAlso Raster.ShapeOfDevices = RasterDataObject.DeviceShape.NarrowSlot
    End Sub

#Region "Properties"

    Public ReadOnly Property A As Double
        Get
            A = _A
        End Get
    End Property

    Public ReadOnly Property AutomaticalArrangement As Boolean
        Get
            AutomaticalArrangement = _AutomaticalArrangement
        End Get
    End Property

    Public ReadOnly Property B As Double
        Get
            B = _B
        End Get
    End Property

    Public ReadOnly Property BlowOutDirection As Zalnero.eBlowOutDirection
        Get
            BlowOutDirection = _BlowOutDirection
        End Get
    End Property

    ''' <summary>
    ''' Overrides the stored count with 1 for an uncompact longitudinal continuous slot, so a copied
    ''' ElementsInLength of 3 reads as 1 here.
    ''' </summary>
    Public ReadOnly Property DiffusersInLength As Integer
        Get
            If OutletType = Zalnero.eOutletType.eUncompact And SlotType = Zalnero.eSlotType.eContinuousSlot And Orientation = Zalnero.eOrientation.eLongitudinal Then
                DiffusersInLength = 1
            Else
                DiffusersInLength = _DiffusersInLength
            End If
        End Get
    End Property

    ''' <summary>
    ''' Mirrors DiffusersInLength for the transversal case; the third constructor already stores 1
    ''' here, so its getters agree with its fields.
    ''' </summary>
    Public ReadOnly Property DiffusersInWidth As Integer
        Get
            If OutletType = Zalnero.eOutletType.eUncompact And SlotType = Zalnero.eSlotType.eContinuousSlot And Orientation = Zalnero.eOrientation.eTransversal Then
                DiffusersInWidth = 1
            Else
                DiffusersInWidth = _DiffusersInWidth
            End If
        End Get
    End Property

    Public ReadOnly Property OutletType As Zalnero.eOutletType
        Get
            OutletType = _OutletType
        End Get
    End Property

    Public ReadOnly Property SlotType As Zalnero.eSlotType
        Get
            SlotType = _SlotType
        End Get
    End Property

    Public ReadOnly Property Orientation As Zalnero.eOrientation
        Get
            Orientation = _Orientation
        End Get
    End Property

    Public ReadOnly Property Dimensions As Double
        Get
            Dimensions = _Dimensions
        End Get
    End Property

    Public ReadOnly Property Form As String
        Get
            Form = _Form
        End Get
    End Property

    Public ReadOnly Property Length As Double
        Get
            Length = _length
        End Get
    End Property

    Public ReadOnly Property Raster As RasterDataObject
        Get
            Raster = _Raster
        End Get
    End Property

    Public ReadOnly Property Serie As String
        Get
            Serie = _Serie
        End Get
    End Property

    Public ReadOnly Property SymmetricalArrangement As Boolean
        Get
            SymmetricalArrangement = _SymmetricalArrangement
        End Get
    End Property

    Public ReadOnly Property Width As Double
        Get
            Width = _width
        End Get
    End Property

    Public ReadOnly Property X1 As Double
        Get
            X1 = _X1
        End Get
    End Property

    Public ReadOnly Property X2 As Double
        Get
            X2 = _X2
        End Get
    End Property

    Public ReadOnly Property Y1 As Double
        Get
            Y1 = _Y1
        End Get
    End Property

    Public ReadOnly Property Y2 As Double
        Get
            Y2 = _Y2
        End Get
    End Property

    Public ReadOnly Property CalcOutletSizeInX As Double
        Get
            Return _calcOutletSizeInX
        End Get
    End Property

    Public ReadOnly Property CalcOutletSizeInY As Double
        Get
            Return _calcOutletSizeInY
        End Get
    End Property

    ''' <summary>
    ''' Gives NaN unless the arrangement constructor ran with a showcase, or a transversal
    ''' continuous slot set it from the width.
    ''' </summary>
    Public ReadOnly Property MaxOutletSizeInX As Double
        Get
            Return _maxOutletSizeInX
        End Get
    End Property

    Public ReadOnly Property MaxOutletSizeInY As Double
        Get
            Return _maxOutletSizeInY
        End Get
    End Property

    Public ReadOnly Property MinOutletSizeInX As Double
        Get
            Return _minOutletSizeInX
        End Get
    End Property

    Public ReadOnly Property MinOutletSizeInY As Double
        Get
            Return _minOutletSizeInY
        End Get
    End Property

    Public ReadOnly Property IsShowCaseOnly As Boolean
        Get
            Return _isShowCaseOnly
        End Get
    End Property

    ''' <summary>
    ''' True only for instances built from a raster alone.
    ''' </summary>
    Public ReadOnly Property ShowRasterOnly As Boolean
        Get
            Return _showRasterOnly
        End Get
    End Property

    Public ReadOnly Property IsNarrowSlot As Boolean
        Get
            Return _isNarrowSlot
        End Get
    End Property

#End Region

End Class
