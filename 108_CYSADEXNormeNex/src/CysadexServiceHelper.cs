/*
 * Static helpers that turn product data into service-layer results. SetOperatingPoints builds
 * ventilation data carrying the air direction from AirDirectionHelper.
 * GetDataContractTechnicalPropertiesFrom maps technical properties onto data-contract ones by enum
 * member name. GetVdiDataFrom produces VDI geometry lines from a lite or full generator and passes
 * them through VdiGenerator.FixGeo. GetErpPricingInfo runs the generic parser on the order code
 * for a country's market area. GetPimWebIdFrom reads one series row from the repository. Failures
 * are mostly logged and turned into a null, an empty value or an Exception state instead of being
 * rethrown.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CommonServiceLocator;
using CYSADEX.Application.Service.v1;
using CYSADEX.Application.Service.v1.DataContracts;
using CYSADEX.Business.Product;
using CYSADEX.Core;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using CYSADEX.ProductGroup.Interfaces;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Services.DataContracts;
using CYSADEX.Services.FeatureList.Parser;
using NLog.Fluent;
using VDI;
using SerieLegacy = CYSADEX.Data.Models.SerieLegacy;
using AbstractProductData = CYSADEX.Core.ProductData.Services.AbstractProductData;
using CYSADEX.Services.OrdercodeService;
using TechnicalPropertyType = CYSADEX.Application.Service.v1.TechnicalPropertyType;
using TechnicalPropertyTypeDiscriminator = CYSADEX.Application.Service.v1.TechnicalPropertyTypeDiscriminator;
using TechnicalProperty = CYSADEX.Application.Service.v1.DataContracts.TechnicalProperty;
using IProduct = CYSADEX.Business.Product.Objects.IProduct;

namespace CYSADEX.NormeNex
{
    public static class CysadexServiceHelper
    {
        private const string UNIT_DEGREE = "°";
        private const string UNIT_PERCENT = "%";

        /// <summary>
        /// Returns null when data is not an IBusinessAbstractData. Otherwise the air direction is
        /// derived from the business product itself, and the returned object sets only AirType.
        /// </summary>
        public static ServiceResultVentilationData SetOperatingPoints(IProductData data, IServiceResult result, ITranslatingService translatingService, IProductFactory factory)
        {
            var abstractData = data as IBusinessAbstractData;

            if (abstractData == null)
                return null;

            var product = abstractData.Business;

            var productClone = factory.GetClonedProduct(product);
            
            AirType airType = AirDirectionHelper.GetAirDirection(product);

            var ventilationData = new ServiceResultVentilationData
                                      {
                                          AirType = airType
                                      };


            return ventilationData;
        }

        /// <summary>
        /// A null input gives null, while an empty input gives an empty list. Each Type and
        /// TypeDiscriminator is converted by its ToString name with Enum.Parse, so the paired enums
        /// must share member names. A name with no match throws ArgumentException, which is logged
        /// and ends the loop. The caller then gets only the properties converted before that item.
        /// </summary>
        public static List<TechnicalProperty> GetDataContractTechnicalPropertiesFrom(IList<ITechnicalProperty> technicalPropertiesOfProduct)
        {
            if (technicalPropertiesOfProduct == null)
                return null;

            var list = new List<TechnicalProperty>();
            try
            {
                foreach (var technicalPropertyOfProduct in technicalPropertiesOfProduct)
                {
                    var type = (TechnicalPropertyType) Enum.Parse(typeof(TechnicalPropertyType),
                        technicalPropertyOfProduct.Type.ToString());
                    var discriminator = (TechnicalPropertyTypeDiscriminator) Enum.Parse(
                        typeof(TechnicalPropertyTypeDiscriminator),
                        technicalPropertyOfProduct.TypeDiscriminator.ToString());

                    list.Add(new TechnicalProperty
                    {
                        Type = type,
                        DisplayName = technicalPropertyOfProduct.Name,
                        Val = technicalPropertyOfProduct.Val,
                        Unit = technicalPropertyOfProduct.Unit,
                        TypeDiscriminator = discriminator
                    });
                }
            }
            catch (Exception ex)
            {
                Log.Error(ex.ToString());
            }
            return list;
        }

        /// <summary>
        /// Result and state go together: null with InvalidProduct for null data, and null with the
        /// generator's state when that state is not Ok.
        /// </summary>
        public static List<string> GetVdiDataFrom(IProductData data, out ServiceResultState state)
        {
            if (data == null)
            {
                state = ServiceResultState.InvalidProduct;
                return null;
            }

            // If an exception is caught below, ret is still this empty list, so the caller gets an
            // empty list, not null, alongside state Exception.
            var ret = new List<string>();
            try
            {
                var geoArray = CreateVdiGeoAsArray(data, out state);

                // Continues only on Ok. The full generator reports Geometry, and a missing full
                // geometry reports MissingData; both return null here and leave that state for the
                // caller.
                if (state != ServiceResultState.Ok)
                    return null;

                // FixGeo returns null when it fails. The List constructor then throws
                // ArgumentNullException, which the catch below records as state Exception.
                ret = new List<string>(FixGeo(geoArray));
            }
            catch (Exception e)
            {
                Log.Error(e.ToString());
                state = ServiceResultState.Exception;
            }

            return ret;
        }

        /// <summary>
        /// Bundles and Cost are always empty lists here. Main is filled only when
        /// ParserGeneric.EvaluateRequest accepts the input; otherwise it keeps its default. A
        /// country whose market-area lookup fails still gets a request, with an empty market area.
        /// </summary>
        public static ErpPricingInfo GetErpPricingInfo(IProduct business, string country)
        {
            var ret = new ErpPricingInfo();
            ret.Bundles = new List<GenericArticleVariant>();
            ret.Cost = new List<StandardArticle>();
            // The business product is wrapped in GenericProductDataBase and read through the
            // AbstractProductData type to get the order code the parser works on.
            var input = new ParserInput(((AbstractProductData)new GenericProductDataBase(business)).OrderCode)
            {
                MarketArea = GetMarketAresForCountry(country)                
            };
            if (ParserGeneric.EvaluateRequest(input))
            {
                ret.Main = new GenericArticleVariant
                {
                    GenericArticle = ParserGeneric.GenerateArticle(input),
                    Attributes = ParserGeneric.Parse(input),
                };
            }

            return ret;
        }

        /// <summary>
        /// Single throws unless exactly one series row matches. The ?. only handles that one row
        /// being null, in which case the result is null.
        /// </summary>
        public static string GetPimWebIdFrom(string serie)
        {
            return ServiceLocator.Current.GetInstance<ISerieRepository>().Where(new EqualCondition(SerieLegacy.Column.Serie, serie)).Single()?.PimWebId;
        }

        private static void AddUnitAndValueIfApplicable(TechnicalPropertyTypeDiscriminator? typeDiscriminator, ref ServiceResultSetting setting)
        {
            if (typeDiscriminator.HasValue)
            {
                switch (typeDiscriminator.GetValueOrDefault())
                {
                    case TechnicalPropertyTypeDiscriminator.AirtemperatureDifference:
                        setting.Value = 90;
                        break;
                    case TechnicalPropertyTypeDiscriminator.Angle:
                        setting.Unit = UNIT_DEGREE;
                        setting.Value = 45;
                        break;
                    case TechnicalPropertyTypeDiscriminator.Decimal:
                        setting.Value = 0;
                        break;
                    case TechnicalPropertyTypeDiscriminator.Integer:
                        setting.Value = 0;
                        break;
                    case TechnicalPropertyTypeDiscriminator.Quarter:
                        setting.Unit = UNIT_PERCENT;
                        setting.Value = 25;
                        break;
                    case TechnicalPropertyTypeDiscriminator.Half:
                        setting.Unit = UNIT_PERCENT;
                        setting.Value = 50;
                        break;
                    case TechnicalPropertyTypeDiscriminator.Percentage:
                        setting.Value = 100;
                        break;
                }
            }
        }

        private static Dictionary<AcousticType, List<double>> CreateNewAcousticTypeSoundLevelDictionary()
        {
            return new Dictionary<AcousticType, List<double>>
                       {
                           {AcousticType.OctavFilteredSoundPressure63, new List<double>()},
                           {AcousticType.OctavFilteredSoundPressure125, new List<double>()},
                           {AcousticType.OctavFilteredSoundPressure250, new List<double>()},
                           {AcousticType.OctavFilteredSoundPressure500, new List<double>()},
                           {AcousticType.OctavFilteredSoundPressure1000, new List<double>()},
                           {AcousticType.OctavFilteredSoundPressure2000, new List<double>()},
                           {AcousticType.OctavFilteredSoundPressure4000, new List<double>()},
                           {AcousticType.OctavFilteredSoundPressure8000, new List<double>()}
                       };
        }

        private static int GetEUnitAsIntFrom(string displayUnit)
        {
            return (int) EnumHelper.GetEUnit(displayUnit);
        }

        /// <summary>
        /// Any failure in the lookup, including a missing key or a null result whose property read
        /// throws, is logged and leaves the empty string, so lookup errors do not reach the caller.
        /// </summary>
        private static string GetMarketAresForCountry(string country)
        {
            var marketArea = "";
            try
            {
                marketArea = ServiceLocator.Current.GetInstance<ILaendercodesRepository>().GetByKey(country).Marketarea4Country;
            }
            catch (Exception ex)
            {
                Log.Error("Error while getting market area for " + country + "\n Error: " + ex.Message);
            }
            return marketArea;
        }

        /// <summary>
        /// The out state tells which path ran: Ok for the lite generator, Geometry for the full
        /// one, MissingData when the full generator returns null, and Exception when anything
        /// throws. A null lite geometry throws at the Geo read below, so it also ends as Exception
        /// with a null result.
        /// </summary>
        private static string[] CreateVdiGeoAsArray(IProductData productData, out ServiceResultState resultState)
        {
            string[] ret = null;
            try
            {
                VDI_Geometrie vdiGeometrie;
                if (CheckIfVdiLight(productData))
                {
                    vdiGeometrie = VdiLiteGenerator.CreateVdiLiteGeo(productData, false);

                    resultState = ServiceResultState.Ok;
                }
                else
                {
                    vdiGeometrie = VdiGenerator.CreateVdiGeo(productData, false);

                    if (vdiGeometrie == null)
                    {
                        resultState = ServiceResultState.MissingData;
                        return ret;
                    }

                    resultState = ServiceResultState.Geometry;
                }

                ret = vdiGeometrie.Geo.ToArray();
            }
            catch (Exception e)
            {
                Log.Error(e.ToString());
                resultState = ServiceResultState.Exception;
            }

            return ret;
        }

        /// <summary>
        /// Errors from VdiGenerator.FixGeo are logged and give null, which the caller's list
        /// constructor turns into an exception.
        /// </summary>
        private static string[] FixGeo(string[] lines)
        {
            string[] ret = null;
            try
            {
                ret = VdiGenerator.FixGeo(lines.ToList()).ToArray();
            }
            catch (Exception e)
            {
                Log.Error(e.ToString());
            }
            return ret;
        }

        /// <summary>
        /// Only an explicit true for IsNewOrderCode selects the lite generator; every other value
        /// uses the full one.
        /// </summary>
        private static bool CheckIfVdiLight(IProductData productData)
        {
            if (productData.Code.IsNewOrderCode == true)
                return true;
            return false;
        }
    }
}
