''' <summary>
''' Base VDI data for the fire damper series: geometric, colour and material values are fixed to NaN
''' or empty, and the rest come from fixed parts and options of the order code given to the
''' constructor. Size joins options 01–03 of part 03 with "x" (400, 300, 500 gives "400x300x500"),
''' while Diameter reads option 01 of the same part. Subclasses override VDI110Filename and Blatt800
''' and compose them from the protected readers for parts 01, 02, 04 and 06. Accessories is Nothing
''' until InitAccessories creates an empty dictionary; the constructor clears the default arguments
''' and sets a two-placeholder dimensioning template.
''' </summary>
Public Class FireDampersVDIStandardData
    Inherits CYSADEX.Core.VDIData
    Protected Shadows _accessories As Dictionary(Of String, Integer)
    Protected Const Separator As String = "/"
    Protected Const DirectoryOfFile As String = "BSK\"

    Sub New(ordercode As CYSADEX.Core.Model.IOC.IOrderCode)
        MyBase.New(ordercode)
        Me._DefaultArguments = Nothing
        Me.DimensioningArguments = """{0}"" {1} -0.7071068 0.3535534 0.6123724 0.7071068 0.3535534 0.6123724"
    End Sub


    Public Overrides ReadOnly Property Blatt110_Farbe2 As String
        Get
            Return String.Empty
        End Get
    End Property
    Public Overrides ReadOnly Property Blatt110_Farbe3 As String
        Get
            Return String.Empty
        End Get
    End Property
    Public Overrides ReadOnly Property Depth As Double
        Get
            Return Double.NaN
        End Get
    End Property
    Public Overrides ReadOnly Property Diameter As Double
        Get
            Return _ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation
        End Get
    End Property
    Public Overrides ReadOnly Property Height As Double
        Get
            Return Double.NaN
        End Get
    End Property
    Public Overrides ReadOnly Property Length As Double
        Get
            Return Double.NaN
        End Get
    End Property
    Public Overrides ReadOnly Property Material As String
        Get
            Return String.Empty
        End Get
    End Property
    Public Overrides ReadOnly Property Size As String
        Get
            Return _ordercode.GetPart("03").GetOption("01").CurrentPresentation _
            & "x" _
            & _ordercode.GetPart("03").GetOption("02").CurrentPresentation _
            & "x" _
            & _ordercode.GetPart("03").GetOption("03").CurrentPresentation
        End Get
    End Property

    Public Overrides ReadOnly Property Width As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return DirectoryOfFile
        End Get
    End Property

    Public Overrides ReadOnly Property Accessories As System.Collections.Generic.Dictionary(Of String, Integer)
        Get
            Return Me._accessories
        End Get
    End Property

    Public Overrides Sub InitAccessories(ByVal productData As Object)
        _accessories = New Dictionary(Of String, Integer)
    End Sub

    Protected Overridable Function GetSeries() As String
        Return Me._ordercode.GetPart("01").CurrentSignature.Presentation
    End Function

    Protected Function GetAccessories() As String
        Dim part As String
        part = "06"
        Return Me._ordercode.GetPart(part).GetOption("01").CurrentSignature.Presentation
    End Function

    Protected Function GetCountry() As String
        Return Me._ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation
    End Function

    Protected Function GetAttachesPart() As String
        Return Me._ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
    End Function
End Class
