' Builds order codes with OCService from strings such as "TVR#02$01$200#04$01$~150", where each
' "#" starts a part key, followed by "$" and an option key, then "$" and its signature. The tests
' check the presentation, the write-back, restoring state, error types, a syntax function and
' validation. The constructor installs a fresh global locator holding the data layer's
' repositories, this test's OCService and a RuleParser. Parts left out of a string take their
' defaults, and writing back emits the parts that were given or changed.
Imports CYSADEX.Core.Exceptions
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Service
Imports CYSADEX.Data.DataAccess.Implementations
Imports CYSADEX.Data.DataAccess.Interfaces
Imports Xunit

Namespace Core

    ''' <summary>
    ''' Order codes built by OCService from the series and order-code rows of the shipped database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class OCServiceTests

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
                .Register(Of IOCService)(Function() _service) _
                .Register(Of CYSADEX.Core.Model.Constrain.RuleParser)(Function() New CYSADEX.Core.Model.Constrain.RuleParser())
        End Sub

        <Fact>
        Public Sub GetOrdercode_ParsesTheString_TakesAnOptionChange_AndWritesOnlyTheChangesBack()
            Dim oc = _service.GetOrdercode(New OrderCodeString("TVR#02$01$200#04$01$~150"))

            ' Part 03 is absent from the string and shows its default E.
            Assert.Equal("TVR/200/E/150", oc.CurrentPresentation)
            Assert.Equal(500.0, oc.GetPart("04").GetOption("01").Range.Max)

            oc.GetPart("03").GetOption("01").SetCurrent("P")

            Assert.Equal("TVR/200/P/150", oc.CurrentPresentation)
            ' Part 03 now differs from its default, so it is written, in part order between 02 and
            ' 04.
            Assert.Equal("TVR#02$01$200#03$01$P#04$01$~150", _service.GetOrdercodeString(oc).ToString())
        End Sub

        <Fact>
        Public Sub SetState_AfterTheCacheIsCleared_RestoresTheDynamicValue()
            Dim oc = _service.GetOrdercode(New OrderCodeString("TVR#02$01$200#04$01$~150"))
            ' Captured before part 04 is changed to 300, so it still holds 150.
            Dim state = _service.GetState(oc)
            oc.GetPart("04").GetOption("01").SetCurrentSignatureValue("300", True)

            ' A change of the market area empties the cache of default order codes.
            _service.ClearCache()
            ' SetState works from the saved state alone, since ClearCache has dropped the cached
            ' defaults.
            _service.SetState(oc, state)

            Assert.Equal("150", oc.GetPart("04").CurrentPresentation)
        End Sub

        <Fact>
        Public Sub GetOrdercode_UnknownSignatureInTheString_Throws()
            ' X is not a signature of option 01 of part 03, so parsing fails.
            Assert.Throws(Of ArgumentException)(Function() _service.GetOrdercode(New OrderCodeString("TVR#03$01$X")))
        End Sub

        <Fact>
        Public Sub GetOrdercode_UnknownSeries_ThrowsNoRowsAroundKeyNotFound()
            ' A fresh service, not the registered one; the failed key lookup for the series comes
            ' back as the inner exception of a NoRows error that keeps the key.
            Dim ex = Assert.Throws(Of OrderCodeException)(Function() New OCService(Nothing).GetOrdercode("NO-SUCH-SERIES"))

            Assert.Equal(OCExceptionType.NoRowsException, ex.ExceptionType)
            Assert.Equal("NO-SUCH-SERIES", ex.Key)
            Assert.Equal(OCExceptionType.KeyNotFoundException, DirectCast(ex.InnerException, OrderCodeException).ExceptionType)
        End Sub

        <Fact>
        Public Sub Evaluate_GetSeriesPresentation_GivesThePresentationOfTheSeriesNotItsTitle()
            Dim oc = _service.GetOrdercode("VAV-2014")

            ' The expression is evaluated against the order code, and GetSeriesPresentation('01')
            ' yields "VAV", the presentation of series VAV-2014.
            Assert.Equal("VAV", New CYSADEX.Core.SyntaxParser().Evaluate("GetSeriesPresentation('01')", DirectCast(oc, OrderCode)))
        End Sub

        <Fact>
        Public Sub ValidateOrderCode_AnUnknownPartAfterAPencilledOption_ReturnsFalse()
            Dim request As New CYSADEX.Core.Services.OrdercodeValidationRequest With {
                .SeriesId = 1, .Presentation = "TVR/200/E/150",
                .State = New CYSADEX.Services.DataContracts.OrdercodeState With {.OptionStates = New List(Of CYSADEX.Services.DataContracts.OrdercodeOptionState) From {
                    New CYSADEX.Services.DataContracts.OrdercodeOptionState With {.PartKey = "03", .OptionKey = "01", .SignatureKey = "X"},
                    New CYSADEX.Services.DataContracts.OrdercodeOptionState With {.PartKey = "99", .OptionKey = "01", .SignatureKey = "X"}}}}
            Dim country As New CYSADEX.Services.DataContracts.Country With {.EnglishName = "Germany", .IsoTwoLetterCode = "DE"}

            ' An unknown part in the state makes the validation answer False rather than throw;
            ' the last three arguments are left as Nothing.
            Assert.False(New CYSADEX.Core.Services.OCValidator().ValidateOrderCode(request, country, Nothing, Nothing, Nothing))
        End Sub

    End Class

End Namespace
