' Carries one air-water system result as public DataMember fields and turns it into a display row
' through ResultArray. ResultArray sizes its array from AirWaterSystem.eHeaders, which resolves
' here because both sit in the same namespace. It fills each column by the enum index and rounds
' physical values with the precision that clsUnits gives for the current system of units. Several
' fields, such as the raster and room sizes, are carried in the contract but not put into the row.
Imports System.Runtime.Serialization
Imports CYSADEX.Productgroup.AirWaterSystems.Lib
Imports CYSADEX.Core
Imports CYSADEX.Data.Product.Models
Imports Tools.Interchange
Imports Tools.Zalnero
Imports CYSADEX.Core.CrossPlatform.Transporters
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange.OrderCode

Namespace AirWaterSystem

    <DataContract>
    <Serializable>
    Public Class RoomWizardResult

        ''' <summary>
        ''' This public field is the serialized member. The property below only wraps it.
        ''' </summary>
        <DataMember>
        Public _OrdercodeIntern As String

        Public Property OrdercodeIntern As String
            Get
                Return _OrdercodeIntern
            End Get
            Set(ByVal value As String)
                _OrdercodeIntern = value
            End Set
        End Property

        ''' <summary>
        ''' The row is rebuilt on every read, so it reflects the current field values and the
        ''' current unit settings.
        ''' </summary>
        Public ReadOnly Property ResultArray As Object()
            Get
                ' The unit system comes from SettingsTransporter on each call, so the same result
                ' can round differently after the settings change.
                Dim unit As New clsUnits(SettingsTransporter.GetSystemOfUnitsShortCut)

                ' This is the upper bound, not the length. With 37 eHeaders members it is 36,
                ' which gives exactly one slot per member because the members run from 0 without
                ' gaps.
                Dim columnCount As Integer = [Enum].GetValues(GetType(eHeaders)).Length - 1

                Dim values(0 To columnCount) As Object

                values(eHeaders.QTY) = Me.QTY
                ' When Ordercode2 is Nothing or empty, only Ordercode is shown. Otherwise both go
                ' into one cell on two lines, for example "A", then a newline, then "B".
                If String.IsNullOrEmpty(Me.Ordercode2) Then
                    values(eHeaders.Ordercode) = Me.Ordercode
                Else
                    values(eHeaders.Ordercode) = Me.Ordercode & System.Environment.NewLine & Me.Ordercode2
                End If
                values(eHeaders.V) = Me.AirVolumeFlow

                ' The dp column takes dPt, rounded with the pressure precision.
                values(eHeaders.dp) = dPt.round(unit.Precision(Tools.Interchange.clsUnits.eUnit.ePressure))

                values(eHeaders.LWA) = LWA.round(unit.Precision(Tools.Interchange.clsUnits.eUnit.eSoundPowerLevel))

                ' The secondary column holds only the water share. The total column adds the air
                ' share, so 300 and 120 give 420. The sum is Integer arithmetic on the two Integer
                ' fields.
                values(eHeaders.coolQsec) = Me.dCoolQWater
                values(eHeaders.coolQges) = Me.dCoolQWater + Me.dCoolQAir
                values(eHeaders.coolVw) = dCoolVWater.round(unit.Precision(Tools.Interchange.clsUnits.eUnit.eWaterFlow))
                values(eHeaders.coolDpW) = dCoolDPWater.round(unit.Precision(Tools.Interchange.clsUnits.eUnit.eWaterPressure))
                values(eHeaders.coolTwr) = dCoolTWaterRet.round(unit.Precision(Tools.Interchange.clsUnits.eUnit.eTemperature))

                ' Both heating outputs are multiplied by -1, so water and air values summing to
                ' -600 appear as 600, and a positive sum appears negative.
                values(eHeaders.heatQges) = -1 * (Me.dHeatQWater + Me.dHeatQAir)
                values(eHeaders.heatQsec) = -1 * Me.dHeatQWater
                values(eHeaders.heatVw) = dHeatVWater.round(unit.Precision(Tools.Interchange.clsUnits.eUnit.eWaterFlow))
                values(eHeaders.heatDpW) = dHeatDPWater.round(unit.Precision(Tools.Interchange.clsUnits.eUnit.eWaterPressure))
                values(eHeaders.heatTwr) = dHeatTWaterRet.round(unit.Precision(Tools.Interchange.clsUnits.eUnit.eTemperature))


                ' NaN is replaced by 0.0 before rounding, so these six columns never show NaN. The
                ' other doubles are rounded without this check.
                values(eHeaders.A) = If(Double.IsNaN(Me.A), 0.0, Me.A.round(unit.Precision(Tools.Interchange.clsUnits.eUnit.eLength)))
                values(eHeaders.B) = If(Double.IsNaN(Me.B), 0.0, Me.B.round(unit.Precision(Tools.Interchange.clsUnits.eUnit.eLength)))
                values(eHeaders.vH1) = If(Double.IsNaN(Me.vH1), 0.0, Me.vH1.round(unit.Precision(Tools.Interchange.clsUnits.eUnit.eLongvelocity)))
                values(eHeaders.vL) = If(Double.IsNaN(Me.vL), 0.0, Me.vL.round(unit.Precision(Tools.Interchange.clsUnits.eUnit.eLongvelocity)))
                ' dtH1 is rounded to a fixed 2 rather than to a unit-dependent precision, whereas
                ' dtL uses the delta-temperature precision.
                values(eHeaders.dtH1) = If(Double.IsNaN(Me.dtH1), 0.0, Me.dtH1.round(2))
                values(eHeaders.dtL) = If(Double.IsNaN(Me.dtL), 0.0, Me.dtL.round(unit.Precision(Tools.Interchange.clsUnits.eUnit.eDeltaTemperature)))

                ' The prices are stored as strings and copied as they are, with no rounding or
                ' unit handling.
                values(eHeaders.UnitPrice) = Me.Price
                values(eHeaders.TotalPrice) = Me.PriceTotal
                values(eHeaders.ProductPicture) = Me.ProductPicture
                values(eHeaders.Index) = Me.Index
                ' The orientation appears twice: once as its numeric enum value and once as its
                ' name.
                values(eHeaders.OrientationNo) = CInt(Me.Orientation)
                values(eHeaders.Orientation) = Me.Orientation.ToString()

                values(eHeaders.ActiveL) = Me.ActiveL
                ' The outlet type is stored only as its numeric enum value.
                values(eHeaders.OutletTypeNo) = CInt(Me.OutletType)
                values(eHeaders.ElementsInLength) = Me.DiffInLength
                values(eHeaders.ElementsInWidth) = Me.DiffInWidth
                values(eHeaders.Serie) = Me.Serie
                ' LengthN becomes a string, while ElementsInLength and ElementsInWidth stay
                ' Integers.
                values(eHeaders.LengthN) = CStr(Me.nLengthN)
                values(eHeaders.QTYHidden) = Me.QTYHidden
                values(eHeaders.PriceKey) = Me.PriceKey
                ' The Key column holds PrimaryKey. No value is written for SeriePos, so that slot
                ' stays Nothing.
                values(eHeaders.Key) = Me.PrimaryKey

                Return values

            End Get
        End Property

        <DataMember>
        Public AirVolumeFlow As Double

        <DataMember>
        Public A As Double

        <DataMember>
        Public ActiveL As String

        <DataMember>
        Public ActiveLSorted As String

        <DataMember>
        Public B As Double

        <DataMember>
        Public DiffForm As String

        <DataMember>
        Public DiffInLength As Integer

        <DataMember>
        Public DiffInWidth As Integer

        <DataMember>
        Public DiffLength As Double

        <DataMember>
        Public DiffWidth As Double

        <DataMember>
        Public DiffuserType As eProductGroupType

        ''' <summary>
        ''' dPt feeds the dp column.
        ''' </summary>
        <DataMember>
        Public dPt As Double

        <DataMember>
        Public dtH1 As Double

        <DataMember>
        Public dtL As Double

        <DataMember>
        Public H1 As Double

        <DataMember>
        Public RoomLength As Double

        <DataMember>
        Public RoomWidth As Double

        <DataMember>
        Public Index As Integer

        <DataMember>
        Public LWA As Double

        <DataMember>
        Public Methode As String

        <DataMember>
        Public NC As Double

        <DataMember>
        Public nLengthN As Integer

        <DataMember>
        Public Ordercode As String

        <DataMember>
        Public Ordercode2 As String

        <DataMember>
        Public FrontOrdercodeExtension As String

        <DataMember>
        Public FrontOrdercodeExtension2 As String

        <DataMember>
        Public OrderKeySorted As String

        <DataMember>
        Public OutletType As eOutletType

        <DataMember>
        Public Orientation As eOrientation

        <DataMember>
        Public Price As String

        <DataMember>
        Public PriceSorted As String

        <DataMember>
        Public PriceState As String

        <DataMember>
        Public PriceTotal As String

        <DataMember>
        Public PriceTotalSorted As String

        <DataMember>
        Public PrimaryKey As String

        <DataMember>
        Public ProductPicture As String

        <DataMember>
        Public QTY As String

        <DataMember>
        Public QTYSorted As String

        <DataMember>
        Public RasterOffSetX As Double

        <DataMember>
        Public RasterOffsetY As Double

        <DataMember>
        Public RasterType As eRaster

        <DataMember>
        Public RasterX As Double

        <DataMember>
        Public RasterY As Double

        <DataMember>
        Public Serie As String

        <DataMember>
        Public vH1 As Double

        <DataMember>
        Public vL As Double

        <DataMember>
        Public X As Double

        <DataMember>
        Public X1 As Double

        <DataMember>
        Public X2 As Double

        <DataMember>
        Public Y1 As Double

        <DataMember>
        Public Y2 As Double

        ''' <summary>
        ''' The cooling and heating power fields are Integers, while the water flow, pressure and
        ''' return-temperature fields are Doubles.
        ''' </summary>
        <DataMember>
        Public dCoolQWater As Integer

        <DataMember>
        Public dCoolQAir As Integer

        <DataMember>
        Public dCoolVWater As Double

        <DataMember>
        Public dCoolDPWater As Double

        <DataMember>
        Public dCoolTWaterRet As Double

        <DataMember>
        Public dHeatQWater As Integer

        <DataMember>
        Public dHeatVWater As Double

        <DataMember>
        Public dHeatQAir As Integer

        <DataMember>
        Public dHeatDPWater As Double

        <DataMember>
        Public dHeatTWaterRet As Double

        ''' <summary>
        ''' QTYHidden is copied as an Integer, while QTY is a String.
        ''' </summary>
        <DataMember>
        Public QTYHidden As Integer

        ''' <summary>
        ''' ProductData is serialized with the result but is not put into ResultArray.
        ''' </summary>
        <DataMember>
        Public ProductData As CYSADEX.Data.Product.Models.ProductData

        <DataMember>
        Public PriceKey As String

        <DataMember>
        Public Slots As Integer

        <DataMember>
        Public Count As Integer

    End Class

End Namespace
