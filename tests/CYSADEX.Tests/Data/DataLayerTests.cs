/*
 * Runs the legacy and the EF Core repositories against the database file that ships beside the
 * test assembly. Each test class instance first points the static DataSourceFactory.StartUpPath at
 * that folder, and both kinds of repository depend on it. Most tests query both layers with the
 * same arguments or the same condition object, then assert fixed rows and that the two layers
 * agree. One test fixes the thread culture to show that fractional values still filter correctly.
 */
using System;
using System.IO;
using System.Linq;
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.EFCore;
using CYSADEX.Data.Models;
using Xunit;
using LegacyRepositories = CYSADEX.Data.DataAccess.Implementations;
using EFCoreRepositories = CYSADEX.Data.EFCore.Repositories;

namespace CYSADEX.Tests.Data
{
    /// <summary>
    /// The data layer over the product database shipped beside the program (Data/Data.sqlite),
    /// opened the way the start-up task opens it.
    /// </summary>
    public class DataLayerTests
    {
        /// <summary>
        /// The folder of the test assembly, taken from its CodeBase URI; the shipped
        /// Data/Data.sqlite lies beneath it.
        /// </summary>
        private static readonly DirectoryInfo StartUpPath =
            new DirectoryInfo(Path.GetDirectoryName(new Uri(typeof(DataLayerTests).Assembly.CodeBase).LocalPath));

        /// <summary>
        /// xUnit builds a new instance for each test, so the static start-up path is set before
        /// every test body runs.
        /// </summary>
        public DataLayerTests()
        {
            DataSourceFactory.StartUpPath = StartUpPath;
        }

        private static CysadexCoreDbContext NewContext()
        {
            // The EF Core context takes its options from the same factory, so it opens the file
            // under the start-up path set above.
            return new CysadexCoreDbContext(DataSourceFactory.GetDbContextOptions<CysadexCoreDbContext>());
        }

        [Fact]
        public void GetDataSource_OpensTheShippedDatabaseUnderTheStartUpPath()
        {
            var dataSource = DataSourceFactory.GetDataSource();

            // DisplayName is the full path of the file, joined from the start-up path, "Data" and
            // "Data.sqlite".
            Assert.Equal(Path.Combine(StartUpPath.FullName, "Data", "Data.sqlite"), dataSource.DisplayName);
            // The connection comes back already open, with no Open call needed.
            Assert.Equal(System.Data.ConnectionState.Open, dataSource.CreateConnection().State);
        }

        [Fact]
        public void GetDataSourceSQLite_MissingStartUpPath_Throws()
        {
            // A start-up path that does not exist makes the factory throw
            // DirectoryNotFoundException.
            Assert.Throws<DirectoryNotFoundException>(() =>
                DataSourceFactory.GetDataSourceSQLite(new DirectoryInfo(Path.Combine(StartUpPath.FullName, "no such folder"))));
        }

        [Fact]
        public void LegacyRepository_ReadsTheRowsOfTheShippedFile()
        {
            // The legacy repository takes no context and reaches the file through the factory's
            // static start-up path alone.
            var marketAreas = new LegacyRepositories.MarketAreaRepository().GetAll().ToList();

            // Ordering by Id fixes the sequence, so the names must appear as INT, DE, UK.
            Assert.Equal(new[] { "INT", "DE", "UK" }, marketAreas.OrderBy(m => m.Id).Select(m => m.Name));
        }

        [Fact]
        public void EFCoreRepository_ReadsTheRowsOfTheShippedFile()
        {
            using (var context = NewContext())
            {
                var series = new EFCoreRepositories.SerieRepository(context).GetAll().ToList();

                // Series 1 is "TVR" and is not limited to the web.
                Assert.Contains(series, s => s.SerieText == "TVR" && s.SerieID == 1 && !s.OnlyWeb);
            }
        }

        [Fact]
        public void Where_WithConditionObject_FiltersAsSqlAndAsExpression()
        {
            // One condition object serves both layers, which the test name describes as SQL for
            // the legacy repository and an expression for EF Core.
            var condition = new AndCondition(
                new LikeCondition(NodeDescriptionLegacy.Column.Parent, "Products", LikePlaceholder.Left),
                new EqualCondition(NodeDescriptionLegacy.Column.OnlyTest, false));

            var legacy = new LegacyRepositories.NodeDescriptionRepository().Where(condition).Select(n => n.Name).OrderBy(n => n).ToList();
            using (var context = NewContext())
            {
                var efCore = new EFCoreRepositories.NodeDescriptionRepository(context).Where(condition).Select(n => n.Name).OrderBy(n => n).ToList();

                Assert.Equal(new[] { "AirDiffusers", "AirHandlingUnits", "AirWaterSystems", "DampersLouvres", "DisplacementFlowDiffusers", "Filters", "FireProtection", "Silencers", "VolumeFlowControl" }, legacy);
                // Both result lists are sorted by name, so any difference between the layers shows
                // up as a mismatch here.
                Assert.Equal(legacy, efCore);
            }
        }

        [Fact]
        public void GetJZTechnischeDaten_HeightInsideTheBand_FindsTheRow()
        {
            // With type "JZ-LL" and the arguments 200 and 400, exactly one row matches, the one
            // with Hmin 375.
            var legacy = new LegacyRepositories.JZ_TechnischeDatenRepository().GetJZTechnischeDaten("JZ-LL", 200, 400).Select(d => d.Hmin).ToList();
            using (var context = NewContext())
            {
                var efCore = new EFCoreRepositories.JZ_TechnischeDatenRepository(context).GetJZTechnischeDaten("JZ-LL", 200, 400).Select(d => d.Hmin).ToList();

                Assert.Equal(new[] { 375 }, legacy);
                Assert.Equal(legacy, efCore);
            }
        }

        [Fact]
        public void Where_FractionalValueUnderACommaCulture_FiltersAsSql()
        {
            var culture = System.Threading.Thread.CurrentThread.CurrentCulture;
            // de-DE writes 12.5 as "12,5", so a culture-bound number format would break the SQL
            // filter.
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
            try
            {
                var condition = new AndCondition(
                    new EqualCondition(JZ_TechnischeDatenLegacy.Column.B, 200),
                    new GreaterThanCondition(JZ_TechnischeDatenLegacy.Column.Gewicht, 12.5));

                var rows = new LegacyRepositories.JZ_TechnischeDatenRepository().Where(condition).Select(d => d.Hmin).ToList();

                // Only one row has B 200 and a weight above 12.5, and its Hmin is 2025.
                Assert.Equal(new[] { 2025 }, rows);
            }
            finally
            {
                // Thread culture outlives the test, so it is restored even when an assertion
                // fails.
                System.Threading.Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void FilterTypeRepository_GetFilterData_TakesTheRowsOfTheSerieAndTheVarianteTogether()
        {
            // Filter types come from the rows of serie "UCA" and variante "1SPF" taken together;
            // sorting makes both layers comparable.
            var legacy = new LegacyRepositories.FilterTypeRepository().GetFilterData("UCA", "1SPF").Select(f => f.Filtertyp).OrderBy(f => f).ToList();
            using (var context = NewContext())
            {
                var efCore = new EFCoreRepositories.FilterTypeRepository(context).GetFilterData("UCA", "1SPF").Select(f => f.Filtertyp).OrderBy(f => f).ToList();

                Assert.Equal(new[] { "Minipleat filter", "Pocket filter" }, legacy);
                Assert.Equal(legacy, efCore);
            }
        }

        [Fact]
        public void AcousticVfcParamRepository_RowsOfOneSerieThatDifferByFrequencyOrSize_AreAddedAsTheirOwnRows()
        {
            using (var context = NewContext())
            {
                // The three rows share the serie and differ by size or frequency, so each must be
                // tracked as a separate entity.
                var rows = new[] { new AcousticVfcParam { Serie = "TVR", Groesse = 100, Frequenz = "125" }, new AcousticVfcParam { Serie = "TVR", Groesse = 100, Frequenz = "250" }, new AcousticVfcParam { Serie = "TVR", Groesse = 125, Frequenz = "125" } };

                new EFCoreRepositories.AcousticVfcParamRepository(context).AddRange(rows);

                // Only the change tracker is counted; nothing is saved, and the context is
                // disposed afterwards.
                Assert.Equal(3, context.ChangeTracker.Entries<AcousticVfcParam>().Count());
            }
        }

        [Fact]
        public void SerieRepository_ExistsInMarketArea_FollowsTheMapping()
        {
            using (var context = NewContext())
            {
                var repository = new EFCoreRepositories.SerieRepository(context);

                // Serie 1 is mapped to the market area INT but not to DE.
                Assert.True(repository.ExistsInMarketArea(1, "INT"));
                Assert.False(repository.ExistsInMarketArea(1, "DE"));
            }
        }
    }
}
