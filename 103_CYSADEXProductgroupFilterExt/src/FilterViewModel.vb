' Wraps one IFilter_Casting item for display. Most values pass straight through from the item.
' Dimensions are parsed from the nominal size text, a total volume flow is derived from a
' per-frame value, and frame counts are rendered as whole, half and quarter fractions.
' FilterVolumeflow, Price and Ordercode are the only settable state, and every other property is
' read from the wrapped item on each access.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.Models.Interfaces
Imports System.Text
Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Settings

Public Class FilterViewModel

    Private _item As IFilter_Casting
    Private _filterVolumeflow As Double

    Public Sub New(item As IFilter_Casting)
        _item = item
    End Sub

    Public ReadOnly Property Variante As String
        Get
            Return _item.Variant
        End Get
    End Property
    Public ReadOnly Property Nenngroesse As String
        Get
            Return _item.NominalSize
        End Get
    End Property

    ''' <summary>
    ''' NominalSize is read as width x height x depth, so "600x300x400" gives Width 600, Height 300
    ''' and Depth 400. Text with fewer parts, or with parts that are not numbers, makes these
    ''' getters throw.
    ''' </summary>
    Public ReadOnly Property Width As Integer
        Get
            Return CInt(_item.NominalSize.Split("x"c)(0))
        End Get
    End Property

    Public ReadOnly Property Height As Integer
        Get
            Return CInt(_item.NominalSize.Split("x"c)(1))
        End Get
    End Property

    Public ReadOnly Property Depth As Integer
        Get
            Return CInt(_item.NominalSize.Split("x"c)(2))
        End Get
    End Property

    ''' <summary>
    ''' Converts InternalVolumeflow into the system of units currently chosen in the settings, which
    ''' are read anew on each access, and passes the result through GetFloor.
    ''' </summary>
    Public Overridable ReadOnly Property Volumeflow As Integer
        Get
            Return New Tools.Interchange.clsUnits(ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut).Value(InternalVolumeflow, Tools.Interchange.clsUnits.eUnit.Volumeflow).GetFloor()
        End Get
    End Property

    Public ReadOnly Property InternalVolumeflow As Double
        Get
            ' Zero frame counts mean the item is counted by casings instead. With FilterVolumeflow
            ' 1000, Horizontal 2 and Vertical 1.5 give 3000, both counts zero with Casing 3 give
            ' 3000, and all three zero give 1000.
            If _item.Horizontal = 0 And _item.Vertical = 0 Then
                If _item.Casing = 0 Then
                    Return FilterVolumeflow
                End If
                Return FilterVolumeflow * _item.Casing
            End If
            Return FilterVolumeflow * _item.Horizontal * _item.Vertical
        End Get
    End Property

    ''' <summary>
    ''' Per-frame volume flow set from outside. It stays 0 until assigned, so InternalVolumeflow is
    ''' 0 before that.
    ''' </summary>
    Public Property FilterVolumeflow As Double
        Get
            Return _filterVolumeflow
        End Get
        Set(value As Double)
            _filterVolumeflow = value
        End Set
    End Property

    Public ReadOnly Property FramesTotal As String
        Get
            Return GetFramesProductAsString(_item.Vertical, _item.Horizontal)
        End Get
    End Property

    Public ReadOnly Property FramesVertical As String
        Get
            Return GetFramesAsString(_item.Vertical)
        End Get
    End Property

    Public ReadOnly Property FramesHorizontally As String
        Get
            Return GetFramesAsString(_item.Horizontal)
        End Get
    End Property

    Public ReadOnly Property NumberFramesVertical As Double
        Get
            Return _item.Vertical
        End Get
    End Property

    Public ReadOnly Property NumberFramesHorizontally As Double
        Get
            Return _item.Horizontal
        End Get
    End Property

    Public ReadOnly Property Weight As Double
        Get
            Return _item.Weight
        End Get
    End Property

    Public ReadOnly Property FilterWidth As Integer
        Get
            Return _item.FilterWidth
        End Get
    End Property

    Public ReadOnly Property FilterHeight As Integer
        Get
            Return _item.FilterHeight
        End Get
    End Property

    Public ReadOnly Property FilterDepth As Integer
        Get
            Return _item.FilterDepth
        End Get
    End Property

    Public ReadOnly Property Casings As Integer
        Get
            Return _item.Casing
        End Get
    End Property

    ''' <summary>
    ''' The fractional part is written as a count of halves: 2.5 gives "2 + 1/2", 0.5 gives "1/2"
    ''' and 0 gives an empty string.
    ''' </summary>
    Private Function GetFramesAsString(value As Double) As String
        Dim fullgrid = Math.Floor(value)
        Dim halfgrid = value Mod 1

        Dim str = New StringBuilder()
        If fullgrid > 0 Then
            str.Append(fullgrid)
        End If

        If halfgrid > 0 AndAlso fullgrid > 0 Then
            str.Append(" + ")
        End If


        If halfgrid > 0 Then
            str.Append(halfgrid * 2).Append("/2")
        End If

        Return str.ToString()
    End Function

    ''' <summary>
    ''' Splits the frame area into whole, half and quarter frames. Vertical 2.5 and Horizontal 3.5
    ''' give full 6, half 2.5 and nonValues 0.25, which is written as "6 + 5/2 + 1/4" and adds up to
    ''' 8.75.
    ''' </summary>
    Private Function GetFramesProductAsString(ByVal v1 As Double, ByVal v2 As Double) As String
        Dim v11 As Double = Math.Floor(v1)
        Dim v22 As Double = Math.Floor(v2)

        Dim h1 As Double = v1 Mod 1
        Dim h2 As Double = v2 Mod 1

        Dim full As Double = v11 * v22
        Dim half As Double = (v11 * h2) + (v22 * h1)
        Dim nonValues As Double = h1 * h2


        Dim str = New StringBuilder()

        If full > 0 Then
            str.Append(full)
        End If

        If half > 0 AndAlso full > 0 Then
            str.Append(" + ")
        End If

        If half > 0 Then
            str.Append(half * 2).Append("/2")
        End If

        If nonValues > 0 Then
            If half > 0 OrElse full > 0 Then
                str.Append(" + ")
            End If
        End If

        If nonValues > 0 Then
            str.Append(nonValues * 4).Append("/4")
        End If

        Return str.ToString()
    End Function

    Public Property Price As String = String.Empty
    Public Property Ordercode As IOrderCode = Nothing
End Class
