''' <summary>
''' Gives the series routed here a fixed .110 path and a Blatt800 code from fixed text, size and
''' accessory: 400x300x500 with Z00 gives "FK-K90-_/400x300x500/_/Z00".
''' </summary>
Public Class FKEUVDIData
    Inherits FireDampersVDIStandardData

    Sub New(ordercode As CYSADEX.Core.Model.IOC.IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return "BSK\16-eckige Brandschutzklappe-FK-K90.110"
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Return "FK-K90-_/" & Me.Size & "/_/" & GetAccessories()
        End Get
    End Property

End Class
