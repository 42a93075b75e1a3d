' Holds one result row of the air diffuser wizard, mostly as public DataMember fields: order
' codes, prices, quantities, flow, sound and pressure values, geometry and raster data. Product is
' kept outside the data contract, while ProductData is serialized. ResultArray turns the fields
' into an object array indexed by eHeaders. It rounds numeric values to the precision of the
' current system of units and adds separate sort columns that hold raw values with floors applied.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.CrossPlatform.Transporters

Namespace AirDiffuser
    ''' <summary>
    ''' Holds the result data for the wizard
    ''' </summary>

    <Serializable()>
    <System.Runtime.Serialization.DataContract()> Public Class RoomWizardResult

        ''' <summary>
        ''' New way to store data on proper class type Object rather then fix property on string
        ''' </summary>
        <System.Runtime.Serialization.DataMember()> _
        Public _OrdercodeIntern As String

        ''' <summary>
        ''' Not marked DataMember, so Product is dropped by data contract serialization and is
        ''' Nothing after such a round trip.
        ''' </summary>
        Private _Product As CYSADEX.Business.Product.Objects.IProduct

        ''' <summary>
        ''' AirVolumeFlow goes into ResultArray unrounded and without a NaN check, unlike most other
        ''' numeric columns.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()> _
        Public AirVolumeFlow As Double

        <System.Runtime.Serialization.DataMember()> _
        Public A As Double

        <System.Runtime.Serialization.DataMember()> _
        Public ActiveL As String

        <System.Runtime.Serialization.DataMember()> _
        Public ActiveLSorted As String

        <System.Runtime.Serialization.DataMember()> _
        Public B As Double

        ''' <summary>
        ''' Private but still a DataMember, so it is serialized under this field name and exposed
        ''' through the DiffForm property.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()> _
        Private _DiffForm As String

        <System.Runtime.Serialization.DataMember()> _
        Public DiffInLength As Integer

        <System.Runtime.Serialization.DataMember()> _
        Public DiffInWidth As Integer

        <System.Runtime.Serialization.DataMember()> _
        Public DiffLength As Double

        <System.Runtime.Serialization.DataMember()> _
        Public DiffWidth As Double

        <System.Runtime.Serialization.DataMember()> _
        Public H1 As Double

        <System.Runtime.Serialization.DataMember()> _
        Public RoomLength As Double

        <System.Runtime.Serialization.DataMember()> _
        Public RoomWidth As Double

        <System.Runtime.Serialization.DataMember()> _
        Public X1 As Double

        <System.Runtime.Serialization.DataMember()> _
        Public X2 As Double

        <System.Runtime.Serialization.DataMember()> _
        Public Y1 As Double

        <System.Runtime.Serialization.DataMember()> _
        Public Y2 As Double

        <System.Runtime.Serialization.DataMember()> _
        Public DiffuserType As Tools.Interchange.OrderCode.eProductGroupType

        ''' <summary>
        ''' The 45 and 90 variants of dPt, LWA and NC are serialized but not placed in ResultArray,
        ''' and neither are the raster, room size or DiffuserType fields.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()> _
        Public dPt As Double

        <System.Runtime.Serialization.DataMember()> _
        Public dPt45 As Double

        <System.Runtime.Serialization.DataMember()> _
        Public dPt90 As Double

        <System.Runtime.Serialization.DataMember()> _
        Public dtH1 As Double

        <System.Runtime.Serialization.DataMember()> _
        Public dtL As Double

        <System.Runtime.Serialization.DataMember()> _
        Public Index As Integer

        <System.Runtime.Serialization.DataMember()> _
        Public LWA As Double

        <System.Runtime.Serialization.DataMember()> _
        Public LWA45 As Double

        <System.Runtime.Serialization.DataMember()> _
        Public LWA90 As Double

        <System.Runtime.Serialization.DataMember()> _
        Public Methode As String

        <System.Runtime.Serialization.DataMember()> _
        Public NC As Double

        <System.Runtime.Serialization.DataMember()> _
        Public NC45 As Double

        <System.Runtime.Serialization.DataMember()> _
        Public NC90 As Double

        ''' <summary>
        ''' Ordercode2 may be empty; ResultArray then shows Ordercode alone.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()> _
        Public Ordercode As String

        <System.Runtime.Serialization.DataMember()> _
        Public Ordercode2 As String

        <System.Runtime.Serialization.DataMember()> _
        Public FrontOrdercodeExtension As String

        <System.Runtime.Serialization.DataMember()> _
        Public FrontOrdercodeExtension2 As String

        <System.Runtime.Serialization.DataMember()> _
        Public OrderKeySorted As String

        <System.Runtime.Serialization.DataMember()> _
        Public OutletType As Tools.Zalnero.eOutletType

        <System.Runtime.Serialization.DataMember()> _
        Public Orientation As Tools.Zalnero.eOrientation

        <System.Runtime.Serialization.DataMember()> _
        Public Price As String

        <System.Runtime.Serialization.DataMember()> _
        Public PriceSorted As String

        <System.Runtime.Serialization.DataMember()>
        Public PriceState As String

        <System.Runtime.Serialization.DataMember()> _
        Public PriceTotal As String

        <System.Runtime.Serialization.DataMember()> _
        Public PriceTotalSorted As String

        <System.Runtime.Serialization.DataMember()> _
        Public PrimaryKey As String

        <System.Runtime.Serialization.DataMember()> _
        Public ProductPicture As String

        <System.Runtime.Serialization.DataMember()> _
        Public QTY As String

        <System.Runtime.Serialization.DataMember()> _
        Public QTYSorted As String

        ''' <summary>
        ''' This is a numeric quantity kept alongside the string QTY and QTYSorted; ResultArray
        ''' copies all three into separate columns.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()> _
        Public QTYHidden As Double

        <System.Runtime.Serialization.DataMember()> _
        Public RasterOffSetX As Double

        <System.Runtime.Serialization.DataMember()> _
        Public RasterOffsetY As Double

        <System.Runtime.Serialization.DataMember()> _
        Public RasterType As Tools.Zalnero.eRaster

        <System.Runtime.Serialization.DataMember()> _
        Public RasterX As Double

        <System.Runtime.Serialization.DataMember()> _
        Public RasterY As Double

        <System.Runtime.Serialization.DataMember()> _
        Public Serie As String

        <System.Runtime.Serialization.DataMember()> _
        Public vH1 As Double

        <System.Runtime.Serialization.DataMember()> _
        Public vL As Double

        <System.Runtime.Serialization.DataMember()> _
        Public X As Double

        Public Property Product() As CYSADEX.Business.Product.Objects.IProduct
            Get
                Return _Product
            End Get
            Set(ByVal value As CYSADEX.Business.Product.Objects.IProduct)
                _Product = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()> Public ProductData As CYSADEX.Data.Product.Models.ProductData

        Public Property DiffForm() As String
            Get
                Return _DiffForm
            End Get
            Set(ByVal value As String)
                _DiffForm = value
            End Set
        End Property

        ''' <summary>
        ''' The public parameterless constructor leaves every field at its default: numbers are 0,
        ''' strings and objects are Nothing, and enums hold their zero value.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Wraps the public _OrdercodeIntern field, which is the serialized member, so writing
        ''' through either the field or the property changes the same value.
        ''' </summary>
        Public Property OrdercodeIntern() As String
            Get
                Return _OrdercodeIntern
            End Get
            Set(ByVal value As String)
                _OrdercodeIntern = value
            End Set
        End Property
        ''' <summary>
        ''' Rebuilt on each read. A new unit set is created from the current system-of-units
        ''' shortcut, so a changed unit system shows up on the next read without touching the stored
        ''' fields.
        ''' </summary>
        Public ReadOnly Property ResultArray() As Object()
            Get
                Dim units As Tools.Interchange.clsUnits = New Tools.Interchange.clsUnits(SettingsTransporter.GetSystemOfUnitsShortCut)

                ' The upper bound is the eHeaders count minus one, so there is one slot per
                ' header. This relies on the eHeaders values running from 0 without gaps, and any
                ' header not assigned below stays Nothing.
                Dim rowValues([Enum].GetValues(GetType(eHeaders)).Length - 1) As Object
                rowValues(eHeaders.QTY) = QTY

                ' A second order code, when present, is appended on a new line in the same cell;
                ' Ordercode X and Ordercode2 Y give X, a line break, then Y.
                If String.IsNullOrEmpty(Ordercode2) Then
                    rowValues(eHeaders.Ordercode) = Ordercode
                Else
                    rowValues(eHeaders.Ordercode) = Ordercode & Environment.NewLine & Ordercode2
                End If

                rowValues(eHeaders.V) = AirVolumeFlow
                ' NaN is replaced by 0 before rounding for vH1, dtH1, vL, dtL, A and B. dPt, LWA,
                ' NC and the X1/X2/Y1/Y2 values reach the round call without that check.
                rowValues(eHeaders.Vh1) = If(Double.IsNaN(vH1), 0, vH1.round(units.Precision(Tools.Interchange.clsUnits.eUnit.Speed)))
                rowValues(eHeaders.dtH1) = If(Double.IsNaN(dtH1), 0, dtH1.round(units.Precision(Tools.Interchange.clsUnits.eUnit.DeltaT)))
                rowValues(eHeaders.Vl) = If(Double.IsNaN(vL), 0, vL.round(units.Precision(Tools.Interchange.clsUnits.eUnit.Speed)))
                rowValues(eHeaders.dtL) = If(Double.IsNaN(dtL), 0, dtL.round(units.Precision(Tools.Interchange.clsUnits.eUnit.DeltaT)))
                ' dPt uses the eDptCoefficient precision, while LWA and NC both use the
                ' eSoundpower precision.
                rowValues(eHeaders.dp) = dPt.round(units.Precision(Tools.Interchange.clsUnits.eUnit.eDptCoefficient))
                rowValues(eHeaders.LWA) = LWA.round(units.Precision(Tools.Interchange.clsUnits.eUnit.eSoundpower))
                rowValues(eHeaders.NC) = NC.round(units.Precision(Tools.Interchange.clsUnits.eUnit.eSoundpower))
                rowValues(eHeaders.A) = If(Double.IsNaN(A), 0, A.round(units.Precision(Tools.Interchange.clsUnits.eUnit.Length)))
                rowValues(eHeaders.B) = If(Double.IsNaN(B), 0, B.round(units.Precision(Tools.Interchange.clsUnits.eUnit.Length)))
                rowValues(eHeaders.ActiveL) = ActiveL
                rowValues(eHeaders.FaceL) = DiffLength.round(units.Precision(Tools.Interchange.clsUnits.eUnit.Length)) 'L1
                rowValues(eHeaders.X1) = X1.round(units.Precision(Tools.Interchange.clsUnits.eUnit.Length))
                rowValues(eHeaders.X2) = X2.round(units.Precision(Tools.Interchange.clsUnits.eUnit.Length))
                rowValues(eHeaders.Y1) = Y1.round(units.Precision(Tools.Interchange.clsUnits.eUnit.Length))
                rowValues(eHeaders.Y2) = Y2.round(units.Precision(Tools.Interchange.clsUnits.eUnit.Length))
                ' Prices are copied as the stored strings, with no rounding or unit handling.
                rowValues(eHeaders.UnitPrice) = Price
                rowValues(eHeaders.TotalPrice) = PriceTotal
                rowValues(eHeaders.QTYSorted) = QTYSorted
                rowValues(eHeaders.OrderKeySorted) = OrderKeySorted
                ' Sort columns hold unrounded values with a floor. A positive speed below 0.1
                ' becomes 0.1, while zero, negative values and NaN become 0 because NaN fails both
                ' comparisons. For example, 0.05 gives 0.1 and 0.3 stays 0.3.
                rowValues(eHeaders.Vh1Sorted) = If(vH1 >= 0.1, vH1, CDbl(If(vH1 > 0, 0.1D, 0D)))
                rowValues(eHeaders.dtH1Sorted) = If(Double.IsNaN(dtH1), 0, dtH1)
                rowValues(eHeaders.VlSorted) = If(vL >= 0.1, vL, CDbl(If(vL > 0, 0.1D, 0D)))
                rowValues(eHeaders.dtLSorted) = If(Double.IsNaN(dtL), 0, dtL)
                ' LWA at or below 15 and NC at or below 9 are raised to those floors, so LWA 12
                ' sorts as 15. A NaN also fails the comparison and lands on the floor.
                rowValues(eHeaders.LWASorted) = If(LWA > 15, LWA, 15)
                rowValues(eHeaders.NCSorted) = If(NC > 9, NC, 9)
                rowValues(eHeaders.ASorted) = If(Double.IsNaN(A), 0, A)
                rowValues(eHeaders.BSorted) = If(Double.IsNaN(B), 0, B)
                rowValues(eHeaders.ActiveLSorted) = ActiveLSorted
                rowValues(eHeaders.PriceSorted) = PriceSorted
                rowValues(eHeaders.PriceTotalSorted) = PriceTotalSorted
                rowValues(eHeaders.ProductPicture) = ProductPicture 'LogoPath

                ' The remaining entries copy identifiers, counts and text fields unchanged.
                ' OutletType and Orientation are stored as their enum names from ToString rather
                ' than as numbers.
                rowValues(eHeaders.Index) = Index
                rowValues(eHeaders.Key) = PrimaryKey
                rowValues(eHeaders.OutletTypeNo) = OutletType.ToString
                rowValues(eHeaders.OrientationNo) = Orientation.ToString
                rowValues(eHeaders.ElementsInWidth) = DiffInWidth
                rowValues(eHeaders.ElementsInLength) = DiffInLength
                rowValues(eHeaders.OrdercodeIntern) = OrdercodeIntern
                rowValues(eHeaders.Methode) = Methode
                rowValues(eHeaders.PriceState) = PriceState
                rowValues(eHeaders.Serie) = Serie
                rowValues(eHeaders.QTYHidden) = QTYHidden

                Return rowValues
            End Get
        End Property
    End Class
End Namespace
