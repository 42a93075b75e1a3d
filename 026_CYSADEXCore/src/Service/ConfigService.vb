' Maps a unit presentation text to an OptionUnit through a shared instance. GetInstance creates
' the default service on first call, and SetInstance replaces it, so GetInstance returns whatever
' instance was stored last.
Imports CYSADEX.Core.Model.Enumeration

Namespace Service
Public Class ConfigService : Implements IConfigService

    Private _unitDic As Dictionary(Of String, OptionUnit)
    Protected Shared _Singleton As IConfigService

    Shared Function GetInstance() As IConfigService
        If _Singleton Is Nothing Then
            _Singleton = New ConfigService()
        End If
        Return _Singleton
    End Function

    Protected Sub New()
        _unitDic = New Dictionary(Of String, OptionUnit)
        ' Both "cfm" and "in.w.g." map to Imperial. Lookups use the default case-sensitive
        ' comparer, so "CFM" is not found.
        _unitDic.Add("", OptionUnit.None)
        _unitDic.Add("l/s", OptionUnit.LiterPerSek)
        _unitDic.Add("m³/h", OptionUnit.CubicMeterPerHour)
        _unitDic.Add("cfm", OptionUnit.Imperial)
        _unitDic.Add("in.w.g.", OptionUnit.Imperial)
    End Sub

    Shared Sub SetInstance(service As IConfigService)
        _Singleton = service
    End Sub

    Public Function GetUnitFromPresentation(presentation As String) As OptionUnit Implements IConfigService.GetUnitFromPresentation
        Dim unit As OptionUnit = OptionUnit.None
        ' On a miss, TryGetValue overwrites unit with OptionUnit's zero value. A Nothing
        ' presentation throws ArgumentNullException.
        _unitDic.TryGetValue(presentation, unit)
        Return unit
    End Function

End Class
End Namespace
