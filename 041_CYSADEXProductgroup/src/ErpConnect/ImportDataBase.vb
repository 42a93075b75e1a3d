Namespace ErpConnect
    ''' <summary>
    ''' Data an ERP agent hands back to the host through IHostedErpConnect.
    ''' </summary>
    Public MustInherit Class ImportDataBase
    End Class
End Namespace
