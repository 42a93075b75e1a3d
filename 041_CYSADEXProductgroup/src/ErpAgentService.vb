''' <summary>
''' Reports activation by forwarding to the ErpAgent singleton's IsActivated flag.
''' </summary>
Public Class ErpAgentService
    Implements Core.Services.IErpAgentService

    Public ReadOnly Property IsActivated As Boolean Implements Core.Services.IErpAgentService.IsActivated
        Get
            Return CYSADEX.Productgroup.ErpConnect.ErpAgent.Instance.IsActivated
        End Get
    End Property
End Class
