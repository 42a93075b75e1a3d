/*
 * Base class for the air diffuser wizard's result services. A caller sets the market area and the
 * show-invalid flag through BuildWizardGridData, which then hands off to a subclass's
 * GenerateGenericSeriesDiffusers. Subclasses call LoadProducts to get wrapped products for one
 * series or a whole diffuser type, narrowed to the series described for the market area. They call
 * ResultWithImage to attach a picture key chosen by GetMedia and IsPhotoKeyValid. Repositories are
 * resolved from the service locator once per instance, while MarketArea and _toShowInvalid are
 * per-call state kept on the instance.
 */
using System;
using System.Collections.Generic;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.Media;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.Services.Interfaces;
using CYSADEX.Services.Wizard.Data.AirDiffuser;
using Tools;
using Tools.Interchange.OrderCode;
using System.Linq;
using System.IO;
using CYSADEX.Business.Product.NCalc;
using NLog;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic
{
    public abstract class GenericResultsService
    {        
        public delegate void NotifyMethod(string message);
        /// <summary>
        /// Raised by NotifyPatternMessage with this service as sender; subclasses forward their
        /// progress text through it.
        /// </summary>
        public event EventHandler<string> OnNextPatternMessage;

        protected readonly IMediumRepository MediaRepository;
        protected readonly IProductConfigurations ProductConfigurations;
        protected readonly ISerieRepository SerieRepository;
        /// <summary>
        /// When false, ResultWithImage returns results untouched and makes no media lookup.
        /// </summary>
        protected readonly bool WithImageKey = true;

        protected bool _toShowInvalid;

        /// <summary>
        /// Stays empty until BuildWizardGridData sets it; LoadProducts uses it to keep only series
        /// with a node description for this area.
        /// </summary>
        protected string MarketArea = "";

        /// <summary>
        /// The program's product factory, which the calls below name as ProductFactory.
        /// </summary>
        protected static IProductFactory ProductFactory => ServiceLocator.Current.GetInstance<IProductFactory>();

        public GenericResultsService()
        {
            SerieRepository = ServiceLocator.Current.GetInstance<ISerieRepository>();
            // The named registration selects the generic air diffuser product configuration set.
            ProductConfigurations = ServiceLocator.Current.GetInstance<IProductConfigurations>("AirDiffuserGenericProducts");
            MediaRepository = ServiceLocator.Current.GetInstance<IMediumRepository>();
        }

        protected GenericResultsService(bool withImageKey) : this()
        {
            WithImageKey = withImageKey;
        }

        /// <summary>
        /// Stores both settings on the instance first, because the subclass and LoadProducts read
        /// them from fields rather than parameters.
        /// </summary>
        public SortedList<string, RoomWizardResult> BuildWizardGridData(RoomWizardDataBase wizardData, 
            string marketArea, 
            bool toShowInvalid = false)
        {
            _toShowInvalid = toShowInvalid;
            MarketArea = marketArea;
            return GenerateGenericSeriesDiffusers(wizardData);
        }

        protected abstract SortedList<string, RoomWizardResult> GenerateGenericSeriesDiffusers(RoomWizardDataBase wizardData);


        protected void NotifyPatternMessage(string message)
        {
            OnNextPatternMessage?.Invoke(this, message);
        }

        private static readonly NLog.ILogger Log = NLog.LogManager.GetLogger(typeof(GenericResultsService).FullName);

        protected void WriteLine(string content)
        {
            Log.Info(content);
        }

        /// <summary>
        /// Appends one line to a text file named after the series, under a fixed root path;
        /// File.AppendAllText creates the file if it is absent.
        /// </summary>
        protected void SaveToFile(string serie, string content)
        {
            File.AppendAllText($@"d:\{serie}.txt",
                content + Environment.NewLine);
        }

        /// <summary>
        /// A serie id of 0 loads every configuration for the diffuser type; any other id loads only
        /// that series' configuration, and an unknown id returns an empty list at once. The result
        /// keeps only wrappers whose series matches, ignoring case, a non-blank series on a node
        /// description of MarketArea, so an area with no descriptions yields no products.
        /// </summary>
        protected IEnumerable<WizardWrapper> LoadProducts(eProductGroupType diffuserType, int serieId)
        {
            IEnumerable<WizardWrapper> products = new List<WizardWrapper>();
            if (serieId == 0)
            {
                products = ProductConfigurations.LoadProductsConfigurations(diffuserType)
                    .Select(BuildWrapper).ToList();
            }
            else
            {
                var productConfigurationSettings = ProductConfigurations.SingleBySerie(serieId);
                if (productConfigurationSettings == null)
                {
                    return products;
                }

                products = new List<ProductConfigurationSettings>
                {
                    productConfigurationSettings
                }
                .Select(BuildWrapper).ToList();
            }

            var nodeDescriptionBySerieRepository = ServiceLocator.Current.GetInstance<INodeDescriptionByMarketAreaRepository>();

            var nodeDescriptions = nodeDescriptionBySerieRepository.GetAllByMarketArea(MarketArea);

            products = products.Where(s => nodeDescriptions.Any(n => !string.IsNullOrWhiteSpace(n.Serie) && n.Serie.Equals(s.Serie, StringComparison.CurrentCultureIgnoreCase))).ToList();

            return products;
        }

        protected WizardWrapper BuildWrapper(ProductConfigurationSettings configurationSettings)
        {                        
            // Looks the series row up by name and builds the product from its id; Single throws
            // unless exactly one row matches.
            return new WizardWrapper(ProductFactory.GetProduct(SerieRepository.Where(new EqualCondition(Data.Models.SerieLegacy.Column.Serie, configurationSettings.Serie)).Single().SerieID), 
                configurationSettings);
        }

        /// <summary>
        /// A given product is reused; otherwise one is built from the result's product data and
        /// disposed as soon as its media key is read.
        /// </summary>
        protected RoomWizardResult ResultWithImage(RoomWizardResult result, IProduct product)
        {
            if (!WithImageKey)
            {
                return result;
            }

            if (product != null)
            {
                result.ProductPicture = GetMedia(product);
            }
            else
            {
                using var wProduct = ProductFactory.GetProduct(result.ProductData);

                result.ProductPicture = GetMedia(wProduct);
            }

            return result;

        }

        /// <summary>
        /// Returns the photo key of the first media item, in collection order, that passes
        /// IsPhotoKeyValid, or null when the series has no media. If no item passes, FirstOrDefault
        /// yields null and reading its key raises a NullReferenceException, which is logged and
        /// gives an empty string. A missing directory is logged the same way, and
        /// NotImplementedException gives an empty string with no log entry.
        /// </summary>
        protected string GetMedia(IProduct product)
        {
            var orderCode = product.Ordercode;
            try
            {
                var mediaByProductType = MediaCollection.Parse(MediaRepository.GetBySeries(orderCode.Serie));

                if (mediaByProductType.Count == 0)
                {
                    return null;
                }

                // Stops at the first valid item, so later items keep the IsValid value they were
                // parsed with.
                foreach (var mediaItem in mediaByProductType)
                {
                    mediaItem.IsValid = IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type, product);

                    if (mediaItem.IsValid)
                    {

                        break;
                    }
                }

                return mediaByProductType.FirstOrDefault(md => md.IsValid).PhotoKey;
            }
            catch (DirectoryNotFoundException ev)
            {
                Log.Error(ev.Message);
            }
            catch (NullReferenceException ev)
            {
                Log.Error(ev.Message);
            }
            catch (NotImplementedException)
            {
            }

            return string.Empty;
        }

        /// <summary>
        /// A key prefixed with NCALC: holds an expression that is evaluated against the product and
        /// must yield a boolean; for "NCALC:X" only "X" is evaluated. Any other key containing
        /// Report is rejected, and every remaining key passes.
        /// </summary>
        protected bool IsPhotoKeyValid(string photoKey, MediaType phototype, IProduct business)
        {
            if (photoKey.StartsWith("NCALC:"))
            {
                var evaluator =
                    new ExpressionHelper(photoKey.Remove(0, "NCALC:".Length), business.TranslationService);
                return (bool)evaluator.EvaluateIConvertible(business);
            }
            else if (photoKey.Contains("Report"))
            {
                return false;
            }

            return true;
        }

    }
}
