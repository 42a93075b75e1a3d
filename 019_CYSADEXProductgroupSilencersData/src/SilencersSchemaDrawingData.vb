' Turns a silencer product description into drawing data: overall dimensions, splitter thickness,
' slot width and a list of per-section dimension records for when the unit is divided. The
' IProduct constructor reads dimensions from order-code options and technical properties.
' GetAttenuatorPartDrawingData then resets the shared _h/_l/_w fields to one whole section, and
' GetPartsSizes overwrites them with split sizes. FillParts turns each first/second pair into a
' one- or two-element array, and every combination of those arrays becomes an
' AttenuatorPartDrawingData entry. The constructor reads those same fields afterwards for the
' part-height array, so that step must follow building the list.
Imports CYSADEX.Business.Product
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Common
Imports CYSADEX.Common.Models
Imports System.Collections.Generic
Imports CYSADEX.Core.Model

Public Class SilencersSchemaDrawingData

    ''' <summary>
    ''' True for the listed series ids; these read splitter thickness and width from part 02 instead
    ''' of part 01 and the Width property.
    ''' </summary>
    Private _newThicknessLocation As Boolean
    Private _attenuatorParts As New List(Of AttenuatorPartDrawingData)
    Private _withCasing As Boolean
    Private _width, _height As Single
    Private _partHeight() As Integer
    Private _length As Single
    Private _splitterThickness As Single
    Private _splitters As Single
    Private _slotWidth As Single
    ''' <summary>
    ''' First and second section size along height, length and width; a second value of 0 means that
    ''' axis is not split.
    ''' </summary>
    Private _h1Value As Integer
    Private _h2Value As Integer
    Private _l1Value As Integer
    Private _l2Value As Integer
    Private _w1Value As Integer
    Private _w2Value As Integer
    Public RotationX As String = "20"
    Public RotationY As String = "20"

    ''' <summary>
    ''' Builds an unsplit unit: the part-height array holds only the full height, _splitters is left
    ''' unset and the part list stays empty. Slot width example: width 1000, 4 splitters of 100
    ''' gives (1000 - 400) / 4 = 150.
    ''' </summary>
    Public Sub New(width As Single, height As Single, length As Single, splitterAmount As Integer, splitterThickness As Single, withCasing As Boolean)

        Me._withCasing = withCasing
        Me._width = width
        Me._height = height
        ReDim _partHeight(0)
        _partHeight(0) = height
        Me._length = length
        Me._splitterThickness = splitterThickness
        _slotWidth = (width - splitterThickness * splitterAmount) / splitterAmount
    End Sub


    Public Sub New(genericProduct As IProduct)
        _newThicknessLocation = {1653, 1654, 1697, 1698, 1700, 1746, 1736}.Contains(genericProduct.Ordercode.SerieId)
        ' Part 02 carries height in option 02 and length in option 03; Integer.Parse throws if a
        ' presentation is not numeric.
        Dim height = genericProduct.Ordercode.GetPart("02")
        _height = Integer.Parse(height.GetOption("02").CurrentPresentation)
        _length = Integer.Parse(height.GetOption("03").CurrentPresentation)
        _withCasing = Not genericProduct.Ordercode.ProductType.Equals("Splitter")
        'slotwidth property 2494 is from H-part of ordercode that is not the slot width
        Dim SlotWidth = genericProduct.TechnicalPropertiesByIdDict(PropertiesPool.SlotWidth)
        If _newThicknessLocation Then
            _splitterThickness = Integer.Parse(height.GetOption("05").CurrentPresentation)
            If height.GetOption("04") IsNot Nothing Then
                _width = Integer.Parse(height.GetOption("04").CurrentPresentation)
            Else
                _width = _splitterThickness
            End If
            _slotWidth = 0
            RotationX = "20"
            RotationY = "60"
            ' Replaces the casing flag set above: true only when the second character of
            ' SerieAlias is "S" and part 01 option 01 has signature key "none".
            _withCasing = (genericProduct.Ordercode.SerieAlias(1) = "S" AndAlso genericProduct.Ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey = "none")
        Else
            _splitterThickness = Integer.Parse(genericProduct.Ordercode.GetPart("01").GetOption("01").CurrentPresentation)
            _width = CInt(genericProduct.TechnicalPropertiesByIdDict(PropertiesPool.Width).Value)
            _slotWidth = CInt(If(Double.IsNaN(SlotWidth.Value), 0, SlotWidth.Value))
        End If
        ' Runs after either branch, so the slot width handed to every part comes from the
        ' technical property, with NaN read as 0.
        _slotWidth = CInt(If(Double.IsNaN(SlotWidth.Value), 0, SlotWidth.Value))
        _splitters = CInt(genericProduct.TechnicalPropertiesByIdDict(PropertiesPool.Splitters).Value)

        ' Reads _width, _height, _length, _splitters and _splitterThickness, so every assignment
        ' above must come first.
        _attenuatorParts = GetAttenuatorPartDrawingData(genericProduct)

        ReDim _partHeight(0)
        FillParts(_partHeight, _height, _h1Value, _h2Value)


    End Sub

    ''' <summary>
    ''' Overwrites every existing element with value without resizing.
    ''' </summary>
    Private Sub FillArray(ByRef array() As Integer, value As Integer)
        For i As Integer = 0 To array.Length - 1
            array(i) = value
        Next
    End Sub

    ''' <summary>
    ''' Expects an array with at least one element and produces one entry, or two when restValue is
    ''' positive; value is not read.
    ''' </summary>
    Private Sub FillParts(ByRef array() As Integer, value As Integer, mainValue As Integer, restValue As Integer)
        array(0) = mainValue
        If restValue > 0 Then
            ReDim Preserve array(1)
            array(1) = restValue

        End If
    End Sub

    ''' <summary>
    ''' Widths up to 2400 are not split. With an even splitter count the width is halved, e.g. 3000
    ''' gives 1500. With an odd count, whole splitter+slot pitches are rounded up into the first
    ''' section: 3000 wide, 5 splitters of 200 gives slot 400, ceiling(5/2) = 3 pitches of 600, so
    ''' 1800.
    ''' </summary>
    Private Function GetWidth(partsCount As Integer) As Integer
        Dim total As Single = _width
        Dim amountSplitters As Integer = _splitters
        Dim splitterThick As Single = _splitterThickness
        Dim slotWidth As Double = Math.Round((total - (splitterThick * amountSplitters)) / amountSplitters)
        If total <= 2400 Then
            Return total
        ElseIf (amountSplitters And 1) = 0 Then
            Return Math.Floor(total / partsCount)
        Else
            Dim quotient = Math.Ceiling(amountSplitters / partsCount)
            Return Math.Ceiling(quotient * (splitterThick + slotWidth))
        End If
    End Function

    ''' <summary>
    ''' Second width section: 0 when no width split applies or the first section already covers the
    ''' width. With an odd count it is the remainder (3000 - 1800 = 1200); with an even count it
    ''' repeats the first.
    ''' </summary>
    Private Function GetWidth2(prevWidth As Integer) As Integer
        If _width <= 2400 OrElse prevWidth >= CInt(_width) Then
            Return 0
        End If
        If (CInt(_splitters) And 1) = 1 Then
            Return _width - prevWidth
        End If
        Return prevWidth
    End Function

    ''' <summary>
    ''' Rounds each section length up to a multiple of 250: length 1800 over 2 gives 900/250 + 0.499
    ''' = 4.099, which rounds to 4, so 1000. An exact 1000 gives 4.499, which still rounds to 4.
    ''' </summary>
    Private Function GetLength(partsCount As Integer) As Integer
        Return (CInt(Math.Round(_length / partsCount / 250 + 0.499) * 250))
    End Function

    Private Sub GetPartsSizes(genericProduct As IProduct)
        If _withCasing Then

            ' Codes 1 to 7 combine width, height and length splits; any other code keeps the
            ' whole-unit defaults set by the caller.
            Select Case CInt(genericProduct.TechnicalPropertiesByIdDict(PropertiesPool.AttenuatorSubdividedCode).Value)
                '1-W
                Case 1
                    _w1Value = GetWidth(2)
                '2-H
                Case 2
                    _h1Value = Math.Floor(_height / 2)
                    '3-H . W
                Case 3
                    _h1Value = Math.Floor(_height / 2)
                    _w1Value = GetWidth(2)
                '4-L
                Case 4
                    _l1Value = GetLength(2)
                '5-L/W
                Case 5
                    _l1Value = GetLength(2)
                    _w1Value = GetWidth(2)

                '6-L/H
                Case 6
                    _l1Value = GetLength(2)
                    _h1Value = Math.Floor(_height / 2)
                '7-L/H/W
                Case 7
                    _l1Value = GetLength(2)
                    _h1Value = Math.Floor(_height / 2)
                    _w1Value = GetWidth(2)
            End Select
            _w2Value = GetWidth2(_w1Value)
            _l2Value = _length - _l1Value
            ' The second height section repeats the first half rather than taking height - h1,
            ' e.g. height 1201 gives 600 and 600.
            _h2Value = If(CInt(_height) = _h1Value, 0, _h1Value)
        Else
            ' Without casing, width is never split. Height over 2500 is halved, and length is
            ' split only when height is not.
            _h1Value = If(_height > 2500, Math.Floor(_height / 2), _height)
            _h2Value = If(CInt(_height) = _h1Value, 0, _h1Value)
            ' Example: height 1600, length 2000 gives l1 1000 and l2 1000; height 2600 keeps the
            ' full length.
            _l1Value = If(_height > 2500, _length, If(_length > 2500, Math.Floor(_length / 2), If(_length > 1500 AndAlso _length <= 3000 AndAlso _height > 1500, Math.Floor(_length / 2), _length)))
            _l2Value = CInt(_length) - _l1Value
        End If
    End Sub

    Private Function GetAttenuatorPartDrawingData(genericProduct As IProduct) As List(Of AttenuatorPartDrawingData)
        Dim partWidth As Integer = _width
        ' A zero width falls back to splitter thickness as the width of a single section.
        If partWidth = 0 Then partWidth = _splitterThickness

        ' Whole-unit defaults that GetPartsSizes may overwrite; a second value of 0 makes
        ' FillParts produce a single entry.
        _l1Value = _length
        _l2Value = 0
        _h1Value = _height
        _h2Value = 0
        _w1Value = partWidth
        _w2Value = 0
        'fill the main arrays with values for parts including whether one part is subdivided
        GetPartsSizes(genericProduct)

        Dim parts(0), lengths(0), widths(0) As Integer

        FillParts(parts, _height, _h1Value, _h2Value)
        FillParts(lengths, _length, _l1Value, _l2Value)
        FillParts(widths, partWidth, _w1Value, _w2Value)

        Dim splitters(0) As Integer : ReDim splitters(widths.Length - 1)

        'set the number of splitters for each width part
        For se As Integer = 0 To widths.Length - 1
            ' Splitters are shared in proportion to section width and converted to Integer, e.g.
            ' 1800 and 1200 of 3000 with 5 splitters give 3 and 2.
            splitters(se) = If(_width = 0, _splitters, widths(se) / _width * _splitters)
        Next

        Dim attenuatorParts As New List(Of AttenuatorPartDrawingData)
        ' Cartesian product ordered height, then length, then width, giving up to 8 parts; all
        ' share thickness and slot width.
        For p As Integer = 0 To parts.Length - 1
            For l As Integer = 0 To lengths.Length - 1
                For w As Integer = 0 To widths.Length - 1
                    attenuatorParts.Add(New AttenuatorPartDrawingData(widths(w), parts(p), lengths(l), splitters(w), _splitterThickness, _slotWidth))
                Next
            Next
        Next

        Return attenuatorParts
    End Function

    ' Wird noch nicht benötigt
    Public Sub New(ordercode As SilencersOrderCode)
        ' A split order code yields one part per split product's order code, otherwise a single
        ' part.
        If ordercode.IsSplit Then
            Dim ordercodes = ordercode.OrderCodesOfSplitProducts()
            For Each productOrdercode As SilencersOrderCode In ordercodes
                _attenuatorParts.Add(New AttenuatorPartDrawingData(productOrdercode))
            Next
        Else
            _attenuatorParts.Add(New AttenuatorPartDrawingData(ordercode))
        End If
        ' Part heights come from the order code, using the second element of
        ' SplitSizePartsForSplitters.
        _partHeight = ordercode.PartSizesInHeight(ordercode.Height, ordercode.SplitSizePartsForSplitters()(1))
        _height = ordercode.Height
        _width = ordercode.Width
        _length = ordercode.Length
        ' Casing unless the second character of the series is "K", compared case-insensitively;
        ' needs a series of at least two characters.
        _withCasing = (ordercode.Serie.Substring(1, 1).ToUpperInvariant() <> "K")
        _splitterThickness = ordercode.SplitterThickness
        _slotWidth = ordercode.SlotWidth
    End Sub

    ''' <summary>
    ''' Returns the internal list itself, so changes made by callers show up in this object.
    ''' </summary>
    Public ReadOnly Property AttenuatorParts As List(Of AttenuatorPartDrawingData)
        Get
            Return _attenuatorParts
        End Get
    End Property

    Public ReadOnly Property WithCasing As Boolean
        Get
            Return _withCasing
        End Get
    End Property

    Public ReadOnly Property Width As Single
        Get
            Return _width
        End Get
    End Property

    Public ReadOnly Property Height As Single
        Get
            Return _height
        End Get
    End Property

    Public ReadOnly Property PartHeight() As Integer()
        Get
            Return _partHeight
        End Get
    End Property

    Public ReadOnly Property Length As Single
        Get
            Return _length
        End Get
    End Property

    Public ReadOnly Property SplitterThickness As Single
        Get
            Return _splitterThickness
        End Get
    End Property

    Public ReadOnly Property SlotWidth As Single
        Get
            Return _slotWidth
        End Get
    End Property

End Class

''' <summary>
''' Dimensions and splitter layout of one section of the unit.
''' </summary>
Public Class AttenuatorPartDrawingData

    Private _length As Single
    Private _width As Single
    Private _height As Single
    Private _slotWidth As Single
    Private _splitterAmount As Integer
    Private _splitterThickness As Single
    Private _withCasing As Boolean

    Public Sub New(width As Single, height As Single, length As Single, splitterAmount As Integer, splitterThickness As Single, slotWidth As Single)
        _length = length
        _width = width
        _height = height

        _splitterAmount = splitterAmount
        _splitterThickness = splitterThickness
        _slotWidth = slotWidth

    End Sub

    Public Sub New(ordercode As SilencersOrderCode)
        _length = ordercode.Length
        _width = ordercode.Width
        _height = ordercode.Height

        ' Defaults of one splitter and thickness 100 remain whenever the order code's values do
        ' not parse.
        _splitterAmount = 1
        _splitterThickness = 100
        Dim amount As Integer
        Dim thickness As Single
        If Integer.TryParse(ordercode.SplitterAmount(), amount) Then _splitterAmount = amount
        If Single.TryParse(ordercode.SplitterThickness(), thickness) Then _splitterThickness = thickness
        _slotWidth = ordercode.SlotWidth()
    End Sub




    ''' <summary>
    ''' _Length and the other mixed-case names refer to the lowercase fields, since Visual Basic
    ''' names are case-insensitive.
    ''' </summary>
    Public ReadOnly Property Length As Single
        Get
            Return _Length
        End Get
    End Property

    Public ReadOnly Property Width As Single
        Get
            Return _Width
        End Get
    End Property

    Public ReadOnly Property Height As Single
        Get
            Return _Height
        End Get
    End Property

    Public ReadOnly Property SlotWidth As Single
        Get
            Return _SlotWidth
        End Get
    End Property

    Public ReadOnly Property SplitterAmount As Integer
        Get
            Return _SplitterAmount
        End Get
    End Property

    Public ReadOnly Property SplitterThickness As Single
        Get
            Return _SplitterThickness
        End Get
    End Property

End Class
