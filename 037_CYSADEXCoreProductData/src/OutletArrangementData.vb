' Keeps the layout of outlets in a rectangular room consistent: counts across (X) and along (Y)
' the room, the spacing between them, the wall offsets X1/Y1 and X2/Y2, and the active length of
' continuous slots. Each value is a MinMaxValue whose bounds come from room size, outlet size, the
' OutletRestictions limits and the RasterDataObject, whose plate grid most values are snapped to
' by JustifyByRaster. Public setters take _syncLock, store the value, recompute dependent spacing,
' push the layout into the raster, recompute X1/Y1 in symmetrical mode and finally clamp
' everything in EvaluateMaxAndMinValues. Automatic mode forces a symmetrical layout with a
' type-dependent slot type and orientation and refuses manual X1/Y1. The raster-unit views
' (SpacingInX/Y, OffsetInX/Y, MountingLenght) convert between lengths and plate counts and write
' back through the same setters.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.HelperClass
Imports CYSADEX.Core.Elements
Imports CYSADEX.Core.CrossPlatform
Imports CYSADEX.Data
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports Tools

''' <summary>
''' Used with data-contract serialization, so only DataMember fields are stored; _syncLock and the
''' RealDistance backing fields are not, and OnDeserialization creates the lock again.
''' </summary>
<DataContract, Serializable>
Public Class OutletArrangementData
    Implements IDeserializationCallback
    Const bDebugMessage As Boolean = False
    ''' <summary>
    ''' Starting value for _DefaultSpanInX and _DefaultSpanInY, used until a span with its own
    ''' default value is assigned through SpanInX or SpanInY.
    ''' </summary>
    Const DEFAULT_SPACING As Double = 2.4
    ''' <summary>
    ''' Room axis selector: X runs across the room width, Y along the room length; together with the
    ''' orientation it decides whether an outlet's length or width lies on that axis.
    ''' </summary>
    Public Enum Direction
        X
        Y
    End Enum

    ''' <summary>
    ''' Tells JustifyByRaster which grid to use: inPlates counts whole plates from zero, inBetween
    ''' snaps a spacing (whole plates plus one outlet size on a channel raster), and the
    ''' fromLeft/fromBottom variants measure from the raster offset to a plate edge or a plate
    ''' centre.
    ''' </summary>
    Private Enum RasterJustification
        inPlatesX
        inPlatesY
        inBetweenX
        inBetweenY
        fromLeftToPlateLeft
        fromBottomToPlateBottom
        fromLeftToPlateCenter
        fromBottomToPlateCenter
    End Enum

    ''' <summary>
    ''' Nearest takes the closer grid step, with an exact tie going to the lower one; LessOrEqual
    ''' always rounds down; GreaterOrEqual keeps a value already on a step and otherwise rounds up.
    ''' </summary>
    Private Enum JustificationMode
        Nearest
        LessOrEqual
        GreaterOrEqual
    End Enum


    ''' <summary>
    ''' Holds one outlet's real length, width, active length, form and type; NaN marks an unset
    ''' size, and every getter falls back to a Min/Max limit so callers always receive a number.
    ''' </summary>
    <DataContract, Serializable>
    Private Class Outlet
        ''' <summary>
        ''' Defaults copied into the public Min/Max fields below; those fields, not these constants,
        ''' are what the fallback getters read.
        ''' </summary>
        Const MIN_OUTLET_LENGTH As Double = 0.9
        Const MIN_OUTLET_WIDTH As Double = 0.3
        Const MAX_OUTLET_LENGTH As Double = 3
        Const MAX_OUTLET_WIDTH As Double = 0.624

        ''' <summary>
        ''' NaN until assigned; the IsSet helpers test these fields against NaN, and Unset returns
        ''' length and width to NaN.
        ''' </summary>
        <DataMember> Private _OutletLength As Double = Double.NaN
        <DataMember> Private _OutletWidth As Double = Double.NaN
        <DataMember> Private _ActiveLength As Double = Double.NaN
        <DataMember> Private _Form As String
        <DataMember> Private _OutletType As Zalnero.eOutletType

        <DataMember>
        Public MinOutletLength As Double = MIN_OUTLET_LENGTH

        <DataMember>
        Public MaxOutletLength As Double = MAX_OUTLET_LENGTH

        <DataMember>
        Public MinOutletWidth As Double = MIN_OUTLET_WIDTH

        <DataMember>
        Public MaxOutletWidth As Double = MAX_OUTLET_WIDTH

        ''' <summary>
        ''' Returns the stored width, or MinOutletWidth while the width is NaN.
        ''' </summary>
        Public Property Width As Double
            Get
                If IsSetWidth Then
                    Return _OutletWidth
                Else
                    Return MinOutletWidth
                End If
            End Get
            Set(ByVal Value As Double)
                _OutletWidth = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored length, or MinOutletLength while the length is NaN.
        ''' </summary>
        Public Property Length As Double
            Get
                If IsSetLength Then
                    Return _OutletLength
                Else
                    Return MinOutletLength
                End If
            End Get
            Set(ByVal Value As Double)
                _OutletLength = Value
            End Set
        End Property

        ''' <summary>
        ''' Falls back to Length, which itself falls back to MinOutletLength, so an outlet with
        ''' nothing set reports the minimum length here.
        ''' </summary>
        Public Property ActiveLength As Double
            Get
                If IsSetActiveLength Then
                    Return _ActiveLength
                Else
                    Return Length
                End If
            End Get
            Set(ByVal Value As Double)
                _ActiveLength = Value
            End Set
        End Property

        Public Property Type As Zalnero.eOutletType
            Get
                Return _OutletType
            End Get
            Set(ByVal value As Zalnero.eOutletType)
                _OutletType = value
            End Set
        End Property

        Public Property Form() As String
            Get
                If String.IsNullOrEmpty(_Form) Then
                    ' With no stored form, an unsized Light outlet reports "X"; every other case,
                    ' including a sized Light outlet, reports "Q".
                    If Type = Zalnero.eOutletType.Light And Not IsSet Then Return "X"
                    Return "Q"
                Else
                    Return _Form
                End If
            End Get
            Set(ByVal value As String)
                _Form = value
            End Set
        End Property

        ''' <summary>
        ''' True only when both width and length are stored; setting just one of them still leaves
        ''' the outlet counted as unset.
        ''' </summary>
        Public ReadOnly Property IsSet() As Boolean
            Get
                Return IsSetWidth AndAlso IsSetLength
            End Get
        End Property

        Private ReadOnly Property IsSetWidth() As Boolean
            Get
                Return Not Double.IsNaN(_OutletWidth)
            End Get
        End Property

        Private ReadOnly Property IsSetLength() As Boolean
            Get
                Return Not Double.IsNaN(_OutletLength)
            End Get
        End Property

        Private ReadOnly Property IsSetActiveLength() As Boolean
            Get
                Return Not Double.IsNaN(_ActiveLength)
            End Get
        End Property

        ''' <summary>
        ''' Clears only length and width; active length, form and type are kept.
        ''' </summary>
        Public Sub Unset()
            _OutletLength = Double.NaN
            _OutletWidth = Double.NaN
        End Sub


        ''' <summary>
        ''' Default indexer used for spacing and margins; orientation None matches neither
        ''' condition, so both directions then take the width branch. Unset sizes choose a fallback
        ''' by type and raster: in the length branch a Slot gives MinOutletLength and any other type
        ''' MinOutletWidth; in the width branch an arrangement raster gives MaxOutletWidth,
        ''' otherwise MinOutletWidth. With the default limits an unset Slot in Crosswise/X reports
        ''' 0.9, and an unset width on an arrangement raster 0.624.
        ''' </summary>
        Default Public ReadOnly Property Size(ByVal dir As Direction, ByVal orientation As Zalnero.eOrientation, ByVal onArrangementRaster As Boolean) As Double
            ' return Length in case of orientation is crosswise and x direction or of orientation is along the room side and direction y
            ' return Width in case of orientation is crosswise aond y direction or of orientation is along the room side and direction x

            Get
                If (orientation = Zalnero.eOrientation.Crosswise And dir = Direction.X) Or
                   (orientation = Zalnero.eOrientation.AlongRoomSide And dir = Direction.Y) Then
                    If IsSetLength = True Then
                        Return _OutletLength
                    Else
                        'Is Channel outlet
                        If _OutletType = Zalnero.eOutletType.Slot Then
                            Return MinOutletLength
                        Else
                            Return MinOutletWidth
                        End If
                    End If
                Else
                    If IsSetWidth = True Then
                        Return _OutletWidth
                    ElseIf onArrangementRaster = True Then
                        Return MaxOutletWidth
                    Else
                        Return MinOutletWidth
                    End If
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same axis rule as Size, but unset sizes give the upper limits; used where the largest
        ''' possible outlet has to fit, as in CalcMaxPossibleOutletSizeInX and the OutletWidth
        ''' setter.
        ''' </summary>
        Public ReadOnly Property MaxOrRealSize(ByVal dir As Direction, ByVal orientation As Zalnero.eOrientation) As Double
            ' return Length in case of orientation is crosswise and x direction or of orientation is along the room side and direction y
            ' return Width in case of orientation is crosswise aond y direction or of orientation is along the room side and direction x
            Get
                If (orientation = Zalnero.eOrientation.Crosswise And dir = Direction.X) Or
                   (orientation = Zalnero.eOrientation.AlongRoomSide And dir = Direction.Y) Then
                    If IsSetLength = True Then
                        Return _OutletLength
                    Else
                        Return MaxOutletLength
                    End If
                Else
                    If IsSetWidth = True Then Return _OutletWidth
                    Return MaxOutletWidth
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same axis rule, but unset sizes give the lower limits; MaxElementsInX and MaxElementsInY
        ''' use it, so their counts assume the smallest allowed outlet.
        ''' </summary>
        Public ReadOnly Property MinOrRealSize(ByVal dir As Direction, ByVal orientation As Zalnero.eOrientation) As Double
            ' return Length in case of orientation is crosswise and x direction or of orientation is along the room side and direction y
            ' return Width in case of orientation is crosswise aond y direction or of orientation is along the room side and direction x
            Get
                If (orientation = Zalnero.eOrientation.Crosswise And dir = Direction.X) Or
                   (orientation = Zalnero.eOrientation.AlongRoomSide And dir = Direction.Y) Then
                    If IsSetLength = True Then
                        Return _OutletLength
                    Else
                        Return MinOutletLength
                    End If
                Else
                    If IsSetWidth = True Then Return _OutletWidth
                    Return MinOutletWidth
                End If
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Wall and neighbour distance limits; the serial values apply along an outlet's length axis
    ''' and the parallel values across it, as the three indexers below map them.
    ''' </summary>
    <DataContract, Serializable>
    Public Class OutletRestictions
        Implements IDeserializationCallback

        ''' <summary>
        ''' Same defaults as InitData; the two places have to be changed together.
        ''' </summary>
        <DataMember> Public MinDistanceToWallInLength As Double = 0.4
        <DataMember> Public MinDistanceToWallInWidth As Double = 0.4
        <DataMember> Public MaxParallelDistance As Double = Double.MaxValue
        <DataMember> Public MinParallelDistance As Double = 0.6
        <DataMember> Public MaxSerialDistance As Double = Double.MaxValue
        <DataMember> Public MinSerialDistance As Double = 0.6

        ''' <summary>
        ''' Fills the defaults through InitData.
        ''' </summary>
        Protected Sub New()
            InitData()
        End Sub

        ''' <summary>
        ''' Stores the six limits as given, without checking them against each other;
        ''' Double.MaxValue for a maximum leaves that distance unbounded.
        ''' </summary>
        Public Sub New(ByVal minParallelDist As Double, ByVal maxParallelDist As Double, ByVal minSerialDist As Double,
                       ByVal maxSerialDist As Double, ByVal minDistToWallInLength As Double,
                       ByVal minDistToWallInWidth As Double)

            Me.MinParallelDistance = minParallelDist
            Me.MaxParallelDistance = maxParallelDist
            Me.MinSerialDistance = minSerialDist
            Me.MaxSerialDistance = maxSerialDist
            Me.MinDistanceToWallInLength = minDistToWallInLength
            Me.MinDistanceToWallInWidth = minDistToWallInWidth
        End Sub

        ''' <summary>
        ''' Data-contract deserialization creates the object without running constructors or field
        ''' initializers, so this is the only place the defaults are set on that path.
        ''' </summary>
        <System.Runtime.Serialization.OnDeserializingAttribute>
        Private Sub OnDeserializing(ByVal context As StreamingContext)
            InitData()
        End Sub

        ''' <summary>
        ''' Called by formatters that honour IDeserializationCallback once the graph is
        ''' restored. The defaults are set in OnDeserializing before the stored values are read,
        ''' so limits stored with the object are kept.
        ''' </summary>
        Public Sub OnDeserialization(ByVal sender As Object) Implements IDeserializationCallback.OnDeserialization
        End Sub

        Private Sub InitData()
            Me.MinDistanceToWallInLength = 0.4
            Me.MinDistanceToWallInWidth = 0.4
            Me.MaxParallelDistance = Double.MaxValue
            Me.MinParallelDistance = 0.6
            Me.MaxSerialDistance = Double.MaxValue
            Me.MinSerialDistance = 0.6
        End Sub

        ''' <summary>
        ''' Default indexer: Crosswise with X, or AlongRoomSide with Y, is the outlet's length axis
        ''' and uses the length wall distance; every other pair, including orientation None, uses
        ''' the width wall distance.
        ''' </summary>
        Default Public ReadOnly Property MinDistanceToWall(ByVal dir As Direction, ByVal orientation As Zalnero.eOrientation) As Double
            Get
                If (orientation = Zalnero.eOrientation.Crosswise And dir = Direction.X) Or
                   (orientation = Zalnero.eOrientation.AlongRoomSide And dir = Direction.Y) Then
                    Return Me.MinDistanceToWallInLength
                Else
                    Return Me.MinDistanceToWallInWidth
                End If
            End Get
        End Property

        ''' <summary>
        ''' Along the length axis neighbours stand in series, so the serial minimum applies; across
        ''' it the parallel minimum applies.
        ''' </summary>
        Public ReadOnly Property MinDistanceToNextOutlet(ByVal dir As Direction, ByVal orientation As Zalnero.eOrientation) As Double
            Get
                If (orientation = Zalnero.eOrientation.Crosswise And dir = Direction.X) Or
                   (orientation = Zalnero.eOrientation.AlongRoomSide And dir = Direction.Y) Then
                    Return Me.MinSerialDistance
                Else
                    Return Me.MinParallelDistance
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same axis rule as MinDistanceToNextOutlet, for the upper limits.
        ''' </summary>
        Public ReadOnly Property MaxDistanceToNextOutlet(ByVal dir As Direction, ByVal orientation As Zalnero.eOrientation) As Double
            Get
                If (orientation = Zalnero.eOrientation.Crosswise And dir = Direction.X) Or
                   (orientation = Zalnero.eOrientation.AlongRoomSide And dir = Direction.Y) Then
                    Return Me.MaxSerialDistance
                Else
                    Return Me.MaxParallelDistance
                End If
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Decides which room axis the outlet length follows: Crosswise along X, AlongRoomSide along Y;
    ''' None is used for non-slot outlets in automatic mode.
    ''' </summary>
    <DataMember> Private _Orientation As Zalnero.eOrientation
    <DataMember> Private _SlotType As Zalnero.eSlotType
    ''' <summary>
    ''' Room extent along Y; the Length property also copies it into the raster.
    ''' </summary>
    <DataMember> Private _roomLengthInY As MinMaxValue
    <DataMember> Private _roomWidthInX As MinMaxValue
    ''' <summary>
    ''' Spacing between neighbouring outlets along X; NaN when there are fewer than two outlets
    ''' across or for a continuous crosswise slot.
    ''' </summary>
    <DataMember> Private _distanceBetweenElementsInX As MinMaxValue
    <DataMember> Private _distanceBetweenElementsInY As MinMaxValue
    ''' <summary>
    ''' Distance from the X = 0 wall to the first outlet; margins add half an outlet size, so for
    ''' single outlets it reaches the outlet centre. As a public field it can be assigned without
    ''' the checks in the X1 property.
    ''' </summary>
    <DataMember> Public _X1 As MinMaxValue
    <DataMember> Public _Y1 As MinMaxValue
    ''' <summary>
    ''' Outlet count along Y; NaN for continuous slots that run along the room side.
    ''' </summary>
    <DataMember> Private _ElementsInLength As MinMaxValue
    <DataMember> Private _ElementsInWidth As MinMaxValue
    <DataMember> Private _SymmetricalArrangement As Boolean
    <DataMember> Private _AutomaticalArrangement As Boolean
    ''' <summary>
    ''' Length of each continuous slot run; NaN for discrete outlets after
    ''' ResetNumberAndDistanceOfElements.
    ''' </summary>
    <DataMember> Private _ActiveL As MinMaxValue
    ''' <summary>
    ''' Only stored and returned; no calculation here reads it.
    ''' </summary>
    <DataMember> Private _AllowChoiceOfSlotType As Boolean
    ''' <summary>
    ''' Plate grid; its type, offsets and plate sizes drive all snapping, and
    ''' SetRasterArrangementValues writes the channel layout back into it.
    ''' </summary>
    <DataMember> Private _Raster As RasterDataObject
    <DataMember> Private _restrictions As OutletRestictions
    <DataMember> Private _outlet As Outlet
    ''' <summary>
    ''' Last default spacing given through SpanInX/SpanInY, already snapped to the raster; the
    ''' SpacingIn setters use it as the default of the MinMaxValue they build.
    ''' </summary>
    <DataMember> Private _DefaultSpanInY As Double = DEFAULT_SPACING
    <DataMember> Private _DefaultSpanInX As Double = DEFAULT_SPACING

    ''' <summary>
    ''' Guards the public setters and Recalculate. SyncLock is reentrant for the thread that holds
    ''' it, so setters that call other locking setters do not block themselves.
    ''' </summary>
    Private _syncLock As Object

#Region "Constructors"

    ''' <summary>
    ''' Starts with restrictions of zero wall and neighbour distance and unbounded maxima, outlet
    ''' type None and the standard initial layout.
    ''' </summary>
    Public Sub New()
        InitData()
    End Sub

    ''' <summary>
    ''' Needs a non-null restrictions object, because InitConstructorData reads its wall distances
    ''' before anything else; room size and raster come from ceilingRaster when one is given.
    ''' </summary>
    Public Sub New(ByVal outletType As Zalnero.eOutletType,
                   ByVal restrictions As OutletRestictions, Optional ByVal ceilingRaster As RasterDataObject = Nothing)

        Me._restrictions = restrictions

        Me._outlet = New Outlet
        Me._outlet.Type = outletType

        InitConstructorData(ceilingRaster)
    End Sub

    ''' <summary>
    ''' Most full Constructor (used for testing)
    ''' </summary>
    Public Sub New(ByVal roomLength As MinMaxValue, ByVal roomWidth As MinMaxValue,
                   ByVal oRaster As RasterDataObject, ByVal outletType As Zalnero.eOutletType,
                   ByVal outletForm As String, ByVal outletLength As Double,
                   ByVal outletWidth As Double,
                   ByVal slotType As Zalnero.eSlotType, ByVal orientation As Zalnero.eOrientation, ByVal autoArrangement As Boolean,
                   ByVal symArrangement As Boolean,
                   ByVal distInWidth As MinMaxValue, ByVal distInLength As MinMaxValue,
                   ByVal countInWidth As MinMaxValue, ByVal countInLength As MinMaxValue,
                   ByVal activeLength As MinMaxValue,
                   ByVal X1 As MinMaxValue, ByVal Y1 As MinMaxValue,
                   ByVal restrictions As OutletRestictions)

        ' Stores every value as given and runs neither InitConstructorData nor
        ' EvaluateMaxAndMinValues, so the bounds stay as supplied until the next setter or
        ' Recalculate.
        Me._syncLock = New Object()
        Me._restrictions = restrictions

        Me._outlet = New Outlet
        Me._outlet.Type = outletType
        Me._outlet.Form = outletForm
        Me._outlet.Length = outletLength
        Me._outlet.Width = outletWidth

        Me._roomLengthInY = roomLength
        Me._roomWidthInX = roomWidth
        Me._SlotType = slotType
        Me._Raster = oRaster
        Me._Orientation = orientation
        Me._SymmetricalArrangement = symArrangement
        Me._AutomaticalArrangement = autoArrangement
        Me._distanceBetweenElementsInX = distInWidth
        Me._distanceBetweenElementsInY = distInLength
        Me._ElementsInWidth = countInWidth
        Me._ElementsInLength = countInLength
        Me._ActiveL = activeLength
        Me._X1 = X1
        Me._Y1 = Y1
    End Sub

    ''' <summary>
    ''' Only creates missing objects; InitConstructorData then assigns a new RasterDataObject
    ''' because no ceiling raster is passed.
    ''' </summary>
    Private Sub InitData()
        If _restrictions Is Nothing Then
            _restrictions = New OutletRestictions(0, Double.MaxValue, 0, Double.MaxValue, 0, 0)
        End If
        If _outlet Is Nothing Then
            _outlet = New Outlet
            _outlet.Type = Zalnero.eOutletType.None
        End If
        If _Raster Is Nothing Then
            _Raster = New RasterDataObject
        End If
        _AllowChoiceOfSlotType = True

        InitConstructorData()
    End Sub

    ''' <summary>
    ''' The order matters: the raster and room size must exist before the MinMaxValues whose bounds
    ''' are computed from them, and those must exist before the reset calls at the end use them.
    ''' </summary>
    Private Sub InitConstructorData(Optional ceilingRaster As RasterDataObject = Nothing)
        If _syncLock Is Nothing Then
            _syncLock = New Object()
        End If
        If ceilingRaster Is Nothing Then
            Me._Raster = New RasterDataObject()
        Else
            Me._Raster = ceilingRaster
        End If

        Me._AutomaticalArrangement = True
        Me._SymmetricalArrangement = True

        ' Without a raster the room defaults to 10 along Y and 6 across X.
        Me._roomLengthInY = If(ceilingRaster Is Nothing, New MinMaxValue(10), ceilingRaster.Length)
        Me._roomWidthInX = If(ceilingRaster Is Nothing, New MinMaxValue(6), ceilingRaster.Width)

        Dim NumberOfOutletsInWidth As Integer = 1
        Dim NumberOfOutletsInLength As Integer = 1

        ' X1 and Y1 start at 0 with the wall distance as minimum and half the room as maximum,
        ' because _SymmetricalArrangement was just set to True; a 6-wide room gives an X1 maximum
        ' of 3.
        Me._X1 = New MinMaxValue(0, Restrictions.MinDistanceToWallInWidth, If(_SymmetricalArrangement = True, Me._roomWidthInX.Value / 2, Me._roomWidthInX.Value), 1)
        Me._Y1 = New MinMaxValue(0, Restrictions.MinDistanceToWallInLength, If(_SymmetricalArrangement = True, Me._roomLengthInY.Value / 2, Me._roomLengthInY.Value), 1)
        ' Both counts start at 1; their maxima already use the raster and restrictions set above.
        Me._ElementsInWidth = New MinMaxValue(NumberOfOutletsInWidth, 1, MaxElementsInX(), NumberOfOutletsInWidth)
        Me._ElementsInLength = New MinMaxValue(NumberOfOutletsInLength, 1, MaxElementsInY(), NumberOfOutletsInLength)
        ' Spacing runs from the minimum spacing up to the useable width floored to two decimals,
        ' so 5.237 becomes 5.23.
        Me._distanceBetweenElementsInX = New MinMaxValue(0, MinDistanceBetweenElementsInX, DblFloor(Me.WidthUseable, 2))
        Me._distanceBetweenElementsInY = New MinMaxValue(0, MinDistanceBetweenElementsInY, DblFloor(Me.LengthUseable, 2))
        ' ActiveL starts at, and is capped by, the whole useable length.
        Me._ActiveL = New MinMaxValue(Me.LengthUseable, 0, Me.LengthUseable, Me.LengthUseable) 'ImprovementNumber = 1

        ' These run through the SlotType and Orientation setters and the reset routines, all of
        ' which read the MinMaxValues created above; calling them earlier would dereference
        ' Nothing.
        ResetSlotTypeAndOrientation()
        ResetNumberAndDistanceOfElements()
        SetRasterArrangementValues()
        CalculateX1andY1Values()
    End Sub

    ''' <summary>
    ''' Runs once the object graph is restored. Only the lock object, which is not a data
    ''' member, is created; the stored raster, room, modes and layout values are kept.
    ''' </summary>
    Private Overloads Sub OnDeserialization(sender As Object) Implements IDeserializationCallback.OnDeserialization
        If _syncLock Is Nothing Then
            _syncLock = New Object()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Rounds toward negative infinity at the given decimals: 2.499 with two places gives 2.49, and
    ''' -0.001 gives -0.01.
    ''' </summary>
    Private Function DblFloor(ByVal anyValue As Double, Optional ByVal decimalPlaces As Integer = 2) As Double
        Dim Scale As Double = Math.Pow(10, decimalPlaces)
        Return Math.Floor(anyValue * Scale) / Scale
    End Function

    ''' <summary>
    ''' NaN reads as 0, so a NaN spacing adds nothing to the (count - 1) × spacing sums used for X1,
    ''' X2 and the maxima.
    ''' </summary>
    Private Function ValueOf(ByVal anyMinMaxValue As MinMaxValue) As Double
        'Normally avalue of NaN is not allowed but for particular reasons (NonOutlet and user has clicked the NonOutlet box ) that is allowed
        If Not (Double.IsNaN(anyMinMaxValue.Value)) Then Return anyMinMaxValue.Value
        Return 0
    End Function

    ''' <summary>
    ''' Clamps into [minValue, maxValue]; if minValue is above maxValue, maxValue wins.
    ''' </summary>
    Private Function FitValue(ByVal anyValue As Double, ByVal minValue As Double, ByVal maxValue As Double) As Double
        Return Math.Min(Math.Max(anyValue, minValue), maxValue)
    End Function

    ''' <summary>
    ''' Sets the upper bound, never below the current MinValue, and pulls Value down to it. Returns
    ''' False only when Value had to be lowered; a NaN Value is left alone and counts as inside.
    ''' Example: MinValue 1, new maximum 0.5 gives a maximum of 1, and a Value of 3 becomes 1 with
    ''' False returned.
    ''' </summary>
    Private Function SetMaxValue(ByVal anyMinMaxValue As MinMaxValue, ByVal newMaxValue As Double) As Boolean
        Dim bWasInsideMinMax As Boolean

        If anyMinMaxValue.MinValue > newMaxValue Then newMaxValue = anyMinMaxValue.MinValue
        anyMinMaxValue.MaxValue = newMaxValue
        If (Not Double.IsNaN(anyMinMaxValue.Value)) AndAlso anyMinMaxValue.Value > newMaxValue Then
            anyMinMaxValue.Value = newMaxValue
            bWasInsideMinMax = False
        Else
            bWasInsideMinMax = True
        End If
        Return bWasInsideMinMax
    End Function

    ''' <summary>
    ''' Stores the new minimum even when it lies above MaxValue; in EvaluateMaxAndMinValues the
    ''' following SetMaxValue call then raises the maximum to it. A Value below the minimum is
    ''' raised and False returned; NaN is left alone.
    ''' </summary>
    Private Function SetMinValue(ByVal anyMinMaxValue As MinMaxValue, ByVal newMinValue As Double) As Boolean
        Dim bWasInsideMinMax As Boolean

        anyMinMaxValue.MinValue = newMinValue
        If (Not Double.IsNaN(anyMinMaxValue.Value)) AndAlso anyMinMaxValue.Value < newMinValue Then
            anyMinMaxValue.Value = newMinValue
            bWasInsideMinMax = False
        Else
            bWasInsideMinMax = True
        End If
        Return bWasInsideMinMax
    End Function


    ''' <summary>
    ''' Re-derives the whole layout from the current mode, then clamps all values to fresh bounds.
    ''' </summary>
    Public Sub Recalculate()
        SyncLock _syncLock
            ' Automatic mode discards structural choices: the layout becomes symmetrical and slot
            ' type and orientation depend only on the outlet type.
            If _AutomaticalArrangement = True Then
                'Structural changes do not apply automatical arrangement
                Me._SymmetricalArrangement = True
                If Me.OutletType = Zalnero.eOutletType.Slot Then
                    Me._SlotType = Zalnero.eSlotType.Continuous
                    Me._Orientation = Zalnero.eOrientation.AlongRoomSide
                Else
                    Me._SlotType = Zalnero.eSlotType.None
                    Me._Orientation = Zalnero.eOrientation.None
                End If
                ' Counts and spacing are reset before ActiveL because MaxActiveL reads the useable
                ' lengths, whose margins and raster offsets can depend on counts and spacing.
                ResetNumberAndDistanceOfElements()
                Me._ActiveL.Value = MaxActiveL() 'ImprovementNumber = 2

                SetRasterArrangementValues()
                CalculateX1andY1Values()
            Else
                'Fit Arrangement to Raster
                If _Raster.IsArrangementRaster And Not _SlotType = Zalnero.eSlotType.Continuous Then
                    ' Goes through the SlotType setter, which also resets counts and spacing and
                    ' evaluates the bounds before the rounding below.
                    SlotType = Zalnero.eSlotType.Continuous
                End If
                'Round Spacing
                If InvolveRasterInX Or InvolveChannelAndRasterInX Then
                    ' Manual spacing is kept but moved to the nearest raster step; without a
                    ' raster on that axis JustifyByRaster returns it unchanged.
                    Me._distanceBetweenElementsInX.Value = JustifyByRaster(Me._distanceBetweenElementsInX.Value, RasterJustification.inBetweenX, JustificationMode.Nearest)
                End If
                If InvolveRasterInY Or InvolveChannelAndRasterInY Then
                    Me._distanceBetweenElementsInY.Value = JustifyByRaster(Me._distanceBetweenElementsInY.Value, RasterJustification.inBetweenY, JustificationMode.Nearest)
                End If
                'Round ActiveL, X1 and B
                If _SlotType = Zalnero.eSlotType.Continuous Then
                    If _Orientation = Zalnero.eOrientation.AlongRoomSide Then
                        ' Continuous slots snap their active length to the nearest whole number of
                        ' plates.
                        _ActiveL.Value = JustifyByRaster(_ActiveL.Value, RasterJustification.inPlatesX, JustificationMode.Nearest)
                    Else
                        _ActiveL.Value = JustifyByRaster(_ActiveL.Value, RasterJustification.inPlatesY, JustificationMode.Nearest)
                    End If
                End If
                SetRasterArrangementValues()
                ' Symmetrical layouts recompute X1/Y1 from scratch; asymmetrical ones keep the
                ' user's X1/Y1 and only move them onto the raster.
                If SymmetricalArrangement Then
                    CalculateX1andY1Values()
                Else
                    FitX1andY1toRaster()
                End If
            End If
            'Call Recalculation MAX and MIN values
            EvaluateMaxAndMinValues()
        End SyncLock
    End Sub


    ''' <summary>
    ''' JustifyByRaster: Used for X1, Y1 MinDistanceBetweenElementsInX, MinDistanceBetweenElementsInY, 
    '''   MaxDistanceBetweenElementsInX, MaxDistanceBetweenElementsInY, MinElements
    ''' </summary>
    Private Function JustifyByRaster(ByVal anyValue As Double, ByVal justification As RasterJustification, ByVal mode As JustificationMode, Optional ByVal maxValue As Double = Double.NaN) As Double
        ' Snaps a length to the raster grid. The grid is k × StepSize shifted by raster offset,
        ' half a plate or one outlet size depending on justification: the shift is removed, the
        ' steps below and above are found, the shift is added back to both, and the mode picks
        ' one. NaN, or a justification whose axis has no raster, returns the input unchanged.
        Dim result As Double
        Dim StepSize As Double
        Dim LastStep As Double
        Dim NextStep As Double
        Dim FloorSteps As Integer

        ' NaN stands for a value that does not apply, such as a spacing with one outlet, and
        ' passes through.
        If Double.IsNaN(anyValue) Then
            result = anyValue
        Else
            ' X justifications act only with a raster in X, Y justifications only with a raster in
            ' Y; otherwise the value falls through unchanged.
            If InvolveRasterInX AndAlso {RasterJustification.inPlatesX, RasterJustification.inBetweenX,
                            RasterJustification.fromLeftToPlateLeft, RasterJustification.fromLeftToPlateCenter}.Contains(justification) Or
            InvolveRasterInY AndAlso {RasterJustification.inPlatesY, RasterJustification.inBetweenY,
                            RasterJustification.fromBottomToPlateBottom, RasterJustification.fromBottomToPlateCenter}.Contains(justification) Or
            InvolveChannelAndRasterInX AndAlso {RasterJustification.inPlatesX, RasterJustification.inBetweenX,
                            RasterJustification.fromLeftToPlateLeft, RasterJustification.fromLeftToPlateCenter}.Contains(justification) Or
            InvolveChannelAndRasterInY AndAlso {RasterJustification.inPlatesY, RasterJustification.inBetweenY,
                            RasterJustification.fromBottomToPlateBottom, RasterJustification.fromBottomToPlateCenter}.Contains(justification) Then
                LastStep = anyValue
                NextStep = anyValue

                ' Plate size of the axis: the four X justifications use SizeX and every other
                ' justification uses SizeY.
                If {RasterJustification.fromLeftToPlateLeft, RasterJustification.fromLeftToPlateCenter,
                    RasterJustification.inBetweenX, RasterJustification.inPlatesX}.Contains(justification) Then StepSize = _Raster.SizeX.Value Else StepSize = _Raster.SizeY.Value   'ImprovementNumber = 3
                If justification = RasterJustification.fromLeftToPlateLeft OrElse justification = RasterJustification.fromLeftToPlateCenter Then
                    LastStep = LastStep - RasterOffsetX
                End If
                If justification = RasterJustification.fromBottomToPlateBottom OrElse justification = RasterJustification.fromBottomToPlateCenter Then
                    LastStep = LastStep - RasterOffsetY
                End If
                ' On a channel raster a spacing is one outlet size plus whole plates, so the
                ' outlet size is removed before plates are counted.
                If justification = RasterJustification.inBetweenX And InvolveChannelAndRasterInX Then
                    LastStep = LastStep - OutletSizeInX
                End If
                If justification = RasterJustification.inBetweenY And InvolveChannelAndRasterInY Then
                    LastStep = LastStep - OutletSizeInY
                End If
                ' The centre variants shift by half a plate so the grid falls on plate centres
                ' instead of plate edges.
                If justification = RasterJustification.fromLeftToPlateCenter OrElse justification = RasterJustification.fromBottomToPlateCenter Then
                    LastStep = LastStep - StepSize / 2
                End If
                'Calculation of the next step
                FloorSteps = (LastStep / StepSize).GetFloor()
                LastStep = FloorSteps * StepSize
                NextStep = (FloorSteps + 1) * StepSize
                If justification = RasterJustification.inBetweenX And InvolveChannelAndRasterInX Then
                    LastStep = LastStep + OutletSizeInX
                    NextStep = NextStep + OutletSizeInX
                End If
                If justification = RasterJustification.inBetweenY And InvolveChannelAndRasterInY Then
                    LastStep = LastStep + OutletSizeInY
                    NextStep = NextStep + OutletSizeInY
                End If
                ' Example fromLeftToPlateCenter with offset 0.1, plate 0.6 and value 0.5: 0.5 -
                ' 0.1 - 0.3 = 0.1 gives steps 0 and 0.6, which shift back to 0.4 and 1.0.
                If justification = RasterJustification.fromLeftToPlateLeft OrElse justification = RasterJustification.fromLeftToPlateCenter Then
                    LastStep = LastStep + RasterOffsetX
                    NextStep = NextStep + RasterOffsetX
                End If
                If justification = RasterJustification.fromBottomToPlateBottom OrElse justification = RasterJustification.fromBottomToPlateCenter Then
                    LastStep = LastStep + RasterOffsetY
                    NextStep = NextStep + RasterOffsetY
                End If
                If justification = RasterJustification.fromLeftToPlateCenter OrElse justification = RasterJustification.fromBottomToPlateCenter Then
                    LastStep = LastStep + StepSize / 2
                    NextStep = NextStep + StepSize / 2
                End If

                ' A value already on a step within six decimals is kept; otherwise the next step
                ' is taken, so 1.0 becomes 1.25 on 0.625 plates while 1.25 stays.
                If mode = JustificationMode.GreaterOrEqual Then
                    If DblRound(anyValue - LastStep) = 0 Then
                        anyValue = LastStep
                    Else
                        anyValue = NextStep
                    End If
                ElseIf mode = JustificationMode.LessOrEqual Then
                    ' Always the step at or below: 1.0 becomes 0.625 on 0.625 plates.
                    anyValue = LastStep
                Else
                    ' Nearest step, except that when maxValue is given and the upper step would
                    ' exceed it, the lower step is taken; the strict comparison sends ties to the
                    ' lower step. Example: 1.0 on 0.625 plates is 0.375 above and 0.25 below the
                    ' steps, so 1.25; with maxValue 1.2 it becomes 0.625.
                    If ((Not Double.IsNaN(maxValue)) And (NextStep <= maxValue)) Or Double.IsNaN(maxValue) Then
                        If ((anyValue - LastStep) > (NextStep - anyValue)) Then anyValue = NextStep Else anyValue = LastStep
                    Else
                        anyValue = LastStep
                    End If
                End If
            End If
            result = anyValue
        End If

        Return result

    End Function


    ''' <summary>
    ''' Rounds to six decimals to remove floating-point noise before comparing with zero or
    ''' snapping; Math.Round uses round-half-to-even by default.
    ''' </summary>
    Private Function DblRound(ByVal anyValue As Double, Optional ByVal decimalPlaces As Integer = 6) As Double
        Return Math.Round(anyValue, decimalPlaces)
    End Function

    ''' <summary>
    ''' Outlets that fit across: useable width divided by one smallest outlet plus the minimum
    ''' spacing, floored, plus one for the first outlet. Example: useable 5.2, outlet 0.3, spacing
    ''' 0.6 gives 5.2 / 0.9 = 5.78, floored 5, so 6.
    ''' </summary>
    Private Function MaxElementsInX() As Integer
        Dim MaxInX As Double = Me.WidthUseable
        Dim SpanX As Double = Me._outlet.MinOrRealSize(Direction.X, Me.Orientation) + Me.MinDistanceBetweenElementsInX
        Return CInt((MaxInX / SpanX).GetFloor()) + 1
    End Function
    ''' <summary>
    ''' Y counterpart of MaxElementsInX, using the useable length and the minimum spacing in Y.
    ''' </summary>
    Private Function MaxElementsInY() As Integer
        Dim MaxInY As Double = Me.LengthUseable
        Dim SpanY As Double = Me._outlet.MinOrRealSize(Direction.Y, Me.Orientation) + Me.MinDistanceBetweenElementsInY
        Return CInt((MaxInY / SpanY).GetFloor()) + 1
    End Function
    ''' <summary>
    ''' Largest spacing in X: the available width shared among the gaps, capped by the restriction
    ''' maximum and rounded down to the raster.
    ''' </summary>
    Private Function MaxDistanceBetweenElementsInX() As Double
        Dim DistX As Double
        Dim MaxDistToNextOutlet As Double
        Dim spW As Integer
        Dim result As Double

        DistX = Me.WidthUseable
        MaxDistToNextOutlet = Me._restrictions.MaxDistanceToNextOutlet(Direction.X, Me._Orientation) 'ImprovementNumber = 4
        ' Asymmetrical layouts measure from X1 to the right margin, symmetrical ones between both
        ' margins; every layout is one of the two, so the WidthUseable start value is always
        ' replaced.
        If Me.AsymmetricalArrangement Then
            DistX = Me._roomWidthInX.Value - Me._X1.Value - Me.MarginRight 'ImprovementNumber = 5
        ElseIf Me.SymmetricalArrangement Then
            DistX = Me._roomWidthInX.Value - Me.MarginLeft - Me.MarginRight 'ImprovementNumber = 6
        End If
        ' Number of gaps is count - 1, but at least 1, and a NaN count also gives one gap, so the
        ' division stays finite.
        spW = CInt(If(Double.IsNaN(Me._ElementsInWidth.Value) OrElse Me._ElementsInWidth.Value <= 1, 1, Me._ElementsInWidth.Value - 1))
        ' Example: 6 wide, margins 0.4 each, 3 outlets gives 5.2 / 2 = 2.6; with an unbounded
        ' restriction that stays 2.6, and on 0.625 plates it rounds down to 2.5.
        result = Me.JustifyByRaster(Math.Min(MaxDistToNextOutlet, DistX / spW), RasterJustification.inBetweenX, JustificationMode.LessOrEqual)
        Return result
    End Function

    ''' <summary>
    ''' Y counterpart of MaxDistanceBetweenElementsInX, measured from Y1 to the top margin or
    ''' between bottom and top margins.
    ''' </summary>
    Private Function MaxDistanceBetweenElementsInY() As Double
        Dim DistY As Double
        Dim MaxDistToNextOutlet As Double
        Dim spW As Integer
        Dim result As Double

        DistY = Me.LengthUseable
        MaxDistToNextOutlet = Me._restrictions.MaxDistanceToNextOutlet(Direction.Y, Me._Orientation) 'ImprovementNumber = 4
        If Me.AsymmetricalArrangement Then
            DistY = Me._roomLengthInY.Value - Me._Y1.Value - Me.MarginTop 'ImprovementNumber = 5
        ElseIf Me.SymmetricalArrangement Then
            DistY = Me._roomLengthInY.Value - Me.MarginBottom - Me.MarginTop   'ImprovementNumber = 6
        End If
        spW = CInt(If(Double.IsNaN(Me._ElementsInLength.Value) OrElse Me._ElementsInLength.Value <= 1, 1, Me._ElementsInLength.Value - 1))
        result = Me.JustifyByRaster(Math.Min(MaxDistToNextOutlet, DistY / spW), RasterJustification.inBetweenY, JustificationMode.LessOrEqual)
        Return result
    End Function

    Private ReadOnly Property MinDistanceBetweenElementsInX() As Double
        Get

            Dim MinDistToNextOutlet As Double = Me._restrictions.MinDistanceToNextOutlet(Direction.X, Me._Orientation)

            ' On a grid in X the minimum spacing is the larger of the restriction and the
            ' cutout, rounded up to whole plates (plus one outlet size on a channel
            ' arrangement). Plates 0.625, limit 0.6 and cutout 0.625 give 0.625.
            If InvolveRasterInX Then
                Return Me.JustifyByRaster(Math.Max(MinDistToNextOutlet, Me.OutletCutoutSizeInX), RasterJustification.inPlatesX, JustificationMode.GreaterOrEqual)
            ElseIf InvolveChannelAndRasterInX Then
                Return Me.JustifyByRaster(Math.Max(MinDistToNextOutlet, Me.OutletCutoutSizeInX), RasterJustification.inBetweenX, JustificationMode.GreaterOrEqual)
            Else
                ' Without a raster, the larger of the restriction and the outlet size keeps
                ' outlets from overlapping: limit 0.6 and outlet 0.624 give 0.624.
                Return Math.Max(MinDistToNextOutlet, Me.OutletSizeInX)  'ImprovementNumber = 7
            End If
        End Get
    End Property

    ''' <summary>
    ''' Y counterpart of MinDistanceBetweenElementsInX, with the same raster rounding.
    ''' </summary>
    Private ReadOnly Property MinDistanceBetweenElementsInY() As Double
        Get
            Dim MinDistToNextOutlet As Double = Me._restrictions.MinDistanceToNextOutlet(Direction.Y, Me._Orientation)

            If Me.InvolveRasterInY Then
                Return Me.JustifyByRaster(Math.Max(MinDistToNextOutlet, Me.OutletCutoutSizeInY), RasterJustification.inPlatesY, JustificationMode.GreaterOrEqual)
            ElseIf Me.InvolveChannelAndRasterInY Then
                Return Me.JustifyByRaster(Math.Max(MinDistToNextOutlet, Me.OutletCutoutSizeInY), RasterJustification.inBetweenY, JustificationMode.GreaterOrEqual)
            Else
                Return Math.Max(MinDistToNextOutlet, Me.OutletSizeInY)
            End If
        End Get
    End Property

    ''' <summary>
    ''' With AlongRoomSide the outlet width faces the X walls, so the width distance applies; any
    ''' other orientation, including None, uses the length distance.
    ''' </summary>
    Private ReadOnly Property MinDistanceToWallInX() As Double
        Get
            If Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
                Return Me._restrictions.MinDistanceToWallInWidth
            Else
                Return Me._restrictions.MinDistanceToWallInLength
            End If
        End Get
    End Property

    ''' <summary>
    ''' Y counterpart: AlongRoomSide puts the outlet length toward the Y walls; other orientations
    ''' use the width distance.
    ''' </summary>
    Private ReadOnly Property MinDistanceToWallInY() As Double
        Get
            If Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
                Return Me._restrictions.MinDistanceToWallInLength
            Else
                Return Me._restrictions.MinDistanceToWallInWidth
            End If
        End Get
    End Property

    ''' <summary>
    ''' Longest possible continuous slot run: symmetrical layouts get the whole useable extent,
    ''' asymmetrical ones the stretch from X1 or Y1 to the far margin or raster offcut. Orientation
    ''' None returns 0.
    ''' </summary>
    Private Function MaxActiveL() As Double
        Dim result As Double
        result = 0
        If Me.Orientation = Zalnero.eOrientation.Crosswise Then
            If Me.AsymmetricalArrangement Then                                                                    'ImprovementNumber = 8
                If InvolveRasterInX Or Me.InvolveChannelAndRasterInX Then
                    ' Example: room 6, offcut 0.275, X1 1.0 gives 4.725.
                    result = Me._roomWidthInX.Value - Me.RasterOffcutX - Me.X1.Value
                Else
                    result = Me.WidthUseable - Me.X1.Value
                End If
            Else
                result = Me.WidthUseable
            End If
        ElseIf Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
            If Me.AsymmetricalArrangement Then                                                                 'ImprovementNumber = 7
                If Me.InvolveRasterInY Or Me.InvolveChannelAndRasterInY Then
                    result = Me._roomLengthInY.Value - Me.RasterOffcutY - Me.Y1.Value
                Else
                    result = Me.LengthUseable - Me.Y1.Value
                End If
            Else
                result = Me.LengthUseable
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Select Case True takes the first matching case, so continuous crosswise slots use the raster
    ''' offset even when a raster case would also hold.
    ''' </summary>
    Private ReadOnly Property MarginLeft() As Double
        Get
            Dim result As Double

            Select Case True
                Case _SlotType = Zalnero.eSlotType.Continuous And _Orientation = Zalnero.eOrientation.Crosswise
                    result = Me.RasterOffsetX
                Case InvolveChannelAndRasterInX
                    ' Channel raster: the outlet centre keeps both the restriction distance and
                    ' the raster's own wall distance plus half an outlet.
                    result = Math.Max(Me.MinDistanceToWallInX, Me._Raster.MinimumDistanceToWallInX.Value + Me.OutletSizeInX / 2)
                Case InvolveRasterInX
                    ' Plate raster: the outlet centre sits on a plate centre. Example offset 0.1,
                    ' cutout 0.6: with wall distance 0.2 the margin is 0.1 + 0.3 = 0.4; with 0.4
                    ' it is not smaller, and snapping 0.4 to plate centres also gives 0.4.
                    If Me.MinDistanceToWallInX < Me.RasterOffsetX + Me.OutletCutoutSizeInX / 2 Then
                        Return Me.RasterOffsetX + Me.OutletCutoutSizeInX / 2
                    Else
                        Return Me.JustifyByRaster(Me.MinDistanceToWallInX, RasterJustification.fromLeftToPlateCenter, JustificationMode.GreaterOrEqual)
                    End If
                Case Me._outlet.Type = Zalnero.eOutletType.Slot
                    ' Slot outlets keep at least half their own size from the wall.
                    Return Math.Max(Me.MinDistanceToWallInX, Me.OutletSizeInX / 2)
                Case Else
                    result = Me.MinDistanceToWallInX
            End Select

            Return result
        End Get
    End Property

    ''' <summary>
    ''' Like MarginLeft measured from the right wall, where the partial plate RasterOffcutX takes
    ''' the place of the offset.
    ''' </summary>
    Private ReadOnly Property MarginRight() As Double
        Get
            Dim result As Double

            Select Case True
                Case _SlotType = Zalnero.eSlotType.Continuous And _Orientation = Zalnero.eOrientation.Crosswise
                    result = Me.RasterOffcutX
                Case InvolveChannelAndRasterInX
                    result = Math.Max(Me.MinDistanceToWallInX, Me._Raster.MinimumDistanceToWallInX.Value + Me.OutletSizeInX / 2)
                Case Me.InvolveRasterInX
                    If Me.MinDistanceToWallInX < Me.RasterOffcutX + Me.OutletCutoutSizeInX / 2 Then
                        Return Me.RasterOffcutX + Me.OutletCutoutSizeInX / 2
                    Else
                        ' Past the first cutout centre whole plates are added until the wall
                        ' distance is met. Example: offcut 0.2, cutout 0.6, wall distance 0.7: 0.5
                        ' plus 0.2 rounded up to one plate of 0.6 gives 1.1.
                        Return Me.RasterOffcutX + Me.OutletCutoutSizeInX / 2 + Me.JustifyByRaster((DblRound(Me.MinDistanceToWallInX - (Me.RasterOffcutX + Me.OutletCutoutSizeInX / 2))), RasterJustification.inPlatesX, JustificationMode.GreaterOrEqual)  'ImprovementNumber = 14, 83
                    End If
                Case Me._outlet.Type = Zalnero.eOutletType.Slot
                    Return Math.Max(Me.MinDistanceToWallInX, Me.OutletSizeInX / 2)
                Case Else
                    result = Me.MinDistanceToWallInX
            End Select

            Return result
        End Get
    End Property

    ''' <summary>
    ''' Y counterpart of MarginLeft; the continuous-slot case applies to AlongRoomSide here.
    ''' </summary>
    Private ReadOnly Property MarginBottom() As Double
        Get
            Dim result As Double

            Select Case True
                Case Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.AlongRoomSide
                    result = Me.RasterOffsetY
                Case Me.InvolveChannelAndRasterInY
                    result = Math.Max(Me.MinDistanceToWallInY, Me._Raster.MinimumDistanceToWallInY.Value + Me.OutletSizeInY / 2)
                Case Me.InvolveRasterInY
                    If Me.MinDistanceToWallInY < Me.RasterOffsetY + Me.OutletCutoutSizeInY / 2 Then
                        Return Me.RasterOffsetY + Me.OutletCutoutSizeInY / 2
                    Else
                        Return Me.JustifyByRaster(Me.MinDistanceToWallInY, RasterJustification.fromBottomToPlateCenter, JustificationMode.GreaterOrEqual)
                    End If
                Case Me._outlet.Type = Zalnero.eOutletType.Slot
                    Return Math.Max(Me.MinDistanceToWallInY, Me.OutletSizeInY / 2)
                Case Else
                    result = Me.MinDistanceToWallInY
            End Select

            Return result
        End Get
    End Property

    ''' <summary>
    ''' Y counterpart of MarginRight, measured from the top wall with RasterOffcutY.
    ''' </summary>
    Private ReadOnly Property MarginTop() As Double
        Get
            Dim result As Double

            Select Case True
                Case Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.AlongRoomSide
                    result = Me.RasterOffcutY
                Case Me.InvolveChannelAndRasterInY
                    result = Math.Max(Me.MinDistanceToWallInY, Me._Raster.MinimumDistanceToWallInY.Value + Me.OutletSizeInY / 2)
                Case Me.InvolveRasterInY
                    If Me.MinDistanceToWallInY < Me.RasterOffcutY + Me.OutletCutoutSizeInY / 2 Then
                        Return Me.RasterOffcutY + Me.OutletCutoutSizeInY / 2
                    Else
                        Return Me.RasterOffcutY + Me.OutletCutoutSizeInY / 2 + Me.JustifyByRaster(Me.MinDistanceToWallInY - (Me.RasterOffcutY + Me.OutletCutoutSizeInY / 2), RasterJustification.inPlatesY, JustificationMode.GreaterOrEqual)
                    End If
                Case Me._outlet.Type = Zalnero.eOutletType.Slot
                    Return Math.Max(Me.MinDistanceToWallInY, Me.OutletSizeInY / 2)
                Case Else
                    result = Me.MinDistanceToWallInY
            End Select

            Return result
        End Get
    End Property

    ''' <summary>
    ''' Lower bound for X1, with the same cases as MarginLeft except that both raster kinds add
    ''' whole plates beyond the first cutout centre.
    ''' </summary>
    Private Function MinX1() As Double
        Dim result As Double

        If Me.SymmetricalArrangement Then
            result = 0
        End If

        Select Case True
            Case Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.Crosswise
                result = Me.RasterOffsetX
            Case Me.InvolveRasterInX Or Me.InvolveChannelAndRasterInX
                If Me.MinDistanceToWallInX < Me.RasterOffsetX + Me.OutletCutoutSizeInX / 2 Then
                    Return Me.RasterOffsetX + Me.OutletCutoutSizeInX / 2
                Else
                    ' Example: offset 0.1, cutout 0.6, wall distance 0.7: 0.4 plus 0.3 rounded up
                    ' to one plate of 0.6 gives 1.0.
                    Return Me.RasterOffsetX + Me.OutletCutoutSizeInX / 2 + Me.JustifyByRaster(Me.MinDistanceToWallInX - (Me.RasterOffsetX + Me.OutletCutoutSizeInX / 2), RasterJustification.inPlatesX, JustificationMode.GreaterOrEqual)
                End If
            Case Me._outlet.Type = Zalnero.eOutletType.Slot
                Return Math.Max(Me.MinDistanceToWallInX, Me.OutletSizeInX / 2)
            Case Else
                result = Me.MinDistanceToWallInX
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Y counterpart of MinX1.
    ''' </summary>
    Private Function MinY1() As Double
        Dim result As Double

        If Me.SymmetricalArrangement Then
            result = 0
        End If
        Select Case True
            Case Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.AlongRoomSide
                result = Me.RasterOffsetY
            Case Me.InvolveRasterInY Or Me.InvolveChannelAndRasterInY
                If Me.MinDistanceToWallInY < Me.RasterOffsetY + Me.OutletCutoutSizeInY / 2 Then
                    Return Me.RasterOffsetY + Me.OutletCutoutSizeInY / 2
                Else
                    Return Me.RasterOffsetY + Me.OutletCutoutSizeInY / 2 + Me.JustifyByRaster(Me.MinDistanceToWallInY - (Me.RasterOffsetY + Me.OutletCutoutSizeInY / 2), RasterJustification.inPlatesY, JustificationMode.GreaterOrEqual)
                End If
            Case Me._outlet.Type = Zalnero.eOutletType.Slot
                Return Math.Max(Me.MinDistanceToWallInY, Me.OutletSizeInY / 2)
            Case Else
                result = Me.MinDistanceToWallInY
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Upper bound for X1: symmetrical layouts are limited only by the room width, asymmetrical
    ''' ones by the room minus the outlets' spread minus the right-hand margin.
    ''' </summary>
    Private Function MaxX1() As Double
        Dim result As Double
        Dim ActiveSpacingInX As Double

        If Me.SymmetricalArrangement Then
            result = Me._roomWidthInX.Value
        Else
            If (Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.Crosswise) Then
                ActiveSpacingInX = Me._ActiveL.Value
            Else
                ' Spread from first to last outlet; for continuous crosswise slots it is the
                ' active length instead.
                ActiveSpacingInX = Me.ValueOf(Me._distanceBetweenElementsInX) * (Me._ElementsInWidth.Value - 1)
            End If

            Select Case True
                Case Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.Crosswise
                    result = Me._roomWidthInX.Value - ActiveSpacingInX - Me.RasterOffcutX
                Case Me.InvolveRasterInX Or Me.InvolveChannelAndRasterInX
                    If Me.MinDistanceToWallInX < (Me.RasterOffcutX + Me.OutletCutoutSizeInX / 2) Then
                        Return Me._roomWidthInX.Value - ActiveSpacingInX - (Me.RasterOffcutX + Me.OutletCutoutSizeInX / 2)
                    Else
                        Return Me._roomWidthInX.Value - ActiveSpacingInX - (Me.RasterOffcutX + Me.OutletCutoutSizeInX / 2 + Me.JustifyByRaster((Me.MinDistanceToWallInX - (Me.RasterOffcutX + Me.OutletCutoutSizeInX / 2)), RasterJustification.inPlatesX, JustificationMode.GreaterOrEqual))
                    End If
                Case Me._outlet.Type = Zalnero.eOutletType.Slot
                    ' Example: room 6, 3 slot outlets at spacing 1.5, wall distance 0.4, outlet
                    ' 0.3: 6 - 3 - max(0.4, 0.15) = 2.6.
                    Return Me._roomWidthInX.Value - ActiveSpacingInX - Math.Max(Me.MinDistanceToWallInX, Me.OutletSizeInX / 2)
                Case Else
                    result = Me._roomWidthInX.Value - ActiveSpacingInX - Me.MinDistanceToWallInX
            End Select
        End If

        Return result
    End Function

    ''' <summary>
    ''' Y counterpart of MaxX1, using the active length for continuous slots along the room side.
    ''' </summary>
    Private Function MaxY1() As Double
        Dim result As Double
        Dim ActiveSpacingInY As Double

        If Me.SymmetricalArrangement Then
            result = Me._roomLengthInY.Value
        Else
            If (Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.AlongRoomSide) Then
                ActiveSpacingInY = Me._ActiveL.Value   'ImprovementNumber = 9
            Else
                ActiveSpacingInY = Me.ValueOf(Me._distanceBetweenElementsInY) * (Me._ElementsInLength.Value - 1)
            End If

            Select Case True
                Case Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.AlongRoomSide
                    result = Me._roomLengthInY.Value - ActiveSpacingInY - Me.RasterOffcutY
                Case Me.InvolveRasterInY Or Me.InvolveChannelAndRasterInY
                    If Me.MinDistanceToWallInY < Me.RasterOffcutY + Me.OutletCutoutSizeInY / 2 Then
                        Return Me._roomLengthInY.Value - ActiveSpacingInY - (Me.RasterOffcutY + Me.OutletCutoutSizeInY / 2)
                    Else
                        Return Me._roomLengthInY.Value - ActiveSpacingInY - (Me.RasterOffcutY + Me.OutletCutoutSizeInY / 2 + Me.JustifyByRaster(Me.MinDistanceToWallInY - (Me.RasterOffcutY + Me.OutletCutoutSizeInY / 2), RasterJustification.inPlatesY, JustificationMode.GreaterOrEqual))
                    End If
                Case Me._outlet.Type = Zalnero.eOutletType.Slot
                    Return Me._roomLengthInY.Value - ActiveSpacingInY - Math.Max(Me.MinDistanceToWallInY, Me.OutletSizeInY / 2)
                Case Else
                    result = Me._roomLengthInY.Value - ActiveSpacingInY - Me.MinDistanceToWallInY
            End Select
        End If

        Return result
    End Function

    ''' <summary>
    ''' Largest outlet size in X that still fits: the real or maximum size, no wider than the
    ''' spacing, and no more than twice X1 or X2 since those reach the outlet centre. Example:
    ''' maximum 0.624, spacing 1.2, X1 0.25, X2 0.5 gives 0.5.
    ''' </summary>
    Public Function CalcMaxPossibleOutletSizeInX() As Double
        Dim result As Double

        result = Me._outlet.MaxOrRealSize(Direction.X, Me._Orientation)

        ' With one outlet there is no neighbour, so the spacing does not limit the size.
        If Me.ElementsInWidth.Value > 1 Then
            result = Math.Min(result, Me._distanceBetweenElementsInX.Value)
        End If
        result = Math.Min(result, Me._X1.Value * 2)
        result = Math.Min(result, Me.X2 * 2)

        Return result
    End Function

    ''' <summary>
    ''' Y counterpart of CalcMaxPossibleOutletSizeInX, using Y1 and Y2.
    ''' </summary>
    Public Function CalcMaxPossibleOutletSizeInY() As Double
        Dim result As Double
        result = Me._outlet.MaxOrRealSize(Direction.Y, Me._Orientation)

        If Me.ElementsInLength.Value > 1 Then
            result = Math.Min(result, Me._distanceBetweenElementsInY.Value)
        End If

        result = Math.Min(result, Me._Y1.Value * 2)
        result = Math.Min(result, Me.Y2 * 2)

        Return result
    End Function

    ''' <summary>
    ''' Rewrites all bounds and clamps values into them in up to four passes.
    ''' </summary>
    Public Sub EvaluateMaxAndMinValues()
        'No Error message should be displayed during recalculation. Multiple recalculations should be used instead.
        Dim nRecalculationCounter As Integer = 0
        Dim bWasInsideMinMax As Boolean = True
        ' Each pass recomputes raster values and X1/Y1 first; clamping one value can change
        ' margins or spreads that other bounds depend on, so passes repeat until one clamps
        ' nothing or four have run.
        Do
            nRecalculationCounter = nRecalculationCounter + 1
            bWasInsideMinMax = True
            SetRasterArrangementValues()
            CalculateX1andY1Values()
            ' The plain And does not short-circuit, so every SetMinValue and SetMaxValue runs in
            ' every pass. Minimums come first so a maximum that fell below a new minimum is raised
            ' by SetMaxValue.
            bWasInsideMinMax = bWasInsideMinMax And SetMinValue(Me._X1, Me.MinX1())
            bWasInsideMinMax = bWasInsideMinMax And SetMinValue(Me._Y1, Me.MinY1())
            bWasInsideMinMax = bWasInsideMinMax And SetMinValue(Me._distanceBetweenElementsInX, Me.MinDistanceBetweenElementsInX)
            bWasInsideMinMax = bWasInsideMinMax And SetMinValue(Me._distanceBetweenElementsInY, Me.MinDistanceBetweenElementsInY)
            bWasInsideMinMax = bWasInsideMinMax And SetMaxValue(Me._X1, Me.MaxX1())
            bWasInsideMinMax = bWasInsideMinMax And SetMaxValue(Me._Y1, Me.MaxY1())
            bWasInsideMinMax = bWasInsideMinMax And SetMaxValue(Me._distanceBetweenElementsInX, Me.MaxDistanceBetweenElementsInX)
            bWasInsideMinMax = bWasInsideMinMax And SetMaxValue(Me._distanceBetweenElementsInY, Me.MaxDistanceBetweenElementsInY)
            bWasInsideMinMax = bWasInsideMinMax And SetMaxValue(Me._ElementsInWidth, Me.MaxElementsInX())
            bWasInsideMinMax = bWasInsideMinMax And SetMaxValue(Me._ElementsInLength, Me.MaxElementsInY())
            bWasInsideMinMax = bWasInsideMinMax And SetMaxValue(Me._ActiveL, Me.MaxActiveL())
        Loop Until nRecalculationCounter > 3 Or bWasInsideMinMax
    End Sub

    ''' <summary>
    ''' Sets the X spacing from the count and mode, then rounds it down to the raster.
    ''' </summary>
    Public Sub CalculateSpacingInX()
        Dim NewSpan As Double

        ' A continuous crosswise slot is one run across X and has no spacing in X.
        If Me.OutletType = Zalnero.eOutletType.Slot AndAlso Me.SlotType = Zalnero.eSlotType.Continuous AndAlso
            Me.Orientation = Zalnero.eOrientation.Crosswise Then 'ImprovementNumber = 10
            Me._distanceBetweenElementsInX.Value = Double.NaN
        ElseIf Me._ElementsInWidth.Value <= 1 Then
            Me._distanceBetweenElementsInX.Value = Double.NaN
        Else
            If _AutomaticalArrangement = True Then
                ' Automatic mode uses RealDistanceB as supplied by the caller; it is 0 until set,
                ' and a following EvaluateMaxAndMinValues raises 0 to the minimum spacing.
                NewSpan = Me.RealDistanceB
            Else

                ' Manual mode divides the room width by the count: 6 wide with 4 outlets gives
                ' 1.5, rounded down on 0.625 plates to 1.25.
                NewSpan = Me._roomWidthInX.Value / Me._ElementsInWidth.Value      'ImprovementNumber = 11
            End If
            Me._distanceBetweenElementsInX.Value = JustifyByRaster(NewSpan, RasterJustification.inBetweenX, JustificationMode.LessOrEqual)
        End If
    End Sub

    ''' <summary>
    ''' Y counterpart, using RealDistanceA in automatic mode and the room length in manual mode.
    ''' </summary>
    Public Sub CalculateSpacingInY()
        Dim NewSpan As Double

        If Me.OutletType = Zalnero.eOutletType.Slot AndAlso Me.SlotType = Zalnero.eSlotType.Continuous AndAlso
           Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
            Me._distanceBetweenElementsInY.Value = Double.NaN 'ImprovementNumber = 10
        ElseIf Me._ElementsInLength.Value <= 1 Then
            Me._distanceBetweenElementsInY.Value = Double.NaN
        Else
            If _AutomaticalArrangement = True Then
                NewSpan = Me.RealDistanceA
            Else

                NewSpan = Me._roomLengthInY.Value / Me._ElementsInLength.Value   'ImprovementNumber = 11
            End If
            Me._distanceBetweenElementsInY.Value = JustifyByRaster(NewSpan, RasterJustification.inBetweenY, JustificationMode.LessOrEqual)
        End If
    End Sub

    ''' <summary>
    ''' In symmetrical mode centres the outlets or slot runs in the room; asymmetrical mode leaves
    ''' X1 and Y1 untouched.
    ''' </summary>
    Public Sub CalculateX1andY1Values()
        Dim sumOfBWOutlets As Double
        Dim FitWidth As Double
        Dim sumOfBLOutlets As Double
        Dim FitLength As Double


        If Me.SymmetricalArrangement Then
            If (Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.Crosswise) Then
                ' Automatic continuous crosswise slots start at the raster offset, or at the wall
                ' without a raster.
                If _AutomaticalArrangement = True Then
                    If InvolveRasterInX Then
                        Me._X1.Value = Me.RasterOffsetX
                    Else
                        Me._X1.Value = 0
                    End If


                Else
                    If Me.InvolveRasterInX Then
                        ' Centres the active length in the useable width, rounded down to whole
                        ' plates: useable 5.2, ActiveL 3.75, plate 0.625 gives half of 1.45 =
                        ' 0.725, rounded to 0.625, plus the offset.
                        Me._X1.Value = Me.RasterOffsetX + Me.JustifyByRaster((DblRound((Me.WidthUseable - Me._ActiveL.Value))) / 2, RasterJustification.inPlatesX, JustificationMode.LessOrEqual)
                    Else
                        Me._X1.Value = (Me._roomWidthInX.Value - Me._ActiveL.Value) / 2
                    End If
                End If
            Else
                ' Spread of the outlet centres; a NaN spacing counts as 0, so a single outlet is
                ' placed at half the room.
                sumOfBWOutlets = (Me._ElementsInWidth.Value - 1) * Me.ValueOf(Me._distanceBetweenElementsInX)
                If Me.InvolveRasterInX Then
                    ' Raster: X1 is the left margin plus half the leftover, rounded down to whole
                    ' plates. Room 6, margins 0.4, spread 4 leaves 1.2, half 0.6, which is no
                    ' whole plate of 0.625, so X1 = 0.4.
                    FitWidth = (DblRound(Me._roomWidthInX.Value - sumOfBWOutlets - Me.MarginLeft - Me.MarginRight)) 'ImprovementNumber = 15
                    Me._X1.Value = Me.MarginLeft + Me.JustifyByRaster(FitWidth / 2, RasterJustification.inPlatesX, JustificationMode.LessOrEqual)   'ImprovementNumber = 21
                Else
                    ' No raster: exact centring, so room 6 with spread 4 gives X1 = 1 and X2 = 1.
                    Me._X1.Value = (Me._roomWidthInX.Value - sumOfBWOutlets) / 2 'ImprovementNumber = 15
                End If
            End If
            ' Y part mirrors the X part, with continuous slots along the room side using the
            ' active length.
            If (Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.AlongRoomSide) Then
                If _AutomaticalArrangement = True Then
                    If Me.InvolveRasterInY Then
                        Me._Y1.Value = Me.RasterOffsetY 'ImprovementNumber = 17
                    Else
                        Me._Y1.Value = 0 'ImprovementNumber = 18
                    End If
                Else
                    If Me.InvolveRasterInY Then
                        Me._Y1.Value = Me.RasterOffsetY + Me.JustifyByRaster((DblRound((Me.LengthUseable - Me._ActiveL.Value))) / 2, RasterJustification.inPlatesY, JustificationMode.LessOrEqual)
                    Else
                        Me._Y1.Value = (Me._roomLengthInY.Value - Me._ActiveL.Value) / 2      'ImprovementNumber = 19
                    End If
                End If
            Else
                sumOfBLOutlets = (Me._ElementsInLength.Value - 1) * Me.ValueOf(Me._distanceBetweenElementsInY)
                If Me.InvolveRasterInY Then
                    FitLength = DblRound(Me._roomLengthInY.Value - sumOfBLOutlets - Me.MarginBottom - Me.MarginTop)  'ImprovementNumber = 20
                    Me._Y1.Value = Me.MarginBottom + Me.JustifyByRaster(FitLength / 2, RasterJustification.inPlatesY, JustificationMode.LessOrEqual)                            'ImprovementNumber = 22
                Else
                    Me._Y1.Value = (Me._roomLengthInY.Value - sumOfBLOutlets) / 2      'ImprovementNumber = 22
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the layout into the raster so it can show channels; only an arrangement raster
    ''' receives channel counts.
    ''' </summary>
    Private Sub SetRasterArrangementValues()
        If Me._Raster IsNot Nothing Then
            If Me._Raster.IsArrangementRaster Then
                'Set Raster arrangementvalues
                Me._Raster.ChannelWidthInX = Me.OutletWidth
                Me._Raster.ChannelWidthInY = Me.OutletWidth
                ' Channels along the room side are columns counted in X, crosswise channels rows
                ' counted in Y; the other count is 0.
                If Me._Orientation = Zalnero.eOrientation.AlongRoomSide Then
                    Me._Raster.ChannelsInX = Me._ElementsInWidth.Value
                    Me._Raster.ChannelsInY = 0
                Else
                    Me._Raster.ChannelsInX = 0
                    Me._Raster.ChannelsInY = Me._ElementsInLength.Value
                End If
                Me._Raster.ChannelSpacingInX = Me._distanceBetweenElementsInX.Value
                Me._Raster.ChannelSpacingInY = Me._distanceBetweenElementsInY.Value
            Else
                ' Without an arrangement raster no channels are shown and the channel spacing
                ' equals the plate size.
                Me._Raster.ChannelWidthInX = 0
                Me._Raster.ChannelWidthInY = 0
                Me._Raster.ChannelsInX = 0
                Me._Raster.ChannelsInY = 0
                Me._Raster.ChannelSpacingInX = Me._Raster.SizeX.Value
                Me._Raster.ChannelSpacingInY = Me._Raster.SizeY.Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asymmetrical mode only: moves X1/Y1 to the nearest raster position for the outlet kind.
    ''' </summary>
    Private Sub FitX1andY1toRaster()
        If Me.AsymmetricalArrangement Then
            If InvolveRasterInX Or InvolveChannelAndRasterInX Then
                If Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.Crosswise Then
                    ' A continuous crosswise slot starts on a plate edge after the offset.
                    Me._X1.Value = Me.RasterOffsetX + Me.JustifyByRaster(Me._X1.Value - Me.RasterOffsetX,
                        RasterJustification.inPlatesX, JustificationMode.Nearest)
                ElseIf Me.InvolveRasterInX Then
                    ' An odd plate count under the cutout puts the outlet centre on a plate
                    ' centre, an even count on a plate joint: a cutout of 0.625 on 0.625 plates is
                    ' one plate, 1.25 is two. CInt rounds, so a ratio of 1.5 counts as 2.
                    If CInt((Me.OutletCutoutSizeInX / Me._Raster.SizeX.Value)) Mod 2 = 1 Then
                        Me._X1.Value = Me.JustifyByRaster(Me._X1.Value,
                                                     RasterJustification.fromLeftToPlateCenter, JustificationMode.Nearest)
                    Else
                        Me._X1.Value = Me.JustifyByRaster(Me._X1.Value,
                                   RasterJustification.fromLeftToPlateLeft, JustificationMode.Nearest)
                    End If
                Else
                    ' Channel raster: the first channel centre is half an outlet past the offset
                    ' plus whole plates.
                    Me._X1.Value = Me.RasterOffsetX + Me.OutletSizeInX / 2 + Me.JustifyByRaster(Me._X1.Value - Me.RasterOffsetX - Me.OutletSizeInX / 2,
                    RasterJustification.inPlatesX, JustificationMode.Nearest)
                End If
            End If
            If InvolveRasterInY Or InvolveChannelAndRasterInY Then
                If Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.AlongRoomSide Then
                    ' Y counterpart: continuous slots along the room side start on a plate edge
                    ' after the Y offset.
                    Me._Y1.Value = Me.RasterOffsetY + Me.JustifyByRaster(Me._Y1.Value - Me.RasterOffsetY,
                    RasterJustification.inPlatesY, JustificationMode.Nearest)
                ElseIf Me.InvolveRasterInY Then
                    ' Same odd/even plate rule as in X, using the Y cutout and plate size.
                    If CInt(Me.OutletCutoutSizeInY / Me._Raster.SizeY.Value) Mod 2 = 1 Then
                        Me._Y1.Value = Me.JustifyByRaster(Me._Y1.Value,
                                                          RasterJustification.fromBottomToPlateCenter, JustificationMode.Nearest)
                    Else
                        Me._Y1.Value = Me.JustifyByRaster(Me._Y1.Value,
                                                          RasterJustification.fromBottomToPlateBottom, JustificationMode.Nearest)
                    End If
                Else
                    Me._Y1.Value = Me.RasterOffsetY + Me.OutletSizeInY / 2 + Me.JustifyByRaster(Me._Y1.Value - Me.RasterOffsetY - Me.OutletSizeInY / 2,
                    RasterJustification.inPlatesY, JustificationMode.Nearest)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Changing the type resets slot type, orientation, counts and spacing; assigning the current
    ''' type does nothing.
    ''' </summary>
    Public Property OutletType() As Zalnero.eOutletType
        Get
            Return Me._outlet.Type
        End Get
        Set(ByVal Value As Zalnero.eOutletType)
            SyncLock _syncLock
                If Not _outlet.Type = Value Then
                    _outlet.Type = Value
                    ResetSlotTypeAndOrientation()
                    ResetNumberAndDistanceOfElements()
                    EvaluateMaxAndMinValues()
                    CalculateX1andY1Values()
                End If
            End SyncLock
        End Set
    End Property

    Public Property OutletForm() As String
        Get
            Return Me._outlet.Form
        End Get
        Set(ByVal Value As String)
            ' Stored only; no recalculation follows.
            Me._outlet.Form = Value
        End Set
    End Property

    ''' <summary>
    ''' Real Size is depending if orientation is crosswise or along room side
    ''' </summary>
    ''' <param name="dir">X or Y</param>
    ''' <value>Length or Width</value>
    ''' <returns>Real Size</returns>
    Default Public ReadOnly Property OutletSize(ByVal dir As Direction) As Double
        Get
            ' An unset width on an arrangement raster reports the maximum width here.
            Return _outlet.Size(dir, Me._Orientation, Raster.IsArrangementRaster())
        End Get
    End Property

    Public ReadOnly Property OutletMinSize(ByVal dir As Direction) As Double
        Get
            Return _outlet.MinOrRealSize(dir, Me._Orientation)
        End Get
    End Property

    Public ReadOnly Property OutletMaxSize(ByVal dir As Direction) As Double
        Get
            Return _outlet.MaxOrRealSize(dir, Me._Orientation)
        End Get
    End Property

    Public ReadOnly Property Raster() As RasterDataObject
        Get
            Return Me._Raster
        End Get
    End Property

    ''' <summary>
    ''' Replacing the restrictions triggers no recalculation; the new limits apply at the next
    ''' setter or Recalculate.
    ''' </summary>
    Public Property Restrictions() As OutletRestictions
        Get
            Return Me._restrictions
        End Get
        Set(ByVal Value As OutletRestictions)
            Me._restrictions = Value
        End Set
    End Property

    Public Property X1() As MinMaxValue
        Get
            Return Me._X1
        End Get
        Set(ByVal Value As MinMaxValue)
            ' Every assignment needs an ITranslatingService registered with the ServiceLocator,
            ' since it is resolved before the mode checks.
            Dim extension As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            ' Only manual, asymmetrical layouts accept a direct X1; the other modes throw
            ' NotSupportedException with a translated message.
            If _AutomaticalArrangement Then
                Throw New NotSupportedException(String.Format(extension.Translate("{0} can not be set, when in automatic arrangement mode."), "X1"))
            End If
            If _SymmetricalArrangement Then
                Throw New NotSupportedException(String.Format(extension.Translate("{0} can not be set, when in symmetrical arrangement mode."), "X1"))
            End If
            extension = Nothing
            SyncLock _syncLock
                ' The caller's MinMaxValue replaces the field itself, bounds included.
                Me._X1 = Value
                If InvolveRasterInX Or InvolveChannelAndRasterInX Then
                    ' Raster positions for X1 start at the offset plus half the cutout.
                    Dim Offset As Double = Me.RasterOffsetX + Me.OutletCutoutSizeInX / 2
                    'Recalculate X1 ausrichten.
                    Dim xtx1 As Double = Me._X1.Value - Offset 'ImprovementNumber = 23
                    ' Example: offset 0.1, cutout 0.6 gives base 0.4; X1 1.3 leaves 0.9, equally
                    ' far from 0.6 and 1.2, so the lower step wins and X1 = 1.0. The upper step is
                    ' also refused when it would pass MaxValue.
                    Me._X1.Value = Offset + Me.JustifyByRaster(xtx1, RasterJustification.inPlatesX, JustificationMode.Nearest, Me._X1.MaxValue - Offset)

                End If
                EvaluateMaxAndMinValues()
            End SyncLock
        End Set
    End Property

    Public Property Y1() As MinMaxValue
        Get
            Return Me._Y1
        End Get
        Set(ByVal Value As MinMaxValue)
            ' Same mode checks and translating-service requirement as the X1 setter.
            Dim extension As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            If _AutomaticalArrangement Then
                Throw New NotSupportedException(String.Format(extension.Translate("{0} can not be set, when in automatic arrangement mode."), "Y1"))
            End If
            If _SymmetricalArrangement Then
                Throw New NotSupportedException(String.Format(extension.Translate("{0} can not be set, when in symmetrical arrangement mode."), "Y1"))
            End If
            extension = Nothing
            SyncLock _syncLock
                Me._Y1 = Value

                If InvolveRasterInY Or InvolveChannelAndRasterInY Then
                    ' Raster positions for Y1 start at the Y offset plus half the Y cutout, and
                    ' snapping stays within MaxValue.
                    Dim Offset As Double = Me.RasterOffsetY + Me.OutletCutoutSizeInY / 2
                    'Recalculate Y1 ausrichten.
                    Dim xty1 As Double = Me._Y1.Value - Offset  'ImprovementNumber = 24
                    Me._Y1.Value = Offset + Me.JustifyByRaster(xty1, RasterJustification.inPlatesY, JustificationMode.Nearest, Me._Y1.MaxValue - Offset)
                End If

                EvaluateMaxAndMinValues()
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' Distance from the last outlet, or the end of a continuous crosswise slot, to the far X wall.
    ''' </summary>
    Public ReadOnly Property X2() As Double
        Get
            ' A symmetrical layout without raster is centred, so X2 equals X1.
            If Me._SymmetricalArrangement And Not (InvolveRasterInX) And Not (InvolveChannelAndRasterInX) Then  'ImprovementNumber = 25
                Return Me.X1.Value
            ElseIf Me._outlet.Type = Zalnero.eOutletType.Slot _
                    And Me._SlotType = Zalnero.eSlotType.Continuous _
                    And Me._Orientation = Zalnero.eOrientation.Crosswise Then
                Return Me._roomWidthInX.Value - Me.ActiveL.Value - Me._X1.Value  'ImprovementNumber = 27
            Else
                ' Example: room 6, 3 outlets at spacing 2, X1 0.8 gives 6 - 4 - 0.8 = 1.2.
                Return Me._roomWidthInX.Value - (Me._ElementsInWidth.Value - 1) * Me.ValueOf(Me._distanceBetweenElementsInX) - Me._X1.Value
            End If
        End Get
    End Property

    ''' <summary>
    ''' Y counterpart of X2, using the active length for continuous slots along the room side.
    ''' </summary>
    Public ReadOnly Property Y2() As Double
        Get
            If Me._SymmetricalArrangement And Not (InvolveRasterInY) And Not (InvolveChannelAndRasterInY) Then 'ImprovementNumber = 21
                Return Me.Y1.Value
            ElseIf Me._outlet.Type = Zalnero.eOutletType.Slot _
                    And Me._SlotType = Zalnero.eSlotType.Continuous _
                    And Me._Orientation = Zalnero.eOrientation.AlongRoomSide Then
                Return Me._roomLengthInY.Value - Me.ActiveL.Value - Me._Y1.Value  'ImprovementNumber = 26
            Else
                Return Me._roomLengthInY.Value - (Me._ElementsInLength.Value - 1) * Me.ValueOf(Me._distanceBetweenElementsInY) - Me._Y1.Value
            End If
        End Get
    End Property

    ''' <summary>
    ''' The spacing across the rows: normally the X spacing, but for continuous slots along the room
    ''' side the rows run in Y, so B switches to SpanInY.
    ''' </summary>
    Public Property B() As MinMaxValue
        Get
            If Me.SlotType = Zalnero.eSlotType.Continuous And Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
                Return Me.SpanInY
            End If
            Return Me.SpanInX
        End Get
        Set(ByVal Value As MinMaxValue)
            SyncLock _syncLock
                If Me.SlotType = Zalnero.eSlotType.Continuous And Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
                    Me.SpanInY = Value
                Else
                    Me.SpanInX = Value
                End If
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' Counterpart of B: normally the Y spacing, switching to SpanInX for continuous slots along
    ''' the room side.
    ''' </summary>
    Public Property A() As MinMaxValue
        Get
            If Me.SlotType = Zalnero.eSlotType.Continuous And Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
                Return Me.SpanInX
            End If
            Return Me.SpanInY
        End Get
        Set(ByVal Value As MinMaxValue)
            SyncLock _syncLock
                If Me.SlotType = Zalnero.eSlotType.Continuous And Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
                    Me.SpanInX = Value
                Else
                    Me.SpanInY = Value
                End If
            End SyncLock
        End Set
    End Property
    ''' <summary>
    ''' Plain value, not serialized; CalculateSpacingInY reads it only in automatic mode.
    ''' </summary>
    Private _RealDistanceA As Double
    Public Property RealDistanceA() As Double
        Get
            Return _RealDistanceA
        End Get
        Set(ByVal Value As Double)
            _RealDistanceA = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain value, not serialized; CalculateSpacingInX reads it only in automatic mode.
    ''' </summary>
    Private _RealDistanceB As Double
    Public Property RealDistanceB() As Double
        Get
            Return _RealDistanceB
        End Get
        Set(ByVal Value As Double)
            _RealDistanceB = Value
        End Set
    End Property

    ''' <summary>
    ''' Technical representation on X
    ''' </summary>
    ''' <value>Double</value>
    ''' <returns>Double</returns>
    Public Property SpanInX() As MinMaxValue
        Get
            Return Me._distanceBetweenElementsInX
        End Get
        Private Set(ByVal Value As MinMaxValue)
            ' Replaces the MinMaxValue object, then moves its value to the nearest raster spacing
            ' not above its own MaxValue.
            SyncLock _syncLock
                Me._distanceBetweenElementsInX = Value
                Me._distanceBetweenElementsInX.Value = JustifyByRaster(Me._distanceBetweenElementsInX.Value,
                                                                       RasterJustification.inBetweenX,
                                                                       JustificationMode.Nearest,
                                                                       Me._distanceBetweenElementsInX.MaxValue)
                ' A default given with the value is snapped the same way and kept for SpacingInX,
                ' which builds new values around it.
                If Not Double.IsNaN(Me._distanceBetweenElementsInX.DefaultValue) Then
                    Me._DefaultSpanInX = JustifyByRaster(Me._distanceBetweenElementsInX.DefaultValue, RasterJustification.inBetweenX, JustificationMode.Nearest, Me._distanceBetweenElementsInX.MaxValue)
                End If
                ' Raster values and X1/Y1 must follow the spacing because both read it, and the
                ' bounds come last.
                Me.SetRasterArrangementValues()
                Me.CalculateX1andY1Values()
                Me.EvaluateMaxAndMinValues()
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' Technical representation on Y
    ''' </summary>
    ''' <value>Double</value>
    ''' <returns>Double</returns>
    Public Property SpanInY() As MinMaxValue
        Get
            Return Me._distanceBetweenElementsInY
        End Get
        Private Set(value As MinMaxValue)
            ' Same steps as the SpanInX setter, applied to the Y spacing.
            Me._distanceBetweenElementsInY = value
            Me._distanceBetweenElementsInY.Value = JustifyByRaster(Me._distanceBetweenElementsInY.Value,
                                                                   RasterJustification.inBetweenY,
                                                                   JustificationMode.Nearest,
                                                                   Me._distanceBetweenElementsInY.MaxValue)

            If Not Double.IsNaN(Me._distanceBetweenElementsInY.DefaultValue) Then
                Me._DefaultSpanInY = JustifyByRaster(Me._distanceBetweenElementsInY.DefaultValue, RasterJustification.inBetweenY, JustificationMode.Nearest, Me._distanceBetweenElementsInY.MaxValue)
            End If
            Me.SetRasterArrangementValues()
            Me.CalculateX1andY1Values()
            Me.EvaluateMaxAndMinValues()
        End Set
    End Property

    ''' <summary>
    ''' Spacing is recalculated before X1/Y1 because the centring uses (count - 1) × spacing.
    ''' </summary>
    Public Property ElementsInLength() As MinMaxValue
        Get
            Return Me._ElementsInLength
        End Get
        Set(ByVal Value As MinMaxValue)
            SyncLock _syncLock
                Me._ElementsInLength = Value
                Me.CalculateSpacingInY()
                Me.SetRasterArrangementValues()
                Me.CalculateX1andY1Values()
                Me.EvaluateMaxAndMinValues()
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' X counterpart of ElementsInLength, with the same order of recalculation.
    ''' </summary>
    Public Property ElementsInWidth() As MinMaxValue
        Get
            Return Me._ElementsInWidth
        End Get
        Set(ByVal Value As MinMaxValue)
            SyncLock _syncLock
                Me._ElementsInWidth = Value
                Me.CalculateSpacingInX()
                Me.SetRasterArrangementValues()
                Me.CalculateX1andY1Values()
                Me.EvaluateMaxAndMinValues()
            End SyncLock
        End Set
    End Property

    Public Property Orientation() As Zalnero.eOrientation
        Get
            Return Me._Orientation
        End Get
        Set(ByVal Value As Zalnero.eOrientation)
            SyncLock _syncLock
                If Not Me._Orientation = Value Then
                    ' A factor of 1 makes ActiveL start at the whole useable length of the new
                    ' axis.
                    Dim ScaleLength As Double = 1  'ImprovementNumber = 28
                    Me._Orientation = Value
                    ' A real change of orientation swaps which axis carries the slot length, so
                    ' counts, spacing and active length all start again from defaults.
                    Me.ResetNumberAndDistanceOfElements()
                    Me.SetRasterArrangementValues()
                    If Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
                        'Rotated mit select all
                        Me._ActiveL.Value = JustifyByRaster(LengthUseable * ScaleLength, RasterJustification.inPlatesY, JustificationMode.Nearest, Me.LengthUseable)
                    Else
                        'Rotated mit Select all
                        Me._ActiveL.Value = JustifyByRaster(WidthUseable * ScaleLength, RasterJustification.inPlatesX, JustificationMode.Nearest, Me.WidthUseable)
                    End If
                    Me.SetRasterArrangementValues()
                    Me.CalculateX1andY1Values()
                    ' Asymmetrical positions are snapped after the recalculation, since rotation
                    ' changes which axes carry plates.
                    If Me.AsymmetricalArrangement And (Me.InvolveRasterInX Or Me.InvolveRasterInY) Then
                        Me.FitX1andY1toRaster()
                    End If
                    Me.EvaluateMaxAndMinValues()
                End If
            End SyncLock
        End Set
    End Property

    Public Property SlotType() As Zalnero.eSlotType
        Get
            Return Me._SlotType
        End Get
        Set(ByVal Value As Zalnero.eSlotType)
            SyncLock _syncLock
                ' Runs even for an unchanged value, resetting counts and spacing each time.
                Me._SlotType = Value
                Me.ResetNumberAndDistanceOfElements()
                Me.CalculateX1andY1Values()
                Me.EvaluateMaxAndMinValues()
            End SyncLock
        End Set
    End Property

    Public Property AllowChoiceOfSlotType() As Boolean
        Get
            Return Me._AllowChoiceOfSlotType
        End Get
        Set(ByVal Value As Boolean)
            Me._AllowChoiceOfSlotType = Value
        End Set
    End Property
    Public Property Width() As MinMaxValue
        Get
            If _Raster IsNot Nothing Then
                ' Reads the raster width without using it; the room width object is what the
                ' getter returns.
                Dim test = _Raster.Width
            End If
            Return Me._roomWidthInX
        End Get
        Set(ByVal Value As MinMaxValue)
            SyncLock _syncLock
                ' The room width is mirrored into the raster so both describe the same room.
                Me._roomWidthInX = Value
                If Me._Raster IsNot Nothing Then
                    Me._Raster.Width = Value
                End If
                If _AutomaticalArrangement = True Then
                    ' In automatic mode only continuous crosswise slots depend directly on the
                    ' width; their active length follows the new maximum.
                    If _SlotType = Zalnero.eSlotType.Continuous And _Orientation = Zalnero.eOrientation.Crosswise Then _ActiveL.Value = MaxActiveL()
                Else
                    ' Manual mode cuts the count to what fits, recomputes the spacing from width
                    ' and count, and cuts the active length to its new maximum on whole plates.
                    _ElementsInWidth.Value = Math.Min(Me._ElementsInWidth.Value, MaxElementsInX)
                    Me.CalculateSpacingInX()
                    If _SlotType = Zalnero.eSlotType.Continuous And _Orientation = Zalnero.eOrientation.Crosswise Then Me._ActiveL.Value = 'ImprovementNumber = 32
                     JustifyByRaster(Math.Min(_ActiveL.Value, MaxActiveL()), RasterJustification.inPlatesX, JustificationMode.Nearest, WidthUseable)  'ImprovementNumber = 31

                End If
                Me.CalculateX1andY1Values()
                Me.EvaluateMaxAndMinValues()
            End SyncLock
        End Set
    End Property

    Public Property Length() As MinMaxValue
        Get
            Return Me._roomLengthInY
        End Get
        Set(ByVal Value As MinMaxValue)
            ' Y counterpart of the Width setter, mirroring the length into the raster.
            Me._roomLengthInY = Value
            If Me._Raster IsNot Nothing Then
                Me._Raster.Length = Value
            End If
            If _AutomaticalArrangement = True Then
                If _SlotType = Zalnero.eSlotType.Continuous And _Orientation = Zalnero.eOrientation.AlongRoomSide Then
                    _ActiveL.Value = MaxActiveL() 'ImprovementNumber = 28
                End If
            Else
                _ElementsInLength.Value = Math.Min(Me._ElementsInLength.Value, MaxElementsInY())
                Me.CalculateSpacingInY()
                If _SlotType = Zalnero.eSlotType.Continuous And _Orientation = Zalnero.eOrientation.AlongRoomSide Then Me._ActiveL.Value = 'ImprovementNumber = 31
                    JustifyByRaster(Math.Min(_ActiveL.Value, MaxActiveL()), RasterJustification.inPlatesY, JustificationMode.Nearest, LengthUseable)
            End If
            Me.CalculateX1andY1Values()
            Me.EvaluateMaxAndMinValues()
        End Set
    End Property

    Public Property ActiveL() As MinMaxValue
        Get
            Return Me._ActiveL
        End Get
        Set(ByVal Value As MinMaxValue)
            SyncLock _syncLock
                Me._ActiveL = Value
                ' The active length is snapped to whole plates along the slot's own axis, nearest,
                ' and never beyond the useable extent.
                If Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
                    Me._ActiveL.Value = JustifyByRaster(_ActiveL.Value,
                                                        RasterJustification.inPlatesY, JustificationMode.Nearest, LengthUseable) 'ImprovementNumber = 33
                Else
                    Me._ActiveL.Value = JustifyByRaster(_ActiveL.Value,
                                                        RasterJustification.inPlatesX, JustificationMode.Nearest, WidthUseable)

                End If
                Me.CalculateX1andY1Values()
                Me.EvaluateMaxAndMinValues()
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' Continuous slots multiply the run length by the number of runs: 9.6 with one run gives 9.6.
    ''' Discrete outlets multiply the outlet's active length by both counts: 1.2 on a 2 × 3 grid
    ''' gives 7.2.
    ''' </summary>
    Public ReadOnly Property TotalActiveL() As Double
        Get
            If Me.OutletType = Zalnero.eOutletType.Slot AndAlso Me.SlotType = Zalnero.eSlotType.Continuous Then
                If Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
                    Return Me.ActiveL.Value * Me.ElementsInWidth.Value
                Else
                    Return Me.ActiveL.Value * Me.ElementsInLength.Value
                End If
            Else
                Return Me._outlet.ActiveLength * Me.ElementsInLength.Value * Me.ElementsInWidth.Value
            End If
        End Get
    End Property

    Public Sub ClearOutletSize()
        ' No recalculation follows; later calls see the fallback sizes, and IsShowCaseOnly becomes
        ' True.
        Me._outlet.Unset()
    End Sub

    'Channel outlet width
    Public Property OutletWidth() As Double
        Get
            ' Fixed AlongRoomSide with X always selects the width branch of Outlet.Size, so this
            ' reads the width whatever the current orientation.
            Return Me._outlet.Size(Direction.X, Zalnero.eOrientation.AlongRoomSide, Raster.IsArrangementRaster()) 'Scheinbar immer aufruf für - () nicht erlaubt
        End Get
        Set(ByVal Value As Double)

            ' On an arrangement raster the number of whole plates between channels is kept while
            ' the channel width changes.
            SyncLock _syncLock
                Dim nMasterNumber As Integer = 0
                Dim dMasterValue As Double = 0

                If Raster.IsArrangementRaster = True Then
                    dMasterValue = If(_Orientation = Zalnero.eOrientation.AlongRoomSide, Me.Raster.SizeX.Value, Me.Raster.SizeY.Value)
                    ' Plates between channels before the change; CInt rounds to nearest: spacing
                    ' 1.5, old width 0.3, plate 0.6 gives 2.
                    nMasterNumber = CInt((Me.ValueOf(A) - Me._outlet.MaxOrRealSize(Direction.X, Zalnero.eOrientation.AlongRoomSide)) / dMasterValue)
                End If

                Me._outlet.Width = Value
                If Raster.IsArrangementRaster = True Then
                    ' New spacing is the same plates plus the new width: 2 × 0.6 + 0.4 = 1.6, then
                    ' snapped to the nearest channel spacing.
                    Me.A.Value = dMasterValue * nMasterNumber + Value
                    If Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
                        Me.A.Value = JustifyByRaster(A.Value, RasterJustification.inBetweenX, JustificationMode.Nearest)  'ImprovementNumber = 33
                    Else
                        Me.A.Value = JustifyByRaster(A.Value, RasterJustification.inBetweenY, JustificationMode.Nearest) 'ImprovementNumber = 33
                    End If
                    ' Reassigning A sends it through the SpanInX or SpanInY setter, which snaps
                    ' again, stores the default and evaluates bounds.
                    Me.A = Me.A
                End If
                Me.SetRasterArrangementValues()
                Me.EvaluateMaxAndMinValues()
                Me.CalculateX1andY1Values()
            End SyncLock
        End Set
    End Property

    'Channel outlet length
    Public Property OutletLength() As Double
        Get
            ' Fixed Crosswise with X always selects the length branch of Outlet.Size, so this
            ' reads the length whatever the current orientation.
            Return Me._outlet.Size(Direction.X, Zalnero.eOrientation.Crosswise, Raster.IsArrangementRaster()) 'Scheinbar immer aufruf für - () nicht erlaubt
        End Get
        Set(ByVal Value As Double)

            SyncLock _syncLock
                ' Unlike the width, a new length leaves the spacing unchanged; only bounds and
                ' X1/Y1 are updated.
                Me._outlet.Length = Value
                Me.EvaluateMaxAndMinValues()
                Me.CalculateX1andY1Values()
            End SyncLock
        End Set
    End Property

    Public ReadOnly Property MaximumSerialDistance() As Double
        Get
            Return Me._restrictions.MaxSerialDistance
        End Get
    End Property

    Public ReadOnly Property MaximumParallelDistance() As Double
        Get
            Return Me._restrictions.MaxParallelDistance
        End Get
    End Property

    Public ReadOnly Property MinimumSerialDistance() As Double
        Get
            Return Me._restrictions.MinSerialDistance
        End Get
    End Property

    Public ReadOnly Property MinimumParallelDistance() As Double
        Get
            Return Me._restrictions.MinParallelDistance
        End Get
    End Property

    Public Property AutomaticalArrangement() As Boolean
        Get
            Return Me._AutomaticalArrangement
        End Get
        Set(ByVal Value As Boolean)
            SyncLock _syncLock
                If Not Me._AutomaticalArrangement = Value Then
                    ' Acts only on a real change of mode.
                    Me._AutomaticalArrangement = Value
                    If Me._AutomaticalArrangement = True Then
                        ' Fields are written directly rather than through their setters, so those
                        ' setters' own resets do not run in between.
                        Me._SymmetricalArrangement = True   'ImprovementNumber = 34
                        If Me.OutletType = Zalnero.eOutletType.Slot Then
                            Me._SlotType = Zalnero.eSlotType.Continuous 'ImprovementNumber = 35
                            Me._Orientation = Zalnero.eOrientation.AlongRoomSide 'ImprovementNumber = 36
                        Else
                            Me._SlotType = Zalnero.eSlotType.None   'ImprovementNumber = 35
                            Me._Orientation = Zalnero.eOrientation.None 'ImprovementNumber = 36
                        End If
                    End If
                    ' Counts and spacing are reset on every switch, so manual mode starts from the
                    ' default grid or single run.
                    Me.ResetNumberAndDistanceOfElements()
                    Me._ActiveL.Value = MaxActiveL()
                    Me.CalculateX1andY1Values()
                    Me.EvaluateMaxAndMinValues()
                End If
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' Runs through the SlotType and Orientation setters, so each triggers its own recalculation;
    ''' the Orientation setter acts only if AlongRoomSide was not already set.
    ''' </summary>
    Private Sub ResetSlotTypeAndOrientation()
        If Me._outlet.Type = Zalnero.eOutletType.Slot Then
            Me.SlotType = Zalnero.eSlotType.Continuous
        Else
            Me.SlotType = Zalnero.eSlotType.Concrete
        End If
        Me.Orientation = Zalnero.eOrientation.AlongRoomSide
    End Sub

    ''' <summary>
    ''' Sets the default counts and active length for the current type, slot type and orientation,
    ''' then the spacing.
    ''' </summary>
    Private Sub ResetNumberAndDistanceOfElements()
        If Me.OutletType = Zalnero.eOutletType.Slot AndAlso Me.SlotType = Zalnero.eSlotType.Continuous Then
            If Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
                ' One continuous run along the length: one in X, no count in Y, and an active
                ' length of the whole room length snapped to the nearest plate, capped at the
                ' useable length.
                Me._ElementsInWidth.Value = 1
                Me._ElementsInLength.Value = Double.NaN
                Me._ActiveL.Value = JustifyByRaster(Me._roomLengthInY.Value, 'ImprovementNumber = 37
                    RasterJustification.inPlatesY, JustificationMode.Nearest, Me.LengthUseable)
            Else
                ' One continuous run across the width: no count in X, one in Y, active length from
                ' the room width capped at the useable width.
                Me._ElementsInWidth.Value = Double.NaN
                Me._ElementsInLength.Value = 1
                Me._ActiveL.Value = JustifyByRaster(Me._roomWidthInX.Value, 'ImprovementNumber = 38
                    RasterJustification.inPlatesX, JustificationMode.Nearest, Me.WidthUseable)
            End If
        Else
            ' Discrete outlets start as a 2 × 2 grid without an active length.
            Me._ElementsInWidth.Value = 2                                                                                             'ImprovementNumber = 39
            Me._ElementsInLength.Value = 2        'ImprovementNumber = 39
            Me._ActiveL.Value = Double.NaN
        End If
        ' Spacing comes last because it depends on the counts just set.
        Me.CalculateSpacingInX() '  Spacing business
        Me.CalculateSpacingInY() '  Spacing business
    End Sub

    Public Property SymmetricalArrangement() As Boolean
        Get
            Return Me._SymmetricalArrangement
        End Get
        Set(ByVal Value As Boolean)
            SyncLock _syncLock
                ' Acts only on a real change; X1/Y1 are recomputed before the bounds.
                If Not Me._SymmetricalArrangement = Value Then
                    Me._SymmetricalArrangement = Value
                    Me.CalculateX1andY1Values()
                    Me.EvaluateMaxAndMinValues()
                End If
            End SyncLock
        End Set
    End Property

    '''<returns>Real Size, as the size is on the raster or if it is automaticaly arranged</returns>
    Private ReadOnly Property OutletSizeInX() As Double
        Get
            ' Uses the current orientation, unlike OutletWidth and OutletLength.
            Return Me._outlet.Size(Direction.X, Me._Orientation, Raster.IsArrangementRaster())
        End Get
    End Property

    '''<returns>Real Size, as the size is on the raster or if it is automaticaly arranged</returns>
    Private ReadOnly Property OutletSizeInY() As Double
        Get
            Return Me._outlet.Size(Direction.Y, Me._Orientation, Raster.IsArrangementRaster())
        End Get
    End Property

    '''<returns>Real Size, as the size is on the raster or if it is automaticaly arranged</returns>
    Public ReadOnly Property OutletCutoutSizeInX() As Double
        Get
            ' On a plate raster the opening covers whole plates, so the size is rounded up: 0.3 on
            ' 0.625 plates gives 0.625, 0.7 gives 1.25.
            If Me.InvolveRasterInX Then
                Return Me.JustifyByRaster(Me.OutletSizeInX, RasterJustification.inPlatesX, JustificationMode.GreaterOrEqual)
            Else
                Return Me.OutletSizeInX
            End If
        End Get
    End Property

    Public ReadOnly Property OutletCutoutSizeInY() As Double
        Get
            If Me.InvolveRasterInY Then
                ' Y counterpart: rounded up to whole plates when plates apply in Y.
                Return Me.JustifyByRaster(Me.OutletSizeInY, RasterJustification.inPlatesY, JustificationMode.GreaterOrEqual)
            Else
                Return Me.OutletSizeInY
            End If
        End Get
    End Property

    ''' <summary>
    ''' Outlet size is set in velocity 
    ''' </summary>
    ''' <value>boolean </value>
    ''' <returns>isShowCaseOnly</returns>
    Public ReadOnly Property IsShowCaseOnly() As Boolean
        Get
            ' True unless both length and width are stored.
            Return Not Me._outlet.IsSet()
        End Get
    End Property

    ''' <summary>
    ''' Plates govern X for room, custom and arrangement rasters, except on an arrangement raster
    ''' with channels along the room side, where InvolveChannelAndRasterInX applies instead; the two
    ''' are never both True.
    ''' </summary>
    Private ReadOnly Property InvolveRasterInX() As Boolean
        Get
            If Me._Raster IsNot Nothing AndAlso {Zalnero.eRaster.RoomRaster, Zalnero.eRaster.CustomRaster, Zalnero.eRaster.ArrangementRaster}.Contains(_Raster.Type) AndAlso
               (Not Me._Raster.IsArrangementRaster() Or (Me._Raster.IsArrangementRaster() And Not Me.Orientation = Zalnero.eOrientation.AlongRoomSide)) Then
                Return True
            End If
            Return False
        End Get
    End Property

    Private ReadOnly Property InvolveRasterInY() As Boolean
        Get
            ' Y counterpart: on an arrangement raster plates govern Y unless the channels run
            ' crosswise.
            If Me._Raster IsNot Nothing AndAlso {Zalnero.eRaster.RoomRaster, Zalnero.eRaster.CustomRaster, Zalnero.eRaster.ArrangementRaster}.Contains(_Raster.Type) AndAlso
               (Not Me._Raster.IsArrangementRaster Or (Me._Raster.IsArrangementRaster And Not Me.Orientation = Zalnero.eOrientation.Crosswise)) Then
                Return True
            End If
            Return False
        End Get
    End Property

    Private ReadOnly Property InvolveChannelAndRasterInX() As Boolean
        Get
            ' True only for an arrangement raster with channels along the room side, where X
            ' positions follow channels rather than plates.
            If Me._Raster IsNot Nothing AndAlso
               Me._Raster.IsArrangementRaster() AndAlso
               Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
                Return True
            End If
            Return False
        End Get
    End Property

    Private ReadOnly Property InvolveChannelAndRasterInY() As Boolean
        Get
            ' True only for an arrangement raster with crosswise channels, where Y positions
            ' follow channels.
            If Me._Raster IsNot Nothing AndAlso
               Me._Raster.IsArrangementRaster() AndAlso
               Me.Orientation = Zalnero.eOrientation.Crosswise Then
                Return True
            End If
            Return False
        End Get
    End Property

    Private ReadOnly Property WidthUseable() As Double
        Get
            ' Width between the margins: room 6 with margins 0.4 each gives 5.2.
            Return Me._roomWidthInX.Value - Me.MarginLeft - Me.MarginRight
        End Get
    End Property

    Private ReadOnly Property LengthUseable() As Double
        Get
            ' Length between the bottom and top margins.
            Return Me._roomLengthInY.Value - Me.MarginBottom - Me.MarginTop
        End Get
    End Property

    Private ReadOnly Property RasterOffsetX() As Double
        Get
            ' No raster, a NoRaster type or a NaN offset all mean no offset.
            If (Me._Raster Is Nothing) OrElse
               (Me._Raster.Type = Zalnero.eRaster.NoRaster) _
            OrElse (Double.IsNaN(Me._Raster.OffsetX.Value)) Then
                Return 0
            ElseIf Me.InvolveChannelAndRasterInX Then
                ' A channel raster centres the channel group: room 6, 3 channels at spacing 1.8
                ' and width 0.3 span 3.9, leaving 2.1; whole plates of 0.6 take 1.8, and half the
                ' remaining 0.3 gives an offset of 0.15.
                Dim ArrangementWidth As Double = Me.ValueOf(Me._distanceBetweenElementsInX) * (Me._ElementsInWidth.Value - 1) + Me.OutletSizeInX
                Dim FreeWidth As Double = Me._roomWidthInX.Value - ArrangementWidth
                Return DblRound((FreeWidth - Me.JustifyByRaster(FreeWidth, RasterJustification.inPlatesX, JustificationMode.LessOrEqual)) / 2)
            Else
                Return DblRound(Me._Raster.OffsetX.Value)
            End If
        End Get
    End Property

    Private ReadOnly Property RasterOffsetY() As Double
        Get
            If (Me._Raster Is Nothing) OrElse
               (Me._Raster.Type = Zalnero.eRaster.NoRaster) _
            OrElse (Double.IsNaN(Me._Raster.OffsetY.Value)) Then
                Return 0
            ElseIf Me.InvolveChannelAndRasterInY Then
                Dim ArrangementLength As Double = Me.ValueOf(Me._distanceBetweenElementsInY) * (Me._ElementsInLength.Value - 1) + Me.OutletSizeInY
                Dim FreeLength As Double = Me._roomLengthInY.Value - ArrangementLength
                Return DblRound((FreeLength - Me.JustifyByRaster(FreeLength, RasterJustification.inPlatesY, JustificationMode.LessOrEqual)) / 2)
            Else
                Return DblRound(Me._Raster.OffsetY.Value)
            End If
        End Get
    End Property

    Private ReadOnly Property RasterOffcutX() As Double
        Get
            ' An arrangement raster is centred, so its offcut equals its offset.
            If Me._Raster.IsArrangementRaster Then
                Return Me.RasterOffsetX
            ElseIf Me.InvolveRasterInX Then
                ' Partial plate at the far wall: room 6 minus offset 0.1 leaves 5.9, which holds 9
                ' plates of 0.625 (5.625), so the offcut is 0.275.
                Dim FitToRaster As Double = Me.JustifyByRaster(Me._roomWidthInX.Value - Me._Raster.OffsetX.Value,
                RasterJustification.inPlatesX, JustificationMode.LessOrEqual)
                Return DblRound(Me._roomWidthInX.Value - Me._Raster.OffsetX.Value - FitToRaster)
            ElseIf Me.InvolveChannelAndRasterInX Then
                Return 0
            End If
            Return 0
        End Get
    End Property

    Private ReadOnly Property RasterOffcutY() As Double
        Get
            ' Y counterpart of RasterOffcutX, using the length and the Y offset.
            If Me._Raster.IsArrangementRaster Then
                Return Me.RasterOffsetY
            ElseIf Me.InvolveRasterInY Then
                Dim FitToRaster As Double = Me.JustifyByRaster(Me._roomLengthInY.Value - Me._Raster.OffsetY.Value,
                RasterJustification.inPlatesY, JustificationMode.LessOrEqual)
                Return DblRound(Me._roomLengthInY.Value - Me._Raster.OffsetY.Value - FitToRaster)
            ElseIf Me.InvolveChannelAndRasterInY Then
                Return 0
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Technical representation on X Transfers SpanInX to RasterDimension
    ''' </summary>
    ''' <returns>MinMaxValue</returns>
    Public Property SpacingInX() As MinMaxValue
        Get
            Dim nValue As Double
            Dim nMinValue As Double
            Dim nMaxValue As Double
            ' A NaN spacing passes through with its bounds in length units.
            If Double.IsNaN(Me._distanceBetweenElementsInX.Value) Then
                nValue = Me._distanceBetweenElementsInX.Value
                nMinValue = Me._distanceBetweenElementsInX.MinValue
                nMaxValue = Me._distanceBetweenElementsInX.MaxValue
            ElseIf Me.InvolveRasterInX Then
                ' Plate count, rounded to nearest: 1.25 on 0.625 plates gives 2.
                nValue = CInt(Me._distanceBetweenElementsInX.Value / Me._Raster.SizeX.Value)
                nMinValue = CInt(Me._distanceBetweenElementsInX.MinValue / Me._Raster.SizeX.Value)
                nMaxValue = CInt(Me._distanceBetweenElementsInX.MaxValue / Me._Raster.SizeX.Value)
            ElseIf Me.InvolveChannelAndRasterInX Then
                ' Channel raster: the gap in plates after removing the outlet, so 1.6 with width
                ' 0.4 on 0.6 plates gives 2.
                nValue = CInt((Me._distanceBetweenElementsInX.Value - Me.OutletSizeInX) / Me._Raster.SizeX.Value)
                nMinValue = CInt((Me._distanceBetweenElementsInX.MinValue - Me.OutletSizeInX) / Me._Raster.SizeX.Value)
                nMaxValue = CInt((Me._distanceBetweenElementsInX.MaxValue - Me.OutletSizeInX) / Me._Raster.SizeX.Value)
            Else
                nValue = Me._distanceBetweenElementsInX.Value
                nMinValue = Me._distanceBetweenElementsInX.MinValue
                nMaxValue = Me._distanceBetweenElementsInX.MaxValue
            End If
            ' A new object is returned on every read, with the current value as default, so
            ' changes to it take effect only when written back through the setter.
            Return New MinMaxValue(nValue, nMinValue, nMaxValue, nValue)
        End Get
        Set(value As MinMaxValue)
            ' Converts plate counts back to lengths: 2 plates of 0.625 give 1.25, plus the outlet
            ' size on a channel raster; without a raster the value is passed on unchanged.
            Dim nRealValue As Double
            If Double.IsNaN(value.Value) Then
                nRealValue = value.Value
            ElseIf Me.InvolveRasterInX Then
                nRealValue = value.Value * Me._Raster.SizeX.Value
            ElseIf Me.InvolveChannelAndRasterInX Then
                nRealValue = value.Value * Me._Raster.SizeX.Value + Me.OutletSizeInX
            End If

            If Me.InvolveRasterInX Then
                ' The stored default span replaces the default of the incoming value, and the
                ' SpanInX setter then snaps and evaluates.
                Me.SpanInX = New MinMaxValue(nRealValue, value.MinValue * Me._Raster.SizeX.Value, value.MaxValue * Me._Raster.SizeX.Value, Me._DefaultSpanInX)
            ElseIf Me.InvolveChannelAndRasterInX Then
                Me.SpanInX = New MinMaxValue(nRealValue, value.MinValue * Me._Raster.SizeX.Value + Me.OutletSizeInX, value.MaxValue * Me._Raster.SizeX.Value + Me.OutletSizeInX, Me._DefaultSpanInX)
            Else
                Me.SpanInX = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Technical representation on Y Transfers SpanInY to RasterDimension
    ''' </summary>
    ''' <returns>MinMaxValue</returns>
    Public Property SpacingInY() As MinMaxValue
        Get
            Dim nValue As Double
            Dim nMinValue As Double
            Dim nMaxValue As Double
            ' Y counterpart of SpacingInX: NaN passes through, otherwise the spacing is shown in
            ' plates or as a channel gap in plates.
            If Double.IsNaN(Me._distanceBetweenElementsInY.Value) Then
                nValue = Me._distanceBetweenElementsInY.Value
                nMinValue = Me._distanceBetweenElementsInY.MinValue
                nMaxValue = Me._distanceBetweenElementsInY.MaxValue
            ElseIf Me.InvolveRasterInY Then
                nValue = CInt(Me._distanceBetweenElementsInY.Value / Me._Raster.SizeY.Value)
                nMinValue = CInt(Me._distanceBetweenElementsInY.MinValue / Me._Raster.SizeY.Value)
                nMaxValue = CInt(Me._distanceBetweenElementsInY.MaxValue / Me._Raster.SizeY.Value)
            ElseIf Me.InvolveChannelAndRasterInY Then
                nValue = CInt((Me._distanceBetweenElementsInY.Value - Me.OutletSizeInY) / Me._Raster.SizeY.Value)
                nMinValue = CInt((Me._distanceBetweenElementsInY.MinValue - Me.OutletSizeInY) / Me._Raster.SizeY.Value)
                nMaxValue = CInt((Me._distanceBetweenElementsInY.MaxValue - Me.OutletSizeInY) / Me._Raster.SizeY.Value)
            Else
                nValue = Me._distanceBetweenElementsInY.Value
                nMinValue = Me._distanceBetweenElementsInY.MinValue
                nMaxValue = Me._distanceBetweenElementsInY.MaxValue
            End If
            Return New MinMaxValue(nValue, nMinValue, nMaxValue, nValue)
        End Get
        Set(value As MinMaxValue)
            Dim nRealValue As Double
            ' Y counterpart of the SpacingInX setter, converting plates back to lengths through
            ' SpanInY.
            If Double.IsNaN(value.Value) Then
                nRealValue = value.Value
            ElseIf Me.InvolveRasterInY Then
                nRealValue = value.Value * Me._Raster.SizeY.Value
            ElseIf Me.InvolveChannelAndRasterInY Then
                nRealValue = value.Value * Me._Raster.SizeY.Value + Me.OutletSizeInY
            End If
            If Me.InvolveRasterInY Then
                Me.SpanInY = New MinMaxValue(nRealValue, value.MinValue * Me._Raster.SizeY.Value, value.MaxValue * Me._Raster.SizeY.Value, Me._DefaultSpanInY)
            ElseIf Me.InvolveChannelAndRasterInY Then
                Me.SpanInY = New MinMaxValue(nRealValue, value.MinValue * Me._Raster.SizeY.Value + Me.OutletSizeInY, value.MaxValue * Me._Raster.SizeY.Value + Me.OutletSizeInY, Me._DefaultSpanInY)
            Else
                Me.SpanInY = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the unit in which SpacingInx is shown (Volume) 
    ''' </summary>
    ''' <returns>eUnit (if the Arrangementtype is on a raster unit is given in Raster unit, if it is without raster Volume (m³)</returns>
    Public ReadOnly Property SpacingUnitInX() As Tools.Interchange.clsUnits.eUnit
        Get
            ' Raster units whenever plates or channels govern X, otherwise technical units.
            If Me.InvolveRasterInX Or Me.InvolveChannelAndRasterInX Then
                Return Tools.Interchange.clsUnits.eUnit.Raster
            Else
                Return Tools.Interchange.clsUnits.eUnit.TechnicalUnit
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the unit in which SpacingInY is shown 
    ''' </summary>
    ''' <returns>eUnit (if the Arrangementtype is on a raster unit is given in Raster unit, if it is without raster Volume (m³)</returns>
    Public ReadOnly Property SpacingUnitInY() As Tools.Interchange.clsUnits.eUnit
        Get
            If Me.InvolveRasterInY Or Me.InvolveChannelAndRasterInY Then
                Return Tools.Interchange.clsUnits.eUnit.Raster
            Else
                Return Tools.Interchange.clsUnits.eUnit.TechnicalUnit
            End If
        End Get
    End Property

    ''' <summary>
    ''' Technical representation on X transfers X1 to RasterDimension
    ''' </summary>
    ''' <returns>MinMaxValue</returns>
    Public Property OffsetInX() As MinMaxValue
        Get
            Dim nValue As Double
            Dim nMinValue As Double
            Dim nMaxValue As Double
            ' X1 expressed as plates after the raster offset, and for discrete outlets also after
            ' half the cutout: X1 1.0, offset 0.1, cutout 0.6 and plate 0.6 give 1.
            If Double.IsNaN(Me._X1.Value) Then
                nValue = Me._X1.Value
                nMaxValue = Me._X1.MaxValue
                nMinValue = Me._X1.MinValue
            ElseIf Me.InvolveRasterInX Or Me.InvolveChannelAndRasterInX Then
                If Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.Crosswise Then
                    nValue = CInt((Me._X1.Value - Me.RasterOffsetX) / Me._Raster.SizeX.Value)
                    nMinValue = CInt((Me._X1.MinValue - Me.RasterOffsetX) / Me._Raster.SizeX.Value)
                    nMaxValue = CInt((Me._X1.MaxValue - Me.RasterOffsetX) / Me._Raster.SizeX.Value)
                Else
                    nValue = CInt((Me._X1.Value - Me.RasterOffsetX - Me.OutletCutoutSizeInX / 2) / Me._Raster.SizeX.Value)
                    nMinValue = CInt((Me._X1.MinValue - Me.RasterOffsetX - Me.OutletCutoutSizeInX / 2) / Me._Raster.SizeX.Value)
                    nMaxValue = CInt((Me._X1.MaxValue - Me.RasterOffsetX - Me.OutletCutoutSizeInX / 2) / Me._Raster.SizeX.Value)
                End If
            End If
            If Me.InvolveRasterInX Or Me.InvolveChannelAndRasterInX Then
                Return New MinMaxValue(nValue, nMinValue, nMaxValue, nValue)
            Else
                ' Without a raster in X the X1 field object is returned as it is.
                Return Me._X1
            End If
        End Get
        Set(value As MinMaxValue)
            Dim nRealValue As Double
            Dim nRealMinValue As Double
            Dim nRealMaxValue As Double
            ' Converts plates back to a length and writes through the X1 property, so the same
            ' mode checks and raster snapping apply.
            If Double.IsNaN(value.Value) Then
                nRealValue = value.Value
            ElseIf Me.InvolveRasterInX Or Me.InvolveChannelAndRasterInX Then
                If Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.Crosswise Then
                    nRealValue = value.Value * Me._Raster.SizeX.Value + Me.RasterOffsetX
                    nRealMinValue = value.MinValue * Me._Raster.SizeX.Value + Me.RasterOffsetX
                    nRealMaxValue = value.MaxValue * Me._Raster.SizeX.Value + Me.RasterOffsetX
                Else
                    nRealValue = value.Value * Me._Raster.SizeX.Value + Me.RasterOffsetX + Me.OutletCutoutSizeInX / 2
                    nRealMinValue = value.MinValue * Me._Raster.SizeX.Value + Me.RasterOffsetX + Me.OutletCutoutSizeInX / 2
                    nRealMaxValue = value.MaxValue * Me._Raster.SizeX.Value + Me.RasterOffsetX + Me.OutletCutoutSizeInX / 2
                End If
            End If
            If Me.InvolveRasterInX Or Me.InvolveChannelAndRasterInX Then
                Me.X1 = New MinMaxValue(nRealValue, nRealMinValue, nRealMaxValue, nRealValue)
            Else
                Me.X1 = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Technical representation on Y transfers Y1 to RasterDimension
    ''' </summary>
    ''' <returns>MinMaxValue</returns>
    Public Property OffsetInY() As MinMaxValue
        Get
            Dim nValue As Double
            Dim nMinValue As Double
            Dim nMaxValue As Double
            ' Y counterpart of OffsetInX, counting plates after the Y offset and, for discrete
            ' outlets, half the Y cutout.
            If Double.IsNaN(Me._Y1.Value) Then
                nValue = Me._Y1.Value
                nMaxValue = Me._Y1.MaxValue
                nMinValue = Me._Y1.MinValue
            ElseIf Me.InvolveRasterInY Or Me.InvolveChannelAndRasterInY Then
                If Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.AlongRoomSide Then
                    nValue = CInt((Me._Y1.Value - Me.RasterOffsetY) / Me._Raster.SizeY.Value)
                    nMinValue = CInt((Me._Y1.MinValue - Me.RasterOffsetY) / Me._Raster.SizeY.Value)
                    nMaxValue = CInt((Me._Y1.MaxValue - Me.RasterOffsetY) / Me._Raster.SizeY.Value)
                Else
                    nValue = CInt((Me._Y1.Value - Me.RasterOffsetY - Me.OutletCutoutSizeInY / 2) / Me._Raster.SizeY.Value)
                    nMinValue = CInt((Me._Y1.MinValue - Me.RasterOffsetY - Me.OutletCutoutSizeInY / 2) / Me._Raster.SizeY.Value)
                    nMaxValue = CInt((Me._Y1.MaxValue - Me.RasterOffsetY - Me.OutletCutoutSizeInY / 2) / Me._Raster.SizeY.Value)
                End If
            End If
            If Me.InvolveRasterInY Or Me.InvolveChannelAndRasterInY Then
                Return New MinMaxValue(nValue, nMinValue, nMaxValue, nValue)
            Else
                Return Me._Y1
            End If
        End Get
        Set(value As MinMaxValue)
            Dim nRealValue As Double
            Dim nRealMinValue As Double
            Dim nRealMaxValue As Double
            ' Y counterpart of the OffsetInX setter, writing through the Y1 property.
            If Double.IsNaN(value.Value) Then
                nRealValue = value.Value
            ElseIf Me.InvolveRasterInY Or Me.InvolveChannelAndRasterInY Then
                If Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.AlongRoomSide Then
                    nRealValue = value.Value * Me._Raster.SizeY.Value + Me.RasterOffsetY
                    nRealMinValue = value.MinValue * Me._Raster.SizeY.Value + Me.RasterOffsetY
                    nRealMaxValue = value.MaxValue * Me._Raster.SizeY.Value + Me.RasterOffsetY
                Else
                    nRealValue = value.Value * Me._Raster.SizeY.Value + Me.RasterOffsetY + Me.OutletCutoutSizeInY / 2
                    nRealMinValue = value.MinValue * Me._Raster.SizeY.Value + Me.RasterOffsetY + Me.OutletCutoutSizeInY / 2
                    nRealMaxValue = value.MaxValue * Me._Raster.SizeY.Value + Me.RasterOffsetY + Me.OutletCutoutSizeInY / 2
                End If
            End If
            If Me.InvolveRasterInY Or Me.InvolveChannelAndRasterInY Then
                Me.Y1 = New MinMaxValue(nRealValue, nRealMinValue, nRealMaxValue, nRealValue)
            Else
                Me.Y1 = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Technical representation of active length (velocity_nozzle * active width / spacing) transfers active length to RasterDimension
    ''' </summary>
    ''' <returns>MinMaxValue</returns>
    Public Property MountingLenght() As MinMaxValue
        Get
            ' Dimension: Raster
            If Me.InvolveRasterInX And Me.Orientation = Zalnero.eOrientation.Crosswise Then
                ' Active length as a floored whole-plate count with a minimum of 1: 3.75 on 0.625
                ' plates gives 6.
                Return New MinMaxValue((Me._ActiveL.Value / Me._Raster.SizeX.Value).GetFloor, 1,
                                       (Me._ActiveL.MaxValue / Me._Raster.SizeX.Value).GetFloor,
                                       (Me._ActiveL.Value / Me._Raster.SizeX.Value).GetFloor)
            ElseIf Me.InvolveRasterInY And Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
                Return New MinMaxValue((Me._ActiveL.Value / Me._Raster.SizeY.Value).GetFloor, 1,
                                       (Me._ActiveL.MaxValue / Me._Raster.SizeY.Value).GetFloor,
                                       (Me._ActiveL.Value / Me._Raster.SizeY.Value).GetFloor)
            End If
            Return Me._ActiveL
        End Get
        Set(value As MinMaxValue)
            ' Dimension: Raster
            If Me.InvolveRasterInX And Me.Orientation = Zalnero.eOrientation.Crosswise Then
                ' Plates back to length: 6 plates of 0.625 give 3.75, after which the ActiveL
                ' setter snaps and evaluates.
                Me.ActiveL = New MinMaxValue(value.Value * Me._Raster.SizeX.Value,
                                             value.MinValue * Me._Raster.SizeX.Value,
                                             value.MaxValue * Me._Raster.SizeX.Value,
                                             value.Value * Me._Raster.SizeX.Value)
            ElseIf Me.InvolveRasterInY And Me.Orientation = Zalnero.eOrientation.AlongRoomSide Then
                Me.ActiveL = New MinMaxValue(value.Value * Me._Raster.SizeY.Value,
                                             value.MinValue * Me._Raster.SizeY.Value,
                                             value.MaxValue * Me._Raster.SizeY.Value,
                                             value.Value * Me._Raster.SizeY.Value)
            Else
                Me.ActiveL = value
            End If

        End Set
    End Property

#Region "BusinessLogic"

    Public ReadOnly Property AreSlotsConcrete() As Boolean
        Get
            Return Me.OutletType = Zalnero.eOutletType.Slot And Me.SlotType = Zalnero.eSlotType.Concrete
        End Get
    End Property

    Public ReadOnly Property AreSlotsContinuous() As Boolean
        Get
            Return Me.OutletType = Zalnero.eOutletType.Slot And Me.SlotType = Zalnero.eSlotType.Continuous
        End Get
    End Property

    Public ReadOnly Property IsOrientationLengthwise() As Boolean
        Get
            Return Me._Orientation = Zalnero.eOrientation.AlongRoomSide
        End Get
    End Property

    Public ReadOnly Property IsOrientationWidthwise() As Boolean
        Get
            Return Me._Orientation = Zalnero.eOrientation.Crosswise
        End Get
    End Property

    Public ReadOnly Property BRelevant() As Boolean
        Get
            ' False when manual mode has at most one outlet across, with a NaN count read as 0, or
            ' for a continuous crosswise slot, which has no X spacing.
            Return Not ((Not Me._AutomaticalArrangement And Me.ValueOf(Me._ElementsInWidth) <= 1) Or (Me._outlet.Type = Zalnero.eOutletType.Slot And Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.Crosswise))  'ImprovementNumber = 41
        End Get
    End Property

    Public ReadOnly Property ARelevant() As Boolean
        Get
            ' False when manual mode has at most one outlet along Y, with a NaN count read as 0,
            ' or for a continuous slot along the room side.
            Return Not ((Not Me._AutomaticalArrangement And Me.ValueOf(Me._ElementsInLength) <= 1) Or (Me._outlet.Type = Zalnero.eOutletType.Slot And Me._SlotType = Zalnero.eSlotType.Continuous And Me._Orientation = Zalnero.eOrientation.AlongRoomSide))  'ImprovementNumber = 42
        End Get
    End Property

    Public ReadOnly Property ManuellArrangement() As Boolean
        Get
            Return Not Me._AutomaticalArrangement
        End Get
    End Property

    Public ReadOnly Property AsymmetricalArrangement() As Boolean
        Get
            Return Not Me._SymmetricalArrangement
        End Get
    End Property

#End Region

End Class
