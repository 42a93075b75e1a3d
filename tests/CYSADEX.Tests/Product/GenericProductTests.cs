using System;
using System.IO;
using System.Linq;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Accessories.Repositories;
using CYSADEX.Business.Product.NCalc;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Service;
using CYSADEX.Core.Unity.Container;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore;
using CYSADEX.Presentation.Product.ViewModels;
using CYSADEX.Tests.Start;
using Unity;
using Unity.Injection;
using Unity.Lifetime;
using Xunit;

namespace CYSADEX.Tests.Product
{
    /// <summary>
    /// Generic products of the shipped Data/Data.sqlite, built through the program's container; the
    /// container builds its serialization types, so these run in the start-up collection.
    /// </summary>
    [Collection(nameof(StartUpTaskTests))]
    public class GenericProductTests : IDisposable
    {
        /// <summary>The air grille series AGS-2014, whose product definition computes the face velocity.</summary>
        private const int AirGrilleSerieId = 5;

        /// <summary>The WaveStream series W, whose front size option holds "600x500".</summary>
        private const int WaveStreamSerieId = 4;

        private readonly string _settingsHome = Path.Combine(Path.GetTempPath(), "CYSADEX.Tests.Product." + Guid.NewGuid().ToString("N"));

        public GenericProductTests()
        {
            Directory.CreateDirectory(_settingsHome);
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome);
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome);

            // As the program starts: the container, then the settings service, which answers the
            // products' unit-system requests.
            CysadexContainer.CreateAndRequest();
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", null);
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", null);
            Directory.Delete(_settingsHome, true);
        }

        [Fact]
        public void ProductFactory_BuildsTheAirGrilleFromTheDatabaseAndRecalculatesTheFaceVelocityWhenTheWidthChanges()
        {
            var product = ServiceLocator.Current.GetInstance<IProductFactory>().GetProduct(AirGrilleSerieId);
            var width = product.AllTechnicalProperties.Single(tp => tp.Symbol == "B");
            var velocity = product.AllTechnicalProperties.Single(tp => tp.Symbol == "v");
            Assert.Equal("AGS-2014", product.Ordercode.Serie);
            Assert.Equal("Default", product.Strategies.Single(s => s.Id == product.StrategyId).Name);

            width.Value = 600;
            product.AllTechnicalProperties.Single(tp => tp.Symbol == "H").Value = 500;
            product.AllTechnicalProperties.Single(tp => tp.Symbol == "q").Value = 1080;
            // 1080 m³/h = 0.3 m³/s through 0.6 m x 0.5 m.
            Assert.Equal(1.0, velocity.Value, 6);

            width.Value = 400;
            product.Calculate(width);

            // 0.3 m³/s through 0.4 m x 0.5 m.
            Assert.Equal(1.5, velocity.Value, 6);
            Assert.Equal("m/s", velocity.DisplayUnit);
        }

        /// <summary>
        /// A matrix result cell refused for a target after the last one is not left on the product,
        /// so the product goes on calculating its inputs.
        /// </summary>
        [Fact]
        public void AMatrixResultCellRefusedForItsTarget_LeavesTheProductCalculating()
        {
            var product = ServiceLocator.Current.GetInstance<IProductFactory>().GetProduct(AirGrilleSerieId);
            var width = product.AllTechnicalProperties.Single(tp => tp.Symbol == "B");

            Assert.Throws<NotSupportedException>(() => new ResultListCellTechnicalPropertyMatrix(product, width, TechnicalPropertyTarget.ValueDefault + 1));

            width.Value = 400;
            product.AllTechnicalProperties.Single(tp => tp.Symbol == "H").Value = 500;
            product.AllTechnicalProperties.Single(tp => tp.Symbol == "q").Value = 1080;
            Assert.Equal(1.5, product.AllTechnicalProperties.Single(tp => tp.Symbol == "v").Value, 6);
        }

        /// <summary>
        /// A copy of a product's generic data, made through its data contract as a copied position
        /// is, takes the inputs of its rebuilt product.
        /// </summary>
        [Fact]
        public void ACopiedGenericProductData_TakesTheInputsOfItsProduct()
        {
            var product = ServiceLocator.Current.GetInstance<IProductFactory>().GetProduct(AirGrilleSerieId);
            var copy = new GenericProductDataBase(product).CloneDataContract().Business;

            copy.AllTechnicalProperties.Single(tp => tp.Symbol == "B").Value = 600;
            copy.AllTechnicalProperties.Single(tp => tp.Symbol == "H").Value = 500;
            copy.AllTechnicalProperties.Single(tp => tp.Symbol == "q").Value = 1080;

            Assert.Equal(1.0, copy.AllTechnicalProperties.Single(tp => tp.Symbol == "v").Value, 6);
        }

        /// <summary>
        /// The warn limits of a product's property come back with its copied data.
        /// </summary>
        [Fact]
        public void ACopiedGenericProductData_KeepsTheWarnLimitsOfItsProperties()
        {
            var product = ServiceLocator.Current.GetInstance<IProductFactory>().GetProduct(AirGrilleSerieId);
            var velocity = product.AllTechnicalProperties.Single(tp => tp.Symbol == "v");
            velocity.ValueMinWarn = 0.5;
            velocity.ValueMaxWarn = 2.5;

            var copy = new GenericProductDataBase(product).CloneDataContract().Business.AllTechnicalProperties.Single(tp => tp.Symbol == "v");

            Assert.Equal(0.5, copy.ValueMinWarn);
            Assert.Equal(2.5, copy.ValueMaxWarn);
        }

        /// <summary>
        /// A factory made without its services takes the country provider from the container, as it
        /// takes its other services, and builds the product of a series for the country asked.
        /// </summary>
        [Fact]
        public void AFactoryMadeWithoutItsServices_BuildsTheProductOfASeriesForTheCountryAsked()
        {
            var product = new ProductFactory().GetProduct(AirGrilleSerieId, countryIso2L: "de");
            Assert.Equal("AGS-2014", product.Ordercode.Serie);
            Assert.Equal("DE", product.Country.Iso2LetterCode);
        }

        [Fact]
        public void SplittedByIndex_SplitsTheCurrentSignatureOfAnOrdercodeOption()
        {
            var ordercode = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode(WaveStreamSerieId);
            var translation = ServiceLocator.Current.GetInstance<ITranslatingService>();

            // A formula takes the front width and height from the "600x500" signature of part 02.
            Assert.Equal("600", new ExpressionHelper("SplittedByIndex('02', '01', 'x', 0)", translation).EvaluateWithOrderCode(ordercode, null));
            Assert.Equal("500", new ExpressionHelper("SplittedValueByIndex('02', '01', 'x', 1)", translation).EvaluateWithOrderCode(ordercode, null));
            Assert.Equal(300000.0, Convert.ToDouble(new ExpressionHelper("SplittedByIndex('02', '01', 'x', 0) * SplittedByIndex('02', '01', 'x', 1)", translation).EvaluateWithOrderCode(ordercode, null)));
            // A separator the signature lacks leaves it whole, so there is no second element.
            Assert.Equal("600x500", new ExpressionHelper("SplittedByIndex('02', '01', '/', 0)", translation).EvaluateWithOrderCode(ordercode, null));
            Assert.ThrowsAny<Exception>(() => new ExpressionHelper("SplittedByIndex('02', '01', '/', 1)", translation).EvaluateWithOrderCode(ordercode, null));
        }
    }
}
