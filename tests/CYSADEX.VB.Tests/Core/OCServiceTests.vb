Imports CYSADEX.Core.Exceptions
Imports CYSADEX.Core.Service
Imports CYSADEX.Data.DataAccess.Implementations
Imports CYSADEX.Data.DataAccess.Interfaces
Imports Xunit

Namespace Core

    ''' <summary>
    ''' Order codes built by OCService from the series and order-code rows of the shipped database.
    ''' </summary>
    Public Class OCServiceTests

        Public Sub New()
            TestServiceLocator.Install().Register(Of ISerieRepository)(Function() New SerieRepository())
        End Sub

        <Fact>
        Public Sub GetOrdercode_UnknownSeries_ThrowsNoRowsAroundKeyNotFound()
            Dim ex = Assert.Throws(Of OrderCodeException)(Function() New OCService(Nothing).GetOrdercode("NO-SUCH-SERIES"))

            Assert.Equal(OCExceptionType.NoRowsException, ex.ExceptionType)
            Assert.Equal("NO-SUCH-SERIES", ex.Key)
            Assert.Equal(OCExceptionType.KeyNotFoundException, DirectCast(ex.InnerException, OrderCodeException).ExceptionType)
        End Sub

    End Class

End Namespace
