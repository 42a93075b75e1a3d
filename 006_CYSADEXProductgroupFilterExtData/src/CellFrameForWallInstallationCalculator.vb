''' <summary>
''' Copies the values of a CellFrameForWallInstallationData into a new
''' CellFrameForWallInstallationResultData without any arithmetic. The size and filter dimensions
''' come in as Double and pass through CInt. Their backing fields are Integer, so the values are
''' already whole and CInt changes nothing. Weight, clamping depth, cartridge count, A, B, L, M and
''' Diameter are copied unchanged.
''' </summary>
Public Class CellFrameForWallInstallationCalculator

#Region "Ctor"

    Public Sub New()
    End Sub

#End Region

#Region "Methods"
    Public Function Calculate(ByVal data As CellFrameForWallInstallationData) As CellFrameForWallInstallationResultData
        Dim result As New CellFrameForWallInstallationResultData

        result.Weight = data.Weight

        result.Width = CInt(data.Width)
        result.Height = CInt(data.Height)
        result.Depth = CInt(data.Depth)

        result.WidthFilter = CInt(data.WidthFilter)
        result.HeightFilter = CInt(data.HeightFilter)
        result.DepthFilter = CInt(data.DepthFilter)
        result.DepthFilter1 = CInt(data.DepthFilter1)
        result.DepthFilter2 = CInt(data.DepthFilter2)

        result.ClampingDepth = data.ClampingDepth
        result.CartridgeCount = data.CartridgeCount

        result.A = data.A
        result.B = data.B
        result.L = data.L
        result.M = data.M

        result.Diameter = data.Diameter

        Return result

    End Function

#End Region

End Class
