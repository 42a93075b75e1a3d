Imports CYSADEX.Application.Service.v1.DataContracts
Imports CYSADEX.CysadexServiceHelper.Net
Imports CYSADEX.Data.DataAccess.Implementations
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.VB.Tests.Core
Imports Xunit

Namespace Services

    ''' <summary>
    ''' The service result filled by the service helper from the series rows of the shipped database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class ServiceHelperTests

        Public Sub New()
            TestServiceLocator.Install().Register(Of ISerieRepository)(Function() New SerieRepository())
        End Sub

        <Fact>
        Public Sub SetPimWebId_OfASeriesNotInTheRepository_LeavesTheResultWithoutOne()
            Dim result As IServiceResult = New ServiceResult With {.PimWebId = "00000016-0050-4000-8000-000000000001"}

            CysadexServiceHelperNet.SetPimWebId("NO-SUCH-SERIES", result)

            Assert.Null(result.PimWebId)
        End Sub

    End Class

End Namespace
