' Selects a ceiling-outlet drawing by testing the prefix of the whole order-code presentation
' rather than a single option. It also replaces the inherited dimensioning argument pattern with
' one that has two placeholders and six fixed numbers.
Imports CYSADEX.Core

Public Class TFCVDIData
    Inherits VDIStandardData
    Protected Const DirectoryOfFile As String = "LD\"
    Public Sub New(ordercode As Model.IOC.IOrderCode)
        MyBase.New(ordercode)
        ' When formatted, this pattern puts the first argument in quotes, then the second
        ' argument, then the six constants unchanged.
        DimensioningArguments = """{0}"" {1} -0.7071068 0.3535534 0.6123724 0.7071068 0.3535534 -0.6123724"
    End Sub
    Public Overrides ReadOnly Property VDI110Filename() As String
        Get
            ' With Select Case True, the cases are tested in order and the first true one wins.
            ' The prefixes shown are mutually exclusive; for example "TFC-SC00H-..." does not
            ' start with "TFC-SC-", because a "0" follows "SC" where a "-" is expected.
            Select Case True
                Case _Ordercode.CurrentPresentation.StartsWith("TFC-SC-")
                    Return "LD\05-Deckenluftdurchlass-F640 Schwebstofffilter-Luftdurchlass.110"
                Case _Ordercode.CurrentPresentation.StartsWith("TFC-SC00H-")
                    ' This prefix returns only the directory "LD\" with no file name.
                    Return DirectoryOfFile
                Case _Ordercode.CurrentPresentation.StartsWith("TFC-SCTN0-")
                    Return "LD\05-Deckenluftdurchlass-F655 Schwebstofffilter-Luftdurchlass.110"
                ' Both the BP0 and BR0 prefixes share the F656 drawing.
                Case _Ordercode.CurrentPresentation.StartsWith("TFC-SCBP0-"), _Ordercode.CurrentPresentation.StartsWith("TFC-SCBR0-")
                    Return "LD\05-Deckenluftdurchlass-F656 Schwebstofffilter-Luftdurchlass.110"
                Case _Ordercode.CurrentPresentation.StartsWith("TFC-SCVFL-")
                    Return "LD\05-Deckenluftdurchlass-F659 Schwebstofffilter-Luftdurchlass.110"
                Case _Ordercode.CurrentPresentation.StartsWith("TFC-TC-")
                    Return "LD\05-Deckenluftdurchlass-F660 Schwebstofffilter-Luftdurchlass.110"
                Case _Ordercode.CurrentPresentation.StartsWith("TFC-SR-")
                    Return "LD\05-Deckenluftdurchlass-F650 Schwebstofffilter-Luftdurchlass.110"
            End Select
            ' A presentation that matches no prefix falls through to Nothing.
            Return Nothing
        End Get
    End Property
End Class
