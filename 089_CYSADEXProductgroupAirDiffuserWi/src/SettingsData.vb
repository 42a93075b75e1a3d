' Holds the wizard's settings as one serializable object made of enum choices, flags, strings,
' counts and MinMaxValue ranges. Each range ending in ForChange is the writable stored value. A
' matching read-only property builds a new MinMaxValue from it through CopyMinMaxValue, so callers
' read a separate object. Grid column order and width live in two Int32 arrays. Indexed properties
' grow those arrays when written and return -1 where no entry exists.
Imports CYSADEX.Core

Imports Interchange = Tools.Interchange
Imports CYSADEX.Productgroup.AirDiffuser.Lib

''' <summary>
''' Serializable covers the backing fields of the auto-properties and the two arrays; the read-only
''' copy properties have no fields of their own, so nothing extra is stored for them.
''' </summary>
<Serializable()> _
Public Class SettingsData

    Public Property AirDirection As Tools.Zalnero.eAirDirection
    Public Property AirVolumeFlowDiffuser As MinMaxValue
    Public Property AirVolumeFlowSlotDiffuser As MinMaxValue
    Public Property Frontface As Tools.Zalnero.eFrontFaceDesign
    Public Property SoundPowerlevel As MinMaxValue
    Public Property Spigot As Tools.Zalnero.eSpigotPosition
    Public Property SpigotDiameter As Tools.Zalnero.eSpigotDiameter

    Public Property A As MinMaxValue
    Public Property ActiveL As MinMaxValue
    Public Property AirChangeRateForChange As MinMaxValue
    Public Property AirVelocityTargetValueForChange As MinMaxValue
    Public Property AutomaticArrangement As Boolean
    Public Property B As MinMaxValue
    Public Property BlowOutDirection As Tools.Zalnero.eBlowOutDirection
    ''' <summary>
    ''' Accessed through ColumnDisplayIndex and ColumnWidth; both arrays stay Nothing until the
    ''' first write to an index.
    ''' </summary>
    Public Property XColumnsDisplayIndex As Int32()
    Public Property XColumnsWidth As Int32()
    Public Property DiffuserType() As Interchange.OrderCode.eProductGroupType
    Public Property EN15251 As Boolean
    Public Property EN15251_Category As String
    Public Property FilterMethode As Int32
    Public Property HeightForChange As MinMaxValue
    Public Property LengthForChange As MinMaxValue
    Public Property NumberOfResults As String
    Public Property NumberOfSlots As MinMaxValue
    Public Property NumbersOfDiffusers As Int32
    Public Property Raster As RasterClass
    Public Property RoomAirTemperatureForChange As MinMaxValue
    Public Property Roomabsorbation As Double
    Public Property SortColumn As String
    Public Property SortColumnOrder As String
    Public Property SoundPowerLevelTargetValueForChange As MinMaxValue
    Public Property SupplyAirTemperatureForChange As MinMaxValue
    Public Property SymmetricalArrangement As Boolean
    Public Property TypeOfSpace As String
    Public Property WidthForChange As MinMaxValue

    Public Property WizardMethode As Int32

#Region "Copy-Properties (ohne set)"

    ''' <summary>
    ''' Each get builds a new object, so changing the result leaves AirChangeRateForChange
    ''' untouched; lasting changes must be written to the ForChange property, and the same holds for
    ''' every copy property below.
    ''' </summary>
    Public ReadOnly Property AirChangeRate As MinMaxValue
        Get

            Return CopyMinMaxValue(AirChangeRateForChange)

        End Get
    End Property

    Public ReadOnly Property AirVelocityTargetValue As MinMaxValue
        Get

            Return CopyMinMaxValue(AirVelocityTargetValueForChange)

        End Get
    End Property

    Public ReadOnly Property RoomAirTemperature As MinMaxValue
        Get

            Return CopyMinMaxValue(RoomAirTemperatureForChange)

        End Get
    End Property

    Public ReadOnly Property SoundPowerLevelTargetValue As MinMaxValue
        Get

            Return CopyMinMaxValue(SoundPowerLevelTargetValueForChange)

        End Get
    End Property

    Public ReadOnly Property SupplyAirTemperature As MinMaxValue
        Get

            Return CopyMinMaxValue(SupplyAirTemperatureForChange)

        End Get
    End Property

    Public ReadOnly Property Height As MinMaxValue
        Get

            Return CopyMinMaxValue(HeightForChange)

        End Get
    End Property

    Public ReadOnly Property Length As MinMaxValue
        Get

            Return CopyMinMaxValue(LengthForChange)

        End Get
    End Property

    Public ReadOnly Property Width As MinMaxValue
        Get

            Return CopyMinMaxValue(WidthForChange)

        End Get
    End Property

    ''' <summary>
    ''' As the Default property, it lets an instance be indexed directly as settings(i). The getter
    ''' returns -1 when the array is Nothing or index lies outside 0 to Length-1.
    ''' </summary>
    Default Public Property ColumnDisplayIndex(ByVal index As Int32) As Integer

        Get

            If (Me.XColumnsDisplayIndex Is Nothing OrElse index < 0 OrElse index >= Me.XColumnsDisplayIndex.Length) Then

                Return -1

            Else

                Return Me.XColumnsDisplayIndex(index)

            End If

        End Get

        Set(value As Integer)

            If (Me.XColumnsDisplayIndex Is Nothing OrElse index >= Me.XColumnsDisplayIndex.Length) Then

                ' ReDim Preserve grows the array to index+1 elements and keeps the old entries.
                ' For example, with length 3, setting index 5 gives length 6, and slots 3 and 4
                ' hold 0, which the getter then returns instead of -1.
                ReDim Preserve Me.XColumnsDisplayIndex(index)

            End If

            Me.XColumnsDisplayIndex(index) = value

        End Set

    End Property

    Public Property ColumnWidth(ByVal index As Int32) As Integer

        Get

            ' Yields -1 when the array is Nothing or index is at or past its last element;
            ' otherwise the stored width is returned.
            If (Me.XColumnsWidth Is Nothing OrElse index >= Me.XColumnsWidth.Length) Then

                Return -1

            Else

                Return Me.XColumnsWidth(index)

            End If

        End Get

        Set(value As Integer)

            If (Me.XColumnsWidth Is Nothing OrElse index >= Me.XColumnsWidth.Length) Then

                ' Grows exactly like the display index array: a Nothing array is created with
                ' index+1 elements, and the skipped slots are filled with 0.
                ReDim Preserve Me.XColumnsWidth(index)

            End If

            Me.XColumnsWidth(index) = value

        End Set

    End Property

#End Region

#Region "Private functions"

    Private Function CopyMinMaxValue(ByVal v As MinMaxValue) As MinMaxValue
        ' All four parts are copied into the new object through the constructor, in the order
        ' current value, minimum, maximum, default. The copy therefore carries the same bounds and
        ' default as the stored range.
        Return New MinMaxValue(v.Value, v.MinValue, v.MaxValue, v.DefaultValue)

    End Function

#End Region

End Class
