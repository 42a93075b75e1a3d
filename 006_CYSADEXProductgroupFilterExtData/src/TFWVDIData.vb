' Gives a wall-outlet series a single, fixed drawing path that does not depend on the order code.
' All other properties keep the VDIStandardData defaults.
Imports CYSADEX.Core

Public Class TFWVDIData
    Inherits VDIStandardData
    Protected Const DirectoryOfFile As String = "LD\"
    Public Sub New(ordercode As Model.IOC.IOrderCode)
        MyBase.New(ordercode)
    End Sub
    Public Overrides ReadOnly Property VDI110Filename() As String
        Get
            Return "LD\05-Deckenluftdurchlass-F670 Wandluftdurchlass.110"
        End Get
    End Property
End Class
