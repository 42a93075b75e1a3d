Imports CYSADEX.Core.Model.IOC
Imports VDI.Artikel.Geometrie.Interfaces
Imports VDI.Artikel.Variablen.Interfaces

Partial Public Class VDILite_Vars

    ''' <summary>
    ''' Prüft, ob ein Bestellcode eine Geometrie hat
    ''' </summary>
    ''' <param name="ordercode">Zu prüfender Bestellcode</param>
    ''' <returns>True, wenn der Bestellcode eine Geometrie hat; Sonst False</returns>
    ''' <remarks>Prüft nur die Anzahl der Variablen, welche der OrderCode beinhaltet</remarks>
    Public Shared Function HasVDIGeo(ByVal ordercode As IOrderCode) As Boolean
        ' A single attached variable is enough for True. The variables' values are never read,
        ' so even empty ones count as geometry.
        If GeoMetrie(ordercode).Variables.Count = 0 Then Return False Else Return True
    End Function

End Class
