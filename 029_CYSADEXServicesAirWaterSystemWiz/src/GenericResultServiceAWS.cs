/*
 * Provides the shared base for air-water wizard result services. The constructor resolves the
 * series, product-configuration and media repositories from the service locator.
 * BuildWizardGridData stores the show-invalid flag and hands off to the subclass's
 * GenerateGenericSeriesDiffusers. Subclasses use LoadProducts and BuildWrapper to turn series
 * configurations into product wrappers. AddGenericProductToResults turns one wrapper plus a
 * pattern scheme into a result row. GetMedia picks the product photo, and NotifyPatternMessage
 * raises progress text to subscribers.
 */
using System;
using System.Collections.Generic;
using CommonServiceLocator;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.Media;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product.Models;
using CYSADEX.Productgroup.AirWaterSystems.Lib;
using NLog;
using System.Linq;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.NCalc;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.Arrangements;
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.PaternConfiguration.Models;
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.Services;
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.Services.Interfaces;
using CYSADEX.Services.Wizard.Data.AirWaterSystem;
using Tools.Interchange.OrderCode;
using static Tools.Zalnero;

namespace CYSADEX.Services.AirWaterSystem.Wizards.Generic
{
    public abstract class GenericResultServiceAWS
    {
        private static readonly NLog.ILogger Log = LogManager.GetLogger(typeof(GenericResultServiceAWS).FullName);
        /// <summary>
        /// This static counter is shared by every instance and numbers result rows in the order
        /// they are built.
        /// </summary>
        private static int index = 0;
        protected readonly IMediumRepository _mediaRepository;
        protected readonly IAirWaterSystemProductConfiguration ProductConfigurations;
        protected readonly ISerieRepository _serieRepository;
        protected bool _toShowInvalid;

        public event EventHandler<string> OnNextPatternMessage;

        protected GenericResultServiceAWS()
        {
            _serieRepository = ServiceLocator.Current.GetInstance<ISerieRepository>();
            // The configuration service is resolved by a named registration, not by its type
            // alone.
            ProductConfigurations = ServiceLocator.Current.GetInstance<IAirWaterSystemProductConfiguration>("AirWaterSystemGenericProducts");
            _mediaRepository = ServiceLocator.Current.GetInstance<IMediumRepository>();

        }
        protected abstract SortedList<string, RoomWizardResult> GenerateGenericSeriesDiffusers(RoomWizardDataBase wizardData);

        protected IEnumerable<WizardWrapper> LoadProducts(AirOutletType airOutletType, eOperation strategy,
          int serieId)
        {
            var productWrappers = new List<WizardWrapper>();

            // Zero means no series was chosen, so a wrapper is built for each configured series of
            // the outlet type.
            if (serieId == 0)
            {
                return ProductConfigurations.LoadProductsConfigurations(airOutletType)
                  .Select(conf => BuildWrapper(conf, strategy))
                  .ToList();
            }

            var serie = ProductConfigurations.SingleBySerie(serieId);

            // An unknown series id yields an empty list rather than an error.
            if (serie == null)
            {
                return productWrappers;
            }
            
            return new List<AirWaterSystemConfigurationSettings> { serie }
              .Select(conf => BuildWrapper(conf, strategy))
              .ToList();
        }

        protected WizardWrapper BuildWrapper(AirWaterSystemConfigurationSettings configurationSettings, eOperation strategy)
        {
            // The series row is found by name with Single, so this throws unless exactly one row
            // matches configurationSettings.Serie.
            return new WizardWrapper(ServiceLocator.Current.GetInstance<IProductFactory>().GetProduct(_serieRepository.Where(new EqualCondition(SerieLegacy.Column.Serie, configurationSettings.Serie)).Single().SerieID, systemOfUnits: CYSADEXSystemOfUnits.Default), configurationSettings, strategy);
        }
        protected void NotifyPatternMessage(string message)
        {
            // Nothing is raised when no handler is attached.
            OnNextPatternMessage?.Invoke(this, message);
        }
        protected RoomWizardResult AddGenericProductToResults(ProductWrapper product, RoomWizardDataBase wizarddata,
          Scheme patternScheme)
        {
            var productValue = product.Product;
            var orderCodeBase = productValue.Ordercode;
            var result = new RoomWizardResult();

            // Only the first slot of VLMinimums holds a real value; the other two stay zero and
            // serve as comparison values further down.
            double vHeating1 = product.VelocityH1CoolingProperty.Value;
            double[] VLMinimums = { product.VelocityL1CoolingProperty.Value, 0, 0 };
            var dtHeating1 = product.TemperatureDifferenceH1CoolingProperty.Value;
            var dtMinimum = product.TemperatureDifferenceL1CoolingProperty.Value;
            result.Slots = patternScheme.Slots;
            result.Count = product.Count;
            result.ProductData = product.Product.Data.CloneDataContract();
            result.DiffuserType = eProductGroupType.AirWaterSystems;
            result.RasterType = wizarddata.ArrangementData.Raster.Type;
            result.RasterX = wizarddata.ArrangementData.Raster.SizeX.Value;
            result.RasterY = wizarddata.ArrangementData.Raster.SizeY.Value;
            result.RasterOffSetX = wizarddata.ArrangementData.Raster.OffsetX.Value;
            result.RasterOffsetY = wizarddata.ArrangementData.Raster.OffsetY.Value;
            result.RoomLength = wizarddata.ArrangementData.Length.Value;
            result.RoomWidth = wizarddata.ArrangementData.Width.Value;
            result.B = patternScheme.DistanceB;
            result.A = patternScheme.DistanceA;
            // The stored height is reduced by a fixed 1.8; for a height of 3.0 this gives 1.2.
            result.H1 = wizarddata.ProductSelectionData.Height.Value - 1.8;
            result.Orientation = eOrientation.Default;
            result.OutletType = eOutletType.Undefined;
            if (wizarddata.ArrangementData.AutomaticalArrangement)
            {
                // With automatic arrangement a shifted grid repeats the first scheme offsets on
                // both axes, while a regular grid takes all four scheme offsets; other raster
                // types leave X1 to Y2 unset.
                switch (wizarddata.ArrangementData.Raster.Type)
                {
                    case eRaster.ShiftedGrid:
                        result.X1 = result.X2 = patternScheme.OffsetX1;
                        result.Y1 = result.Y2 = patternScheme.OffsetY1;
                        break;
                    case eRaster.Grid:
                        result.X1 = patternScheme.OffsetX1;
                        result.X2 = patternScheme.OffsetX2;
                        result.Y1 = patternScheme.OffsetY1;
                        result.Y2 = patternScheme.OffsetY2;
                        break;
                }
            }
            else
            {
                // With manual arrangement a shifted grid takes the user's X and Y values, while a
                // regular grid still takes the scheme offsets.
                switch (wizarddata.ArrangementData.Raster.Type)
                {
                    case eRaster.ShiftedGrid:
                        result.X1 = wizarddata.ArrangementData.X1.Value;
                        result.X2 = wizarddata.ArrangementData.X2;
                        result.Y1 = wizarddata.ArrangementData.Y1.Value;
                        result.Y2 = wizarddata.ArrangementData.Y2;
                        break;
                    case eRaster.Grid:
                        result.X1 = patternScheme.OffsetX1;
                        result.X2 = patternScheme.OffsetX2;
                        result.Y1 = patternScheme.OffsetY1;
                        result.Y2 = patternScheme.OffsetY2;
                        break;
                }
            }

            // For 2 width positions and 3 length positions this reads "6 (2x3)".
            result.QTY = $"{patternScheme.WidthPositions * patternScheme.LengthPositions} ({patternScheme.WidthPositions}x{patternScheme.LengthPositions})";
            result.Ordercode = orderCodeBase.CurrentPresentation;
            result.OrdercodeIntern = orderCodeBase.CurrentPresentation;
            result.Serie = orderCodeBase.Serie;
            var ordercode = orderCodeBase.CurrentPresentation;
            var photo = GetMedia(product);
            var gridsize = product.GridRelevantSize;
            var size = orderCodeBase.GetPart(1).CurrentPresentation;
            var sizeString = orderCodeBase.CurrentPresentation;
            if (wizarddata.ArrangementData.AutomaticalArrangement)
            {
                // Because slots 1 and 2 are zero, both tests pass only when the L1 velocity is
                // zero; in that case the Y minimum, assigned last, wins.
                if (VLMinimums[0] == VLMinimums[1])
                {
                    result.X = new[] { result.X1, result.X2 }.Min();
                }

                if (VLMinimums[0] == VLMinimums[2])
                {
                    result.X = new[] { result.Y1, result.Y2 }.Min();
                }
            }
            

            
            // A single-position pattern gets NaN for the heating velocity and temperature
            // difference in place of the product values.
            if ((patternScheme.WidthPositions == 1) && (patternScheme.LengthPositions == 1))
            {
                result.vH1 = double.NaN;
                result.dtH1 = double.NaN;
            }
            else
            {
                result.dtH1 = dtHeating1;
                result.vH1 = vHeating1;
            }
            result.vL = VLMinimums[0];
            result.dtL = dtMinimum;
            result.dPt = product.DeltaPT.Value;
            result.LWA = product.DeltaLwA.Value;
            // The shared counter is bumped in place, so indexes continue across calls and across
            // series.
            result.Index = ++index;
            result.Price = 0.ToString("##0.00");
            result.PriceTotal = 0.ToString("##0.00");
          // Sorts by position count, then by 100 minus sound power; 6 positions with LwA 35 gives
          // "006_065".
          result.QTYSorted = $"{patternScheme.LengthPositions * patternScheme.WidthPositions:000}_{100 - product.DeltaLwA.Value:000}";
            result.QTYHidden = product.Count * patternScheme.Slots;
            result.OrderKeySorted = $"{ordercode}_{patternScheme.LengthPositions * patternScheme.WidthPositions}";
            result.PriceSorted = 0.ToString("##0.00");
            result.PriceTotalSorted = 0.ToString("##0.00");
            result.ProductPicture = photo;
            result.DiffInWidth = patternScheme.WidthPositions;
            result.DiffInLength = patternScheme.LengthPositions;
            result.DiffLength = gridsize;
            result.DiffWidth = result.DiffLength;
            // Length positions come before width positions here, for example "003x002".
            string diffSize = $"{result.DiffInLength:000}x{result.DiffInWidth:000}";
            // The key joins the full order code, its part 1, the position grid and 100 minus sound
            // power to one decimal, for example "…_003x002_65.0_" for LwA 35; GenerateSolution
            // drops rows whose key repeats.
            result.PrimaryKey = $"{sizeString}_{size}_{diffSize}_{100 - product.DeltaLwA.Value:00.0}_";
            result.PriceKey = orderCodeBase.CurrentPresentationUnmodified;
            result.Methode = "GENERIC";
            return result;
        }

        protected string GetMedia(ProductWrapper wizardWrapper)
        {
            IOrderCode product = wizardWrapper.Product.Ordercode;
            try
            {
                MediaCollection mdCollection = MediaCollection.Parse(_mediaRepository.GetBySeries(product.Serie));

                // An empty media collection gives null, while a caught exception below gives an
                // empty string.
                if (mdCollection.Count == 0)
                    return null;


                foreach (MediaItem item in mdCollection)
                {
                    // Items are tested in order and the loop stops at the first valid one, so
                    // FirstOrDefault below returns that item's key.
                    item.IsValid = IsPhotoKeyValid(item.PhotoKey, item.Type, wizardWrapper.Product);

                    if (item.IsValid)
                        break;
                }
                return mdCollection.FirstOrDefault((md => md.IsValid))?.PhotoKey;
            }
            catch (System.IO.DirectoryNotFoundException e)
            {
                Log.Error(e.Message);
            }
            catch (NullReferenceException e)
            {
                Log.Error(e.Message);
            }
            catch (NotImplementedException)
            {
            }
            // Reached only after one of the caught exceptions.
            return string.Empty;
        }

        private bool IsPhotoKeyValid(string photoKey, MediaType type, IProduct business)
        {
            bool isPictureKeyReport = false;
            bool isPhotoKeyValid;

            // Keys with this prefix hold an expression after the six-character prefix, and it is
            // evaluated against the product to decide validity.
            if (photoKey.StartsWith("NCALC:"))
            {
                var ncalc = "NCALC:";
                var expressionHelper = new ExpressionHelper(photoKey.Remove(0, ncalc.Length), business.TranslationService);
                isPhotoKeyValid = (bool)expressionHelper.EvaluateIConvertible(business, null, null);
            }
            else
            {
                // Plain keys count as valid unless they contain "Report".
                isPictureKeyReport = photoKey.Contains("Report");
                isPhotoKeyValid = !isPictureKeyReport;
            }
            return isPhotoKeyValid;
        }

        public SortedList<string, RoomWizardResult> BuildWizardGridData(RoomWizardDataBase wizardData, bool toShowInvalid = false)
        {

            // The flag is stored on the instance before generation so subclass code can read it
            // during the run.
            _toShowInvalid = toShowInvalid;
            return GenerateGenericSeriesDiffusers(wizardData);
        }
    }
}
