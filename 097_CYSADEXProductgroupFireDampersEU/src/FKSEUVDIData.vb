''' <summary>
''' Builds Blatt800 as series/country/size/, then the part-04 presentation and the accessory. Each
''' gets a trailing "/" and is dropped when empty or "Z00" respectively. S, D, 400x300x500, empty
''' part 04 and A1 give "S/D/400x300x500/A1/".
''' </summary>
Public Class FKSEUVDIData
    Inherits FireDampersVDIStandardData

    Sub New(ordercode As CYSADEX.Core.Model.IOC.IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return "BSK\16-eckige Brandschutzklappe-FKS-EU.110"
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Dim acc As String = If(Not Me.GetAccessories = "Z00", Me.GetAccessories() & "/", String.Empty)
            Dim attaches As String = If(Not Me.GetAttachesPart = String.Empty, Me.GetAttachesPart() & "/", String.Empty)
            Return Me.GetSeries() & "/" & Me.GetCountry() & "/" & Me.Size & "/" & attaches & acc
        End Get
    End Property

End Class
