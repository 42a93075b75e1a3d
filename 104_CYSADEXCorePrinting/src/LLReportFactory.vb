' Hands out one cached report object per report type, kept in shared fields and reused across
' calls. Each Get method creates the report through its GetReport only while that class's
' Instance_Flag is false. It then always calls Initialize with the new licensing info, data and
' comment flag before returning the report. Because reuse skips GetReport, the PrjInfos table and
' other creation arguments passed to later calls are ignored, and only what Initialize accepts is
' refreshed.
Imports evrilix.ListLabel23
Imports CYSADEX.Core.Model.Positions

Public Class LLReportFactory

    ''' <summary>
    ''' These fields are Shared, so all callers in the process receive the same report instance of
    ''' each type.
    ''' </summary>
    Protected Shared _llPositionsReport As LLPositionsReport
    Protected Shared _llSpecificationTextReport As LLSpecificationTextReport
    ''' <summary>
    ''' Raumbilanz für Laborkontrollmodus
    ''' </summary>
    ''' <remarks></remarks>
    Protected Shared _llLabControlRoomBalance As LLLabControlRoomBalance
    Protected Shared _llLabControlProjectBalance As LLLabControlProjectBalance
    Protected Shared _llFreePositionReport As LLFreePositionReport

    Public Shared Function GetPositionsReport(
              ByVal licensingInfo As String,
              ByVal PrjInfos As DataTable,
              ByVal data As Dictionary(Of Integer, IData),
              Optional ByVal withComment As Boolean = False) As LLReport
        If Not LLPositionsReport.Instance_Flag Then
            _llPositionsReport = LLPositionsReport.GetReport(PrjInfos, data)
        End If
        ' This runs on every call, disposing the previous engine and replacing the data and
        ' comment flag.
        _llPositionsReport.Initialize(licensingInfo, data, withComment)
        Return _llPositionsReport
    End Function

    Public Shared Function GetSpecificationTextReport(
              ByVal licensingInfo As String,
              ByVal PrjInfos As DataTable,
              ByVal data As Dictionary(Of Integer, IData)) As LLReport
        If Not LLSpecificationTextReport.Instance_Flag Then
            _llSpecificationTextReport = LLSpecificationTextReport.GetReport(PrjInfos, data)
        End If
        _llSpecificationTextReport.Initialize(licensingInfo, data, False)
        Return _llSpecificationTextReport
    End Function

    Public Shared Function GetLabControlRommBalanceReport(
              ByVal licensingInfo As String,
              ByVal PrjInfos As DataTable,
              ByVal RoomBalance As List(Of DataTable)) As LLReport
        If Not LLLabControlRoomBalance.Instance_Flag Then
            _llLabControlRoomBalance = LLLabControlRoomBalance.GetReport(PrjInfos, RoomBalance)
        End If
        ' Passing Nothing keeps the room-balance data given at creation.
        _llLabControlRoomBalance.Initialize(licensingInfo, Nothing, False)
        Return _llLabControlRoomBalance
    End Function

    Public Shared Function GetFreePositionReport(
              ByVal licensingInfo As String,
              ByVal PrjInfos As DataTable,
              ByVal data As Dictionary(Of Integer, IData),
              Optional ByVal withComment As Boolean = False) As LLReport
        If Not LLFreePositionReport.Instance_Flag Then
            _llFreePositionReport = LLFreePositionReport.GetReport(PrjInfos, data)
        End If
        _llFreePositionReport.Initialize(licensingInfo, data, withComment)
        Return _llFreePositionReport
    End Function

    Public Shared Function GetLabControlProjectReport(
              ByVal licensingInfo As String,
              ByVal PrjInfos As DataTable,
              ByVal headerData As Dictionary(Of Integer, IData),
              ByVal data As List(Of WizardData)) As LLReport
        If Not LLLabControlProjectBalance.Instance_Flag Then
            _llLabControlProjectBalance = LLLabControlProjectBalance.GetReport(PrjInfos, data)
        End If
        ' The header dictionary reaches Initialize on every call, while the WizardData list is
        ' used only when the report is first created.
        _llLabControlProjectBalance.Initialize(licensingInfo, headerData, False)
        Return _llLabControlProjectBalance
    End Function

End Class
