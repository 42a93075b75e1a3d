using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Threading;
using CommonServiceLocator;
using CYSADEX.Core.Service;
using CYSADEX.Core.Unity.Container;
using CYSADEX.Tests.Start;
using Xunit;

namespace CYSADEX.Tests.ProductWizard
{
    /// <summary>
    /// The product-wizard search (075) on the shipped Data/Data.sqlite, through the program's
    /// container: the search criteria of the order code PW-2014 (unit type VAV, 200 to 800 m³/h, 35
    /// dB(A) in the room, 200 Pa duct pressure) against the ProductWizardSearch* tables, which list
    /// the generic VAV terminal unit VAV-2014 in the nominal diameters 125 to 250 mm.
    /// </summary>
    [Collection(nameof(StartUpTaskTests))]
    public class ProductWizardSearchTests : IDisposable
    {
        private readonly string _settingsHome = Path.Combine(Path.GetTempPath(), "CYSADEX.Tests.ProductWizard." + Guid.NewGuid().ToString("N"));

        public ProductWizardSearchTests()
        {
            Directory.CreateDirectory(_settingsHome);
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome);
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome);
            CysadexContainer.CreateAndRequest();
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", null);
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", null);
            Directory.Delete(_settingsHome, true);
        }

        /// <summary>
        /// The criteria find the series VAV-2014; the search lists its sizes with the requested
        /// volume flows, and the calculation in the background computes each size's product at the
        /// acoustic volume flow: its sound power, and whether it keeps the room's level.
        /// </summary>
        [Fact]
        public void Evaluate_FindsTheSeriesAndTheSearchCalculatesItsSizes()
        {
            var wizard = Wizard();
            CYSADEX.ProductWizard.ProductWizard.StartCalculation(wizard);

            Assert.Equal(new[] { "VAV-2014" }, wizard.SuitableSeriesList);
            // The size range criterion "ALL" is omitted, so no option is narrowed.
            Assert.Empty(wizard.PartOptionVariance);

            var calculated = Calculate(wizard, out var table);

            // Largest size first; size 250 is listed for another filter only.
            Assert.Equal(new[] { "200", "160", "125" }, Column(table, "Oc_p02_o01"));
            Assert.All(table.Rows.Cast<DataRow>(), row =>
            {
                Assert.Equal("VAV-2014", row["Type"]);
                Assert.Equal(200.0, row["Vmin"]);
                Assert.Equal(800.0, row["Vmax"]);
                Assert.Equal(40.0, row["Room_Lp"]);
            });

            Assert.Equal(new[] { "125", "160", "200" }, Column(calculated, "Oc_p02_o01"));
            // At 800 m³/h and 200 Pa: the air-regenerated sound power, and the sound pressure that
            // only the largest size keeps below the room's 40 dB(A).
            Assert.Equal(new[] { "66", "55", "45" }, Column(calculated, "Air_Lw"));
            Assert.Equal(new[] { "58", "47", "37" }, Column(calculated, "Air_Lp"));
            Assert.Equal(new[] { "no", "no", "yes" }, Column(calculated, "Room_check"));
        }

        /// <summary>
        /// The variant filter: the unit variant of size 250 is listed for the filter "04.013.A"
        /// alone, so the search keeps the size only when that filter is selected.
        /// </summary>
        [Fact]
        public void CalculateEachSerie_KeepsASizeOnlyForTheFilterItsVariantIsListedFor()
        {
            var wizard = Wizard();
            wizard.SelectedFilter = "04.013.A";
            CYSADEX.ProductWizard.ProductWizard.StartCalculation(wizard);

            Calculate(wizard, out var table);

            Assert.Equal(new[] { "250", "200", "160", "125" }, Column(table, "Oc_p02_o01"));
        }

        /// <summary>
        /// A search run again on the same wizard, as for another filter, calculates once and
        /// reports its end once.
        /// </summary>
        [Fact]
        public void CalculateEachSerie_RunAgain_CompletesOnce()
        {
            var wizard = Wizard();
            CYSADEX.ProductWizard.ProductWizard.StartCalculation(wizard);
            using (var completed = new SemaphoreSlim(0))
            {
                wizard.CalculationCompleted += (sender, result) => completed.Release();

                wizard.CalculateEachSerie();
                Assert.True(completed.Wait(TimeSpan.FromMinutes(2)));
                wizard.CalculateEachSerie();
                Assert.True(completed.Wait(TimeSpan.FromMinutes(2)));

                Assert.False(completed.Wait(TimeSpan.FromSeconds(1)));
            }
        }

        /// <summary>
        /// An alternative volume flow that differs from the main one adds the sizes a second time
        /// for it, and these rows take their upstream options from the alternative part 09.
        /// </summary>
        [Fact]
        public void CalculateEachSerie_ListsTheAlternativeVolumeFlowWithThePartsOfPart09()
        {
            var wizard = Wizard();
            wizard.WizardOrderCode.GetPart("601").GetOption("17").SetCurrentSignatureValue("600");
            wizard.WizardOrderCode.GetPart("09").GetOption("02").SetCurrentSignatureValue("600");
            CYSADEX.ProductWizard.ProductWizard.StartCalculation(wizard);

            Calculate(wizard, out var table);

            var rows = table.Rows.Cast<DataRow>().ToList();
            Assert.Equal(new[] { "600", "600", "600", "800", "800", "800" }, rows.Select(row => Convert.ToString(row["Vmax"])).OrderBy(v => v));
            Assert.All(rows, row => Assert.Equal(Convert.ToString(row["Vmax"]), row["Oc_p08_o02"]));
        }

        /// <summary>
        /// The search takes a product's volume flow from m³/h when the product names its system
        /// "SI_with_Meter3PerHour": a VAV-2014 built in that system names it so, not by an alias
        /// of its value.
        /// </summary>
        [Fact]
        public void AProductBuiltInCubicMetresPerHour_NamesItsSystemAsTheSearchComparesIt()
        {
            var product = ServiceLocator.Current.GetInstance<CYSADEX.Business.Product.IProductFactory>().GetProduct(75001, null, CYSADEX.Core.CYSADEXGlobalization.CYSADEXSystemOfUnits.SI_with_Meter3PerHour);

            Assert.Equal("SI_with_Meter3PerHour", ((CYSADEX.Business.Product.Objects.Product)product).ProductUnitSystem);
        }

        private static CYSADEX.ProductWizard.ProductWizard Wizard() =>
            new CYSADEX.ProductWizard.ProductWizard
            {
                WizardOrderCode = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode("PW-2014", true, true, false),
            };

        /// <summary>
        /// The search's table, and the table its background calculation hands on when it is done.
        /// </summary>
        private static DataTable Calculate(CYSADEX.ProductWizard.ProductWizard wizard, out DataTable table)
        {
            DataTable calculated = null;
            using (var done = new ManualResetEventSlim())
            {
                wizard.CalculationCompleted += (sender, result) =>
                {
                    calculated = result;
                    done.Set();
                };
                table = wizard.CalculateEachSerie();
                Assert.True(done.Wait(TimeSpan.FromMinutes(2)));
            }
            return calculated;
        }

        private static string[] Column(DataTable table, string column) =>
            table.Rows.Cast<DataRow>().Select(row => Convert.ToString(row[column], System.Globalization.CultureInfo.InvariantCulture)).ToArray();
    }
}
