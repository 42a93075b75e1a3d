' Models a rectangular grid laid over a surface of Width by Length, with cell pitch X and Y and an
' offset that centres the leftover strip on each side. Each Width, Length, X or Y setter
' recomputes its axis offset whenever the pitch is above zero. The Type setter loads the preset
' pitch for a raster type. PlatesInX and PlatesInY then count whole cells that fit a given extent
' after the offset.
Imports System.Runtime.Serialization

<DataContract()>
<Serializable()>
Public Class RasterClass

#Region "member"
    ''' <summary>
    ''' Fields are serialized directly, so DataContract deserialization restores the stored offsets
    ''' without running the setters that would otherwise recompute them.
    ''' </summary>
    <DataMember()> Private _OffSetX As Double
    <DataMember()> Private _OffsetManuell As Boolean
    <DataMember()> Private _OffsetY As Double
    <DataMember()> Private _Type As Tools.Zalnero.eRaster
    <DataMember()> Private _X As Double
    <DataMember()> Private _Y As Double
    <DataMember()> Private _length As Double
    <DataMember()> Private _width As Double
#End Region

    Sub New()

    End Sub

    Public Sub New(_RasterType As Tools.Zalnero.eRaster, width As Double, length As Double)
        ' Type is assigned first, while width and length are still 0, so any offsets it computes
        ' come out as 0. Setting Width and Length last recomputes the offsets from the real size.
        ' The Type setter gives TriangularVarial no pitch, so the 0.625 assigned below is its only
        ' default.
        Type = _RasterType
        Select Case _RasterType
            Case Tools.Zalnero.eRaster.Rectangular, Tools.Zalnero.eRaster.Random
                X = 0
                Y = 0
            Case Tools.Zalnero.eRaster.TriangularScale5
                X = 0.6
                Y = 0.6
            Case Tools.Zalnero.eRaster.TriangularScale8, Tools.Zalnero.eRaster.TriangularVarial
                X = 0.625
                Y = 0.625
        End Select
        _OffsetManuell = False
        Me.Width = width
        Me.Length = length
    End Sub

#Region "Property"
    Public Property Length As Double
        Get
            Return _length
        End Get
        Set(value As Double)
            _length = value
            If _Y > 0.0 Then
                ' The offset is half the unused remainder: length 2.0 with pitch 0.6 fits
                ' Int(3.33) = 3 cells (1.8), leaving 0.2, so the offset is 0.1.
                _OffsetY = (_length - Int(_length / _Y) * _Y) / 2.0
            End If
        End Set
    End Property

    Public Property OffSetX As Double
        Get
            Return _OffSetX
        End Get
        Set(value As Double)
            _OffSetX = value
        End Set
    End Property

    Public Property OffSetY As Double
        Get
            Return _OffsetY
        End Get
        Set(value As Double)
            _OffsetY = value
        End Set
    End Property

    Public Property OffsetManuell As Boolean
        Get
            Return _OffsetManuell
        End Get
        Set(value As Boolean)
            _OffsetManuell = value
        End Set
    End Property

    Default ReadOnly Property PlatesInX(dValue As Double) As Integer
        Get
            ' Counts whole cells after the offset: dValue 2.0, offset 0.1 and pitch 0.6 give
            ' Floor(3.17) = 3. With pitch 0 the quotient is infinite or NaN, and CInt throws
            ' OverflowException. Because the property is Default, raster(d) reads it.
            Return CInt(Math.Floor((dValue - _OffSetX) / _X))
        End Get
    End Property

    ReadOnly Property PlatesInY(dValue As Double) As Integer
        Get
            Return CInt(Math.Floor((dValue - _OffsetY) / _Y))
        End Get
    End Property

    Public Property Type As Tools.Zalnero.eRaster
        Get
            Return _Type
        End Get
        Set(value As Tools.Zalnero.eRaster)
            _Type = value
            Select Case _Type
                ' Zeroes the pitch but leaves the previous offsets as they were.
                Case Tools.Zalnero.eRaster.Rectangular, Tools.Zalnero.eRaster.Random
                    _X = 0
                    _Y = 0
                Case Tools.Zalnero.eRaster.TriangularScale5
                    _X = 0.6
                    _Y = 0.6
                    _OffSetX = (_width - Int(_width / _X) * _X) / 2.0
                    _OffsetY = (_length - Int(_length / _Y) * _Y) / 2.0
                Case Tools.Zalnero.eRaster.TriangularScale8
                    _X = 0.625
                    _Y = 0.625
                    _OffSetX = (_width - Int(_width / _X) * _X) / 2.0
                    _OffsetY = (_length - Int(_length / _Y) * _Y) / 2.0
                ' Keeps whatever pitch is already set and only recomputes the offsets from it.
                Case Tools.Zalnero.eRaster.TriangularVarial
                    ' das Offset darf nie durch 0 dividieren, führt zu Fehler!
                    If _X > 0.0 Then
                        _OffSetX = (_width - Int(_width / _X) * _X) / 2.0
                    End If

                    If _Y > 0.0 Then
                        _OffsetY = (_length - Int(_length / _Y) * _Y) / 2.0
                    End If
            End Select
        End Set
    End Property

    Public Property Width As Double
        Get
            Return _width
        End Get
        Set(value As Double)
            _width = value
            ' While a pitch is set, the offset is recomputed on every change and overwrites a
            ' manually set offset, whatever OffsetManuell holds.
            If _X > 0.0 Then
                _OffSetX = (_width - Int(_width / _X) * _X) / 2.0
            End If
        End Set
    End Property

    Public Property X As Double
        Get
            Return _X
        End Get
        Set(value As Double)
            _X = value
            If _X > 0.0 Then
                _OffSetX = (_width - Int(_width / _X) * _X) / 2.0
            End If
        End Set
    End Property

    Public Property Y As Double
        Get
            Return _Y
        End Get
        Set(value As Double)
            _Y = value
            If _Y > 0.0 Then
                _OffsetY = (_length - Int(_length / _Y) * _Y) / 2.0
            End If
        End Set
    End Property
#End Region


    <Obsolete("REFACTOR", True)>
    Public Function GetCopy() As RasterClass
        ' The constructor recomputes offsets from the size. Copying the fields afterwards
        ' therefore carries manually set offsets and pitches over unchanged. Obsolete with True
        ' turns any call into a compile error.
        Dim ret As New RasterClass(_Type, _width, _length)
        ret._width = _width
        ret._length = _length
        ret._OffSetX = _OffSetX
        ret._OffsetY = _OffsetY
        ret._X = _X
        ret._Y = _Y
        Return ret
    End Function
End Class
