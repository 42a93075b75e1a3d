' Serves SB orders with a slot-diffuser VDI 110 file path and a Blatt800 code shaped like HKS but
' without rail width, using its own series and spigot readers.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

Public Class SBVDIData

    Inherits VDIStandardData

    Public Sub New(ByVal ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return DirectoryOfFile & Schlitzluftdurchlass & "Schlitzdurchlass SBSB1.110"
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Dim plenumbox As String = "-" & Me.GetPlenumboxKS()
            Dim frame As String = "-" & Me.GetFrame()
            Dim lengthValue As String = Me.GetLength()
            Dim noofspigots As String = "-" & Me.GetNumberofspigots()
            Dim spigotdiameter As String = "x" & Me.GetSpigotdiameterSB
            Dim transversalangel As String = Me.GetTransversalangel()
            Dim series As String = Me.GetSerieSB
            ' Series comes from option 01 of part 01 rather than the part signature used by
            ' GetSeries; e.g. frame "R", plenum "P", length "1000", 2 spigots of 100 and angle "0"
            ' give S-R-P/1000-2x100/0/.
            Return series & frame & plenumbox & Separator & lengthValue & noofspigots & spigotdiameter & Separator & transversalangel & Separator
        End Get
    End Property

    Protected Overridable Function GetSpigotdiameterSB() As String
        ' Unlike the HKS reader, the diameter is returned unchanged.
        Dim spigotdiameter As String = Me._Ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation
        Return spigotdiameter
    End Function

    Protected Overridable Function GetSerieSB() As String
        Dim series As String = Me._Ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Return series
    End Function

End Class
