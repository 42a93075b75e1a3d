/*
 * Builds business product objects and the helpers that pick or describe them, with services
 * resolved through ServiceLocator. The GetProduct overloads take one of two paths. One rebuilds a
 * product from saved ProductData and restores the saved ordercode state. The other creates fresh
 * ProductData from a product definition, which comes either from the serie repository or from
 * Base64 XML. Both paths end in the Objects.Product constructor: restored data passes false as its
 * fourth argument and fresh data passes true. SetThresholds fills unset thresholds by unit, and
 * GetAccessoryData assembles accessory groups and items for an ordercode.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using CommonServiceLocator;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.ObjectSelectors;
using CYSADEX.Core;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.Service;
using CYSADEX.Core.UI;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Product;
using CYSADEX.Data.Product.Models;
using CYSADEX.Business.Product.Objects;
using NLog;

namespace CYSADEX.Business.Product
{
    public static partial class ProductFactory
    {
        public static IDefaultProductSelector GetDefaultProductSelector()
        {
            return new DefaultProductSelector();
        }

        /// <summary>
        /// Picks the list selector by exact, case-sensitive match on ProductType, and FireDampersEU
        /// and SwirlDiffuser share one selector. Any other type throws, and the message names both
        /// the series id and the type.
        /// </summary>
        public static IListProductSelector GetListProductSelector(IOrderCode ordercode)
        {
            if (ordercode == null)
            {
                throw new ArgumentNullException(nameof(ordercode));
            }

            switch (ordercode.ProductType)
            {
                case "LabControl":
                    return new ListProductSelectorLabControl();
                case "FilterExt":
                    return new ListProductSelectorFilterProducts();
                case "FireDampersEU":
                case "SwirlDiffuser":
                    return new ListProductSelectorFireDampers();
                default:
                    throw new InvalidOperationException(
                        $"No list defined for series {ordercode.SerieId} of product type {ordercode.ProductType}.");
            }
        }

        public static IMatrixProductSelector GetMatrixProductSelector()
        {
            return new MatrixProductSelector();
        }

        /// <summary>
        /// The serie must have a ProductDefinitionId, because calling .Value on a null Nullable
        /// throws InvalidOperationException. The saved OrdercodeState is pushed into the ordercode
        /// before the Product is constructed, so the product starts from the persisted selections
        /// rather than the ordercode defaults.
        /// </summary>
        public static IProduct GetProduct(ProductData data, CYSADEXSystemOfUnits systemOfUnits = CYSADEXSystemOfUnits.Default)
        {
            // GetCurrentMethod().Name yields "GetProduct" here, so the ENTER and EXIT trace lines
            // of every overload carry the same name.
            var methodName = MethodBase.GetCurrentMethod().Name;
            Log.Trace("{0}.{1}: ENTER", LogTypeName, methodName);
            var timeWatcher = Stopwatch.StartNew();

            var repository = ServiceLocator.Current.GetInstance<ISerieRepository>();
            var productDefinition = DataService.LoadProductDefinition(repository.GetByKey(data.SerieId).ProductDefinitionId.Value);
            var ordercode = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode(data.SerieId);
            ServiceLocator.Current.GetInstance<IOCService>().SetState(ordercode, data.OrdercodeState);
            var product = new Objects.Product(productDefinition, data, ordercode, false, systemOfUnits);

            // Elapsed is read while the stopwatch is still running, which is valid and gives the
            // time up to this point.
            Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, methodName, timeWatcher.Elapsed);
            return product;
        }

        /// <summary>
        /// The argument must be an Objects.Product. The 'as' cast yields null for any other
        /// IProduct, and reading Data then throws NullReferenceException. The data goes through
        /// CloneDataContract while the definition object is reused as-is. The clone is always built
        /// with CYSADEXSystemOfUnits.Default, whatever units the source used.
        /// </summary>
        public static IProduct GetClonedProduct(IProduct product)
        {
            var methodName = MethodBase.GetCurrentMethod().Name;
            Log.Trace("{0}.{1}: ENTER", LogTypeName, methodName);
            var timeWatcher = Stopwatch.StartNew();

            var businessProduct = product as Objects.Product;
            var data = businessProduct.Data.CloneDataContract();
            var productDefinition = businessProduct.Definition;
            // A new ordercode is fetched for the serie and given the state carried in the cloned
            // data, so the clone does not share the source product's ordercode object.
            var ordercode = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode(data.SerieId);
            ServiceLocator.Current.GetInstance<IOCService>().SetState(ordercode, data.OrdercodeState);
            var clonedProduct = new Objects.Product(productDefinition, data, ordercode, false, CYSADEXSystemOfUnits.Default);

            timeWatcher.Stop();
            Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, methodName, timeWatcher.Elapsed);
            return clonedProduct;
        }

        public static IProduct GetProduct(int serieId, CYSADEXSystemOfUnits systemOfUnits = CYSADEXSystemOfUnits.Default)
        {
            // Passing null as the rule set name makes the three-argument overload skip
            // SetRuleSetName, leaving the ordercode's default rule set.
            return GetProduct(serieId, null, systemOfUnits);
        }

        public static IProduct GetProduct(int serieId, string ruleSetName, CYSADEXSystemOfUnits systemOfUnits = CYSADEXSystemOfUnits.Default)
        {
            var methodName = MethodBase.GetCurrentMethod().Name;
            Log.Trace("{0}.{1}: ENTER", LogTypeName, methodName);
            var timeWatcher = Stopwatch.StartNew();

            var repository = ServiceLocator.Current.GetInstance<ISerieRepository>();
            var productDefinitionId = repository.GetByKey(serieId).ProductDefinitionId;
            var productDefinition = DataService.LoadProductDefinition(productDefinitionId.Value);
            var ordercode = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode(serieId);
            // Empty or whitespace-only names are ignored. The rule set is applied before
            // CreateProductData so that the state captured into the new data already reflects it.
            if (!string.IsNullOrWhiteSpace(ruleSetName))
            {
                ordercode.SetRuleSetName(ruleSetName);
            }
            var productData = CreateProductData(productDefinition, serieId, ordercode);
            var product = new Objects.Product(productDefinition, productData, ordercode, true, systemOfUnits);

            Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, methodName, timeWatcher.Elapsed);
            return product;
        }

        public static IProduct GetProduct(string xml, int serieId)
        {
            var methodName = MethodBase.GetCurrentMethod().Name;
            Log.Trace("{0}.{1}: ENTER", LogTypeName, methodName);
            var timeWatcher = Stopwatch.StartNew();

            // The definition comes from Base64 XML instead of the repository, so serieId is used
            // only to fetch the ordercode and is stored in the data. No rule set name is applied
            // on this path.
            var productDefinition = DataService.LoadFromXmlBase64<ProductDefinitionData>(xml);
            var ordercode = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode(serieId);
            var productData = CreateProductData(productDefinition, serieId, ordercode);
            var product = new Objects.Product(productDefinition, productData, ordercode, true, CYSADEXSystemOfUnits.Default);

            Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, methodName, timeWatcher.Elapsed);
            return product;
        }

        /// <summary>
        /// Produces blank product data: a new Guid, ids copied from the definition and ordercode,
        /// an empty accessory selection and a snapshot of the ordercode's current state. Both
        /// definition and ordercode are checked for null before any service is touched.
        /// </summary>
        private static ProductData CreateProductData(ProductDefinitionData definition, int serieId, IOrderCode ordercode)
        {
            if (definition == null)
            {
                throw new ArgumentNullException(nameof(definition));
            }

            if (ordercode == null)
            {
                throw new ArgumentNullException(nameof(ordercode));
            }

            var data = new ProductData
            {
                Id = Guid.NewGuid(),
                ProductId = definition.Id,
                SerieId = serieId,
                Serie = ordercode.Serie,
                OrdercodeState = ServiceLocator.Current.GetInstance<IOCService>().GetState(ordercode),
                StrategyId = definition.StrategyId,
                TechnicalPropertySets = CreateTechnicalPropertySetsData(definition.TechnicalPropertySets),
                AccessorySelection = new Dictionary<Guid, AccessorySelectionData>(),
                CYSADEXVersion = ServiceLocator.Current.GetInstance<IEnvironmentService>().Version
            };

            // UnitSystem is always stored as "SI" here, independent of the systemOfUnits argument
            // given to Product. For example, GetProduct(42, null, someOtherSystem) still yields
            // data whose UnitSystem reads "SI".
            data.UnitSystem = CYSADEXSystemOfUnits.SI.ToString();

            return data;
        }

        /// <summary>
        /// Creates one TechnicalPropertySetData per definition, in input order, each with a new
        /// Guid. An empty list yields an empty list, and a null list makes foreach throw
        /// NullReferenceException.
        /// </summary>
        private static IList<TechnicalPropertySetData> CreateTechnicalPropertySetsData(IList<TechnicalPropertySetDefinitionData> definitions)
        {
            var data = new List<TechnicalPropertySetData>();

            foreach (var definition in definitions)
            {
                var propertySet = new TechnicalPropertySetData
                {
                    Id = Guid.NewGuid(),
                    TechnicalPropertySetId = definition.Id,
                    Properties = CreateTechnicalPropertiesData(definition.TechnicalProperties)
                };

                data.Add(propertySet);
            }

            return data;
        }

        /// <summary>
        /// Creates one property per definition, in input order. NaN marks a numeric field as unset:
        /// Value, both warn limits and both thresholds always start as NaN. ValueMin and ValueMax
        /// fall back to NaN when the definition leaves them null. ValueEmptyAllowed is always
        /// false, while units, inclusivity, the zero flag, Mode and Relevance are copied from the
        /// definition.
        /// </summary>
        private static IList<TechnicalPropertyData> CreateTechnicalPropertiesData(IList<TechnicalPropertyDefinitionData> definitions)
        {
            var data = new List<TechnicalPropertyData>();

            foreach (var definition in definitions)
            {
                var property = new TechnicalPropertyData
                {
                    Id = Guid.NewGuid(),
                    TechnicalPropertyId = definition.Id,
                    Unit = definition.Unit,
                    Value = double.NaN,
                    ValueMin = definition.ValueMin ?? double.NaN,
                    ValueMinWarn = double.NaN,
                    ValueMinInclusive = definition.ValueMinInclusive,
                    ValueMax = definition.ValueMax ?? double.NaN,
                    ValueMaxWarn = double.NaN,
                    ValueMaxInclusive = definition.ValueMaxInclusive,
                    ValueZeroAllowed = definition.ValueZeroAllowed,
                    ValueEmptyAllowed = false,
                    ValueThresholdLower = double.NaN,
                    ValueThresholdUpper = double.NaN,
                    Mode = definition.Mode,
                    Relevance = definition.Relevance
                };

                data.Add(property);
            }

            return data;
        }

        /// <summary>
        /// Only thresholds that are still NaN are replaced, so values set earlier are kept. An
        /// unset upper threshold becomes +infinity for every unit. An unset lower threshold depends
        /// on the exact, case-sensitive unit: 5 for "Pa", 15 for "dB" and "dB(A)", 0.02 for "in
        /// wg", and -infinity otherwise. For example, a "Pa" property with lower 10 and upper NaN
        /// ends with lower 10 and upper +infinity.
        /// </summary>
        public static void SetThresholds(TechnicalProperty property)
        {
            switch (property.Unit)
            {
                case "Pa":
                {
                    if (double.IsNaN(property.ValueThresholdLower))
                    {
                        property.ValueThresholdLower = 5;
                    }

                    if (double.IsNaN(property.ValueThresholdUpper))
                    {
                        property.ValueThresholdUpper = double.PositiveInfinity;
                    }

                    break;
                }
                case "dB":
                case "dB(A)":
                {
                    if (double.IsNaN(property.ValueThresholdLower))
                    {
                        property.ValueThresholdLower = 15;
                    }

                    if (double.IsNaN(property.ValueThresholdUpper))
                    {
                        property.ValueThresholdUpper = double.PositiveInfinity;
                    }

                    break;
                }
                case "in wg":
                {
                    if (double.IsNaN(property.ValueThresholdLower))
                    {
                        property.ValueThresholdLower = 0.02;
                    }

                    if (double.IsNaN(property.ValueThresholdUpper))
                    {
                        property.ValueThresholdUpper = double.PositiveInfinity;
                    }

                    break;
                }
                default:
                {
                    if (double.IsNaN(property.ValueThresholdLower))
                    {
                        property.ValueThresholdLower = double.NegativeInfinity;
                    }

                    if (double.IsNaN(property.ValueThresholdUpper))
                    {
                        property.ValueThresholdUpper = double.PositiveInfinity;
                    }

                    break;
                }
            }
        }

        /// <summary>
        /// Returns an empty AccessoryDataBase for accessory ordercodes, null if any step throws
        /// (the exception is logged first), and otherwise one group per accessory group definition
        /// with its items.
        /// </summary>
        public static IAccessoryData GetAccessoryData(IOrderCode ordercode, IProduct parentBusiness)
        {
            var returnvalue = new AccessoryDataBase();

            // Wenn wir bereits eine Zubehör-OrderCode sind, dann wollen wir keine Zubehör mehr,
            // denn solange wir keinen konkreten Zubehör-OrderCode bauen können, werden auf diesem Wege
            // im Webservice-Umfeld alle Unter-Unter-Zubehöre iterativ erzeugt.

            if (!string.IsNullOrWhiteSpace(ordercode.ParentOrdercode))
            {
                return returnvalue;
            }

            try
            {
                foreach (var accessGroupDef in GetAccessoryDefinitions(ordercode.SerieId, null).Values)
                {
                    var groupIndex = returnvalue.AddGroup(accessGroupDef.Id, accessGroupDef.Title);

                    // AddGroup returns a position, and the group is looked up by that position in
                    // the current Groups sequence so that its definition and lock flag can be
                    // attached.
                    var group = returnvalue.Groups.ToList()[groupIndex];
                    group.Definition = accessGroupDef;
                    group.LockWhenSubposition = accessGroupDef.LockWhenSubposition;


                    // A definition with no Conditon is always included. Otherwise its Conditon is
                    // evaluated against the parent product, so the same serie can yield different
                    // accessories for different parent configurations.
                    foreach (var def in accessGroupDef.Accessories.Where(a => a.Conditon == null || a.Conditon(parentBusiness)))
                    {
                        // A ChildSeriesId of 0 means the accessory has no ordercode of its own.
                        // Such items are added with a null ordercode and a quantity factor of 1.
                        if (def.ChildSeriesId != 0)
                        {
                            var subOrdercode = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode(def.ChildSeriesId);
                            // For series 850 the rule set switch is applied to subOrdercode before
                            // the enumerator is created or the ordercode is wrapped, rather than
                            // only to the later clones.
                            if (def.ChildSeriesId == 850)
                            {
                                SetSubProductRuleSetIfApplicable(subOrdercode);
                            }
                            if (def.GetEnumerator != null)
                            {
                                var existingPresentations = new List<string>();
                                // Each MoveNext step takes a separate clone of subOrdercode and
                                // synchronizes it with the parent. Clones whose
                                // CurrentPresentation has already been added are dropped, so if
                                // three steps produce presentations A, B and A, only two
                                // accessories are added. Disposing the enumerator is guaranteed by
                                // the using block.
                                using (var ordercodeEnumerator = def.GetEnumerator(ordercode, subOrdercode))
                                {
                                    while (ordercodeEnumerator.MoveNext())
                                    {
                                        var clonedOrderCode = subOrdercode.CloneDataContract();
                                        def.SynchronizeOrdercode?.Invoke(parentBusiness, clonedOrderCode);

                                        if (!existingPresentations.Contains(clonedOrderCode.CurrentPresentation))
                                        {
                                            SetSubProductRuleSetIfApplicable(clonedOrderCode);
                                            var wrapped = new OrderCodeWrapper(clonedOrderCode);
                                            var itemIndex = returnvalue.AddAccessory(def.Id, def.Title, wrapped, groupIndex, IAccessory.InfoType.Information, def.GetQuantityFactor(parentBusiness));
                                            // The item is found by the index AddAccessory returned
                                            // within its group, and the definition is attached so
                                            // later code can reach the accessory definition from
                                            // the item.
                                            returnvalue.Groups.ToList()[groupIndex].Accessories.ToList()[itemIndex].Definition = def;
                                            existingPresentations.Add(clonedOrderCode.CurrentPresentation);
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // Without an enumerator there is exactly one item, and the
                                // synchronization and rule set change are applied to subOrdercode
                                // itself, with no clone.
                                def.SynchronizeOrdercode?.Invoke(parentBusiness, subOrdercode);
                                SetSubProductRuleSetIfApplicable(subOrdercode);
                                var wrapped = new OrderCodeWrapper(subOrdercode);
                                var itemIndex = returnvalue.AddAccessory(def.Id, def.Title, wrapped, groupIndex, IAccessory.InfoType.Information, def.GetQuantityFactor(parentBusiness));
                                returnvalue.Groups.ToList()[groupIndex].Accessories.ToList()[itemIndex].Definition = def;
                            }
                        }
                        else
                        {
                            var itemIndex = returnvalue.AddAccessory(def.Id, def.Title, null, groupIndex, IAccessory.InfoType.Information, 1);
                            returnvalue.Groups.ToList()[groupIndex].Accessories.ToList()[itemIndex].Definition = def;
                        }

                    }
                }
            }
            catch (Exception exc)
            {
                Log.Error(exc);
                // Callers must tell apart this null from the empty result returned for accessory
                // ordercodes.
                return null;
            }


            return returnvalue;
        }

        /// <summary>
        /// Switches the ordercode to the "Subproduct" rule set only when the ordercode service
        /// lists a rule set of that exact name. It returns the result of SetRuleSetName, or false
        /// when no such rule set exists. The callers in GetAccessoryData ignore this result.
        /// </summary>
        private static bool SetSubProductRuleSetIfApplicable(IOrderCode orderCode)
        {
            var returnvalue = false;

            var ruleSetNames = ServiceLocator.Current.GetInstance<IOCService>().GetAllRuleSetNames(orderCode);
            if (ruleSetNames.Contains("Subproduct"))
            {
                returnvalue = orderCode.SetRuleSetName("Subproduct");
            }

            return returnvalue;
        }
    }
}
