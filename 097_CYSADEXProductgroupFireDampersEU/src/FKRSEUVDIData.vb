''' <summary>
''' Builds the Blatt800 code from series, country and diameter. The part-04 presentation plus "/" is
''' added only when it is non-empty, and "_/" plus the accessory only when the accessory is not
''' "Z00". Series S, country D, diameter 200, empty part 04 and Z00 give "S-_/D/200/".
''' </summary>
Public Class FKRSEUVDIData
    Inherits FireDampersVDIStandardData

    Sub New(ordercode As CYSADEX.Core.Model.IOC.IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return "BSK\16-runde Brandschutzklappe-FKRS-EU.110"
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Dim acc As String = If(Not Me.GetAccessories = "Z00", "_/" & Me.GetAccessories(), String.Empty)
            Dim attaches As String = If(Not Me.GetAttachesPart = String.Empty, Me.GetAttachesPart() & "/", String.Empty)
            Return Me.GetSeries() & "-_/" & Me.GetCountry() & "/" & Me.Diameter & "/" & attaches & acc
        End Get
    End Property

End Class
