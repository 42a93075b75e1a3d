' Serves HKS orders: gives their VDI 110 file path and builds the Blatt800 code from base-class
' readers plus its own spigot diameter mapping.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

Public Class HKSVDIData

    Inherits VDIStandardData

    Public Sub New(ByVal ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return DirectoryOfFile & Deckenluftdurchlass & "Kugelschiene KS.110"
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Dim plenumbox As String = "-" & Me.GetPlenumboxKS()
            Dim frame As String = "-" & Me.GetFrame()
            Dim balldiffuserrailwidth As String = "-" & Me.GetBalldiffuserrailwidth()
            Dim lengthValue As String = Me.GetLength()
            Dim noofspigots As String = "-" & Me.GetNumberofspigots()
            Dim spigotdiameter As String = "x" & Me.GetSpigotdiameterKS()
            Dim transversalangel As String = Me.GetTransversalangel()
            ' Every segment gets its prefix even when its value is empty, and rail width comes
            ' before frame and plenum box; e.g. rail "100", frame "R", plenum "P", length "1000",
            ' 2 spigots of 100 and angle "0" give S-100-R-P/1000-2x99/0/.
            Return Me.GetSeries() & balldiffuserrailwidth & frame & plenumbox & Separator & lengthValue & noofspigots & spigotdiameter & Separator & transversalangel & Separator
        End Get
    End Property

    Protected Overridable Function GetSpigotdiameterKS() As String
        Dim spigotdiameter As String = Me._Ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation
        ' Only 80, 100 and 125 are lowered by one; any other diameter passes through unchanged.
        Select Case spigotdiameter
            Case "80"
                spigotdiameter = "79"
            Case "100"
                spigotdiameter = "99"
            Case "125"
                spigotdiameter = "124"
        End Select
        Return spigotdiameter
    End Function

End Class
