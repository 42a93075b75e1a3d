' Chooses a cleanroom-outlet drawing from the first option of the first order-code part. TC, SC
' and SCR select the F620, F622 and F624 files respectively.
Imports CYSADEX.Core

Public Class TFPVDIData
    Inherits VDIStandardData
    Protected Const DirectoryOfFile As String = "LD\"
    Public Sub New(ordercode As Model.IOC.IOrderCode)
        MyBase.New(ordercode)
    End Sub
    Public Overrides ReadOnly Property VDI110Filename() As String
        Get
            Select Case _Ordercode.GetPart(0).GetOption(0).CurrentPresentation
                Case "TC"
                    Return "LD\05-Deckenluftdurchlass-F620 Pharmazie-Reinraumdurchlass.110"
                Case "SC"
                    Return "LD\05-Deckenluftdurchlass-F622 Pharmazie-Reinraumdurchlass.110"
                Case "SCR"
                    Return "LD\05-Deckenluftdurchlass-F624 Pharmazie-Reinraumdurchlass.110"
                ' An unknown option returns String.Empty rather than Nothing, which matches the
                ' base-class default for this property.
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property
End Class
