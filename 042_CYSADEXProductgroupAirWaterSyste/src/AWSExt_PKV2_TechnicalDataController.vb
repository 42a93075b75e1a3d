' Loads the PKV2 coefficient record for a series and beam width into PKVData, which the
' calculator's F1–F4 read; each call replaces it.
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CommonServiceLocator

Public Class AWSExt_PKV2_TechnicalDataController

    Public PKVData As AWSExt_PKV2Legacy

    Public Sub InitTechnicalDataRepository(ByVal Serie As String, ByVal Beamwith As String)
        PKVData = ServiceLocator.Current.GetInstance(Of IAWSExt_PKV2Repository).GetByKey(Serie, Beamwith)
    End Sub

End Class
