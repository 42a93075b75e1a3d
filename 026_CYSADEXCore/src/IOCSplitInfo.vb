''' <summary>
''' Holds order code and accessory entry lists plus a read-only HasInfos flag.
''' </summary>
Public Interface IOCSplitInfo

#Region " Properties "

    Property Ordercodes() As List(Of IOCSplitInfoOrdercode)
    Property Accessories() As List(Of IOCSplitInfoAccessory)

    ReadOnly Property HasInfos() As Boolean

#End Region

End Interface
