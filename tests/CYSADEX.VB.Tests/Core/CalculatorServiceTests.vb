' Resolves an AirDiffuserCalculator for order code "W" through CalculatorService and checks the
' spigot diameter, volume flow and pressure drop it computes from the database row. The
' constructor fills the global service locator with the data layer's repositories and this test's
' own OCService. It also hooks the shared CountryRequested event so that any country lookup gets
' market area DE, and Dispose unhooks it so the handler does not outlive the test. The
' ServiceLocator collection keeps xUnit from running these tests in parallel with other tests that
' replace the same global locator.
Imports CYSADEX.Core.CrossPlatform.Transporters
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Math.Calculators
Imports CYSADEX.Core.Service
Imports CYSADEX.Data.DataAccess.Implementations
Imports CYSADEX.Data.DataAccess.Interfaces
Imports Xunit

Namespace Core

    ''' <summary>
    ''' A calculator of the core math resolved for an order code of the shipped database and its
    ''' aerodynamic row.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class CalculatorServiceTests
        Implements IDisposable

        ''' <summary>
        ''' Registered below as IOCService through a closure, so the calculator service resolves
        ''' this same instance.
        ''' </summary>
        Private ReadOnly _service As New OCService(Nothing)

        Public Sub New()
            TestServiceLocator.Install() _
                .Register(Of ISerieRepository)(Function() New SerieRepository()) _
                .Register(Of IOrderCodeRepository)(Function() New OrderCodeRepository()) _
                .Register(Of IOrderCodePartRepository)(Function() New OrderCodePartRepository()) _
                .Register(Of IOrderCodeOptionRepository)(Function() New OrderCodeOptionRepository()) _
                .Register(Of ISignatureRepository)(Function() New SignatureRepository()) _
                .Register(Of IRangeRepository)(Function() New RangeRepository()) _
                .Register(Of ISeparatorRepository)(Function() New SeparatorRepository()) _
                .Register(Of IRulesRepository)(Function() New RulesRepository()) _
                .Register(Of ITechnicalDataMappingRepository)(Function() New TechnicalDataMappingRepository()) _
                .Register(Of IADDExt_AeroDynamicDataRepository)(Function() New ADDExt_AeroDynamicDataRepository()) _
                .Register(Of IOCService)(Function() _service)
            AddHandler SettingsTransporter.CountryRequested, AddressOf OnCountryRequested
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            RemoveHandler SettingsTransporter.CountryRequested, AddressOf OnCountryRequested
        End Sub

        Private Sub OnCountryRequested(sender As Object, e As EventArgs)
            SettingsTransporter.ProvideCountry(New Country With {.Marketarea4Country = "DE"})
        End Sub

        <Fact>
        Public Sub ResolveCalculatorByOrderCode_WaveStream_GivesThePressureDropThroughTheOrderedSpigot()
            Dim oc = _service.GetOrdercode("W")

            Dim calc = CalculatorService.GetInstance().ResolveCalculatorByOrderCode(Of AirDiffuserCalculator)(oc)

            ' Front 600x500 takes the 0.25 m spigot; the row's standard spigot is 0.2 m.
            Assert.Equal(0.25, calc.AnschlussDurchmesser)
            ' 100 is the flow the calculator starts with, before the test sets its own.
            Assert.Equal(100.0, calc.Volumenstrom)
            ' The pressure drop read next reflects 200: 720² · 0.001 gives 518.4, and the spigot
            ' term adds about −4.74, giving 513.6564 to four decimals.
            calc.Volumenstrom = 200
            ' 0.001·(200·3.6)² + 0.6·(2·v(0.248)² − v(0.198)²), v(d) = 0.2 / (π·d²/4)
            Assert.Equal(513.6564, calc.Druckabfall, 4)
        End Sub

    End Class

End Namespace
