' Gives a filter-module series a single, fixed ceiling-outlet drawing path, whatever the order
' code's options are. All other properties keep the VDIStandardData defaults.
Imports CYSADEX.Core

Public Class TFMVDIData
    Inherits VDIStandardData
    Protected Const DirectoryOfFile As String = "LD\"
    Public Sub New(ordercode As Model.IOC.IOrderCode)
        MyBase.New(ordercode)
    End Sub
    Public Overrides ReadOnly Property VDI110Filename() As String
        Get
            Return "LD\05-Deckenluftdurchlass-F631 Schwebstofffilter-Module.110"
        End Get
    End Property
End Class
