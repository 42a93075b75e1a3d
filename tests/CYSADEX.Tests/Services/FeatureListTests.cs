/*
 * Tests the order-code parser's static entry points and the Xbim XML generator. Request is an
 * IParserInput with settable fields and fixed answers: no double attachment, no parent, and both
 * build-date checks true. Each test fills in series, order code, product type, market area and
 * part keys, then calls CreateFeatureList, EvaluatePriceRequest or GenerateArticlePriceRequest and
 * checks features by their keys. The Xbim tests build a SoundPowerLevel and read back the data-set
 * elements of the generated ventilation XML by position.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using CYSADEX.NormeNex;
using CYSADEX.Services.FeatureList;
using Xunit;

namespace CYSADEX.Tests.Services
{
    public class FeatureListTests
    {
        private class Request : IParserInput
        {
            public string Serie { get; set; }
            public string Ordercode { get; set; }
            public Dictionary<string, string> Parts { get; set; } = new Dictionary<string, string>();
            public bool IsGeneric { get; set; }
            public string ProductType { get; set; }
            public bool HasDoubleAttachment => false;
            public string ParentSeries => null;
            public string ParentOrdercode => null;
            public bool? IsBuildDateGreaterThan2_3_13 => true;
            public bool? IsBuildDateGreaterThan2_7_1_2 => true;
            public string MarketArea { get; set; }
        }

        /// <summary>
        /// Generic Spanish-market request for series AGS-2014 built from part key/value pairs;
        /// ToDictionary throws if a key is given twice.
        /// </summary>
        private static Request AirGrille(params (string key, string value)[] parts) => new Request
        {
            Serie = "AGS-2014",
            Ordercode = "AGS-2014/600x300",
            IsGeneric = true,
            MarketArea = "Spain",
            Parts = parts.ToDictionary(p => p.key, p => p.value)
        };

        [Fact]
        public void LabControllerPriceRequestIsRefusedForExternalAustrianUsersOnly()
        {
            var request = new Request
            {
                Serie = "TVR-LAB",
                Ordercode = "TVR-LAB/E/200/BC0",
                ProductType = "LabControl",
                Parts = new Dictionary<string, string> { { "01.01", "E" }, { "04.01", "BC0" } }
            };
            var version = new Version(2, 8);

            // The same lab controller is allowed for "de_intern" and refused for "at_extern".
            Assert.True(ParserBase.EvaluatePriceRequest(request, "de_intern", version));
            Assert.False(ParserBase.EvaluatePriceRequest(request, "at_extern", version));

            // With the order code changed to the TVR-LAB-BK form, the request is refused even for
            // "de_intern".
            request.Ordercode = "TVR-LAB-BK/E/200/BC0";
            Assert.False(ParserBase.EvaluatePriceRequest(request, "de_intern", version));
            // Part 04.01 "XK0" is refused as well, with the order code kept in step with the part.
            request.Parts["04.01"] = "XK0";
            request.Ordercode = "TVR-LAB/E/200/XK0";
            Assert.False(ParserBase.EvaluatePriceRequest(request, "de_intern", version));
        }

        [Fact]
        public void FeatureListOfAnAirGrilleOrderCodeMapsSizeSurfaceAndColour()
        {
            // Size 600 x 300 in parts 09.01/09.02, surface P1 in 12.01, colour "RAL 9006" in
            // 12.02.
            var request = AirGrille(("09.01", "600"), ("09.02", "300"), ("12.01", "P1"), ("12.02", "RAL 9006"));

            var features = ParserBase.CreateFeatureList(request, "DE");

            Assert.Equal("0", features["ES02"]);
            Assert.Equal("600", features["ES1.12"]);
            Assert.Equal("300", features["ES1.11"]);
            Assert.Equal("0", features["ES2"]);
            Assert.Equal("P1", features["ES4"]);
            // The colour feature keeps only the number, "9006", without the RAL prefix.
            Assert.Equal("9006", features["ES5.1"]);
            Assert.Equal("GE30", features["ES5"]);
            Assert.True(ParserBase.EvaluatePriceRequest(request, "de_intern", new Version(2, 8)));
            Assert.Equal("ESAGS", ParserBase.GenerateArticlePriceRequest(request));
        }

        [Fact]
        public void FeatureListWithoutTheMandatorySizeFailsAndAnUncolouredSurfaceHasNoColour()
        {
            // Without the width part 09.01, building the list throws; ThrowsAny accepts any
            // exception type.
            Assert.ThrowsAny<Exception>(() => ParserBase.CreateFeatureList(AirGrille(("09.02", "300")), "DE"));

            // Part 07.06 "B" goes to ES02, and ES4 falls back to "0".
            var features = ParserBase.CreateFeatureList(AirGrille(("09.01", "600"), ("09.02", "300"), ("07.06", "B")), "DE");

            Assert.Equal("B", features["ES02"]);
            Assert.Equal("0", features["ES4"]);
            // With no colour, the ES5.1 key is absent rather than empty.
            Assert.False(features.ContainsKey("ES5.1"));
        }

        [Fact]
        public void SpanishVariableControllerWithAnOperationMapsItsVolumeFlowLimitsOnce()
        {
            // Part 04.01 "Easy" comes out upper-cased as "EASY" in ES01, and the volume-flow
            // limits in 08.01/08.02 map to ES1.40.1 and ES1.40.2.
            var request = new Request
            {
                Serie = "TVA-VARI-2014",
                Ordercode = "TVA-VARI-2014/200/EASY/M",
                IsGeneric = true,
                MarketArea = "Spain",
                Parts = new Dictionary<string, string> { { "02.01", "200" }, { "04.01", "Easy" }, { "05.01", "M" }, { "08.01", "100" }, { "08.02", "500" } }
            };

            var features = ParserBase.CreateFeatureList(request, "ES");

            Assert.Equal("EASY", features["ES01"]);
            Assert.Equal("M", features["ES32"]);
            Assert.Equal("100", features["ES1.40.1"]);
            Assert.Equal("500", features["ES1.40.2"]);
        }

        [Fact]
        public void LabControllerWithoutAFirstFlowUnitTakesTheSecond()
        {
            // There is no 05.01 part, so the 05.02 value "V" fills DEC.02; 08.07 fills DEC.06A.
            var request = new Request
            {
                Serie = "TVR-LAB",
                Ordercode = "TVR-LAB/ST/00/200/00/LON/V/500",
                ProductType = "LabControl",
                Parts = new Dictionary<string, string> { { "01.02", "ST" }, { "01.03", "00" }, { "02.01", "200" }, { "03.01", "00" }, { "04.02", "LON" }, { "05.02", "V" }, { "08.07", "500" } }
            };

            var features = ParserBase.CreateFeatureList(request, "DE");

            Assert.Equal("V", features["DEC.02"]);
            Assert.Equal("500", features["DEC.06A"]);
        }

        [Fact]
        public void FilterDimensionWithADecimalPointKeepsItsSizeUnderAGermanCulture()
        {
            var request = new Request
            {
                Serie = "SIF",
                Ordercode = "SIF/F7/G/X/287.5/592",
                ProductType = "FilterExt",
                Parts = new Dictionary<string, string> { { "01.01", "F7" }, { "01.02", "G" }, { "01.03", "X" }, { "02.01", "287.5" }, { "02.02", "592" } }
            };
            var culture = CultureInfo.CurrentCulture;
            // de-DE uses a decimal comma, so "287.5" must not be reparsed or reformatted with the
            // current culture. The process culture is restored in finally even when an assertion
            // fails.
            CultureInfo.CurrentCulture = new CultureInfo("de-DE");
            try
            {
                var features = ParserBase.CreateFeatureList(request, "DE");

                Assert.Equal("287.5", features["DE15"]);
                Assert.Equal("592", features["DE16"]);
            }
            finally
            {
                CultureInfo.CurrentCulture = culture;
            }
        }

        [Fact]
        public void XbimSoundPowerDataSetsHoldTheGridOfTheSeries()
        {
            // The LwaData holds a NaN and a value needing rounding; the OctavData holds 32 values,
            // 0 to 31.
            var soundPowerLevel = new SoundPowerLevel
            {
                VolumeFlowValues = new TechnicalPropertyValues { Current = 400, Min = 100, Max = 900 },
                StaticDifferentialPressureValues = new TechnicalPropertyValues { Current = 20, Min = 10, Max = 50 },
                StepsVolumeFlow = new List<double> { 100, 900 },
                StepsStaticDifferentialPressure = new List<double> { 10, 50 },
                LwaData = new List<double> { 20, 25.456, 41, double.NaN },
                OctavData = Enumerable.Range(0, 32).Select(i => (double)i).ToList()
            };

            var ventilationData = XbimXmlGenerator.CreateVentilationDataXElementFrom(soundPowerLevel);

            var dataSets = ventilationData.Elements().ToList();
            // The four data sets come in a fixed order: index 2 is the sound power and index 3 the
            // octave data.
            Assert.Equal(4, dataSets.Count);
            var lwa = dataSets[2];
            // Values are written with two decimals, separated by ";". 25.456 becomes "25.46", and
            // NaN is written as "1e+301".
            Assert.Equal("20.00;25.46;41.00;1e+301", lwa.Element("data").Value);
            Assert.Contains(lwa.Descendants(), e => e.Value == "100.00;900.00");
            Assert.Contains(lwa.Descendants(), e => e.Value == "10.00;50.00");
            var octave = dataSets[3];
            // The octave set's axis lists the eight bands from 63 to 8000 Hz, while its data keeps
            // all 32 values.
            Assert.Contains(octave.Descendants(), e => e.Value == "63.00;125.00;250.00;500.00;1000.00;2000.00;4000.00;8000.00");
            Assert.Equal(32, octave.Element("data").Value.Split(';').Length);
            Assert.Contains(dataSets[0].Descendants(), e => e.Value == "50.00");
            Assert.Contains(dataSets[1].Descendants(), e => e.Value == "10.00");
        }

        [Fact]
        public void XbimPressureLossIsLabelledWithAPressureUnitAndTheSoundPowerInDecibels()
        {
            // Without LwaData or OctavData, the sound-power set at index 2 is still produced.
            var soundPowerLevel = new SoundPowerLevel
            {
                VolumeFlowValues = new TechnicalPropertyValues { Current = 400, Min = 100, Max = 900 },
                StaticDifferentialPressureValues = new TechnicalPropertyValues { Current = 20, Min = 10, Max = 50 },
                StepsVolumeFlow = new List<double> { 100, 900 },
                StepsStaticDifferentialPressure = new List<double> { 10, 50 }
            };

            var dataSets = XbimXmlGenerator.CreateVentilationDataXElementFrom(soundPowerLevel).Elements().ToList();

            Assert.Equal("eUnitPascal", (string)dataSets[0].Attribute("unit"));
            Assert.Equal("eUnitDb", (string)dataSets[2].Attribute("unit"));
            // Inside the decibel set, the merkmal with id "Druckverlust" still carries the
            // pressure unit.
            Assert.Equal("eUnitPascal", (string)dataSets[2].Elements("merkmal").Single(m => (string)m.Attribute("id") == "Druckverlust").Attribute("unit"));
        }
    }
}
