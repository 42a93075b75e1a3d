/*
 * Finds volume-flow values and related technical properties for products, and gives the default
 * volume-flow unit for the configured unit system. Replication settings are loaded once from the
 * repository, with a built-in list as fallback. Each setting matches a product's series and
 * strategy and carries a target property id, and GetPropertyData resolves a property through them.
 * GetVolumeFlow picks a lookup by the runtime type of the product data. Generic products use the
 * mapped technical property, ProductData uses a property marked with a grid attribute, and
 * anything else uses a property name match. Whenever no value is found, the result is NaN.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Reflection;
using PhysicalMeasure;
using CommonServiceLocator;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.Attributes;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.Services;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Productgroup.GenericAdapter.Data;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;

namespace CYSADEX.Common.Utils
{
    public static class ProductPropertiesHelper
    {
        private static readonly Guid _volumeFlowId = Guid.Parse("{BA195867-7CCC-4932-0002-000000000001}");
        private static readonly Guid _prinaryVolumeFlowId = Guid.Parse("{4719ed75-bd93-4285-9e53-d33e39b239e8}");
        public static IEnumerable<ReplicationSetting> Settings { get; set; }

        static ProductPropertiesHelper()
        {
            // The repository is queried when the type is first used; if it returns nothing, the
            // built-in list replaces it rather than being merged with it.
            Settings = ServiceLocator.Current.GetInstance<IReplicationSettingRepository>().GetAll();

            if (!Settings.Any())
            {
                Settings = DefaultSettings;
            }
        }

        /// <summary>
        /// Builds a new list on every read; the two GUID fields are the only property ids it
        /// contains.
        /// </summary>
        private static List<ReplicationSetting> DefaultSettings
        {
            get
            {
                return new List<ReplicationSetting>{
                new ReplicationSetting(933, _volumeFlowId),
                new ReplicationSetting(935, _volumeFlowId),
                new ReplicationSetting(936, _volumeFlowId),
                new ReplicationSetting(937, _volumeFlowId),
                new ReplicationSetting(938, _volumeFlowId),
                new ReplicationSetting(940, _volumeFlowId),
                new ReplicationSetting(941, _volumeFlowId),
                new ReplicationSetting(942, _volumeFlowId),
                new ReplicationSetting(943, _volumeFlowId),
                new ReplicationSetting(945, _volumeFlowId),
                new ReplicationSetting(946, _volumeFlowId),
                new ReplicationSetting(947, _volumeFlowId),
                new ReplicationSetting(948, _volumeFlowId),
                new ReplicationSetting(979, _volumeFlowId),
                new ReplicationSetting(977, _volumeFlowId),
                new ReplicationSetting(950, _volumeFlowId),
                new ReplicationSetting(959, _volumeFlowId),
                new ReplicationSetting(952, _volumeFlowId),
                new ReplicationSetting(1118, _volumeFlowId),
                new ReplicationSetting(954, _volumeFlowId),
                new ReplicationSetting(957, _volumeFlowId),
                new ReplicationSetting(960, _volumeFlowId),
                new ReplicationSetting(1127, _volumeFlowId),
                new ReplicationSetting(1112, _prinaryVolumeFlowId),
                new ReplicationSetting(1088, _prinaryVolumeFlowId)};
            }
        }

        public static ITechnicalProperty GetPropertyData(IProduct product, Func<ReplicationSetting, Guid> id)
        {
            // Only the first setting whose series and strategy both match is used. No match throws
            // ArgumentException, and so does a missing property under the selected id.
            var rs = Settings.FirstOrDefault(s =>
                   s.SeriesId == product.Data.SerieId && s.StrategyId == product.Data.StrategyId);
            if (rs == null) throw new ArgumentException("Property not found");
            // The selector decides which id of the matched setting is looked up, so callers can
            // reuse the same series match for different properties.
            product.TechnicalPropertiesByIdDict.TryGetValue(id(rs), out ITechnicalProperty tpd);

            return tpd ?? throw new ArgumentException("Property not found");
        }

        public static ITechnicalProperty GetPropertyDataGeneric(IProduct product, Func<ITechnicalProperty> property)
        {
            // property() is called again for each candidate and compared with ==, which for these
            // interface-typed values is reference identity, so only the very same instance
            // matches.
            var pd = product.AllTechnicalProperties.FirstOrDefault(tpd => tpd == property());

            return pd ?? throw new ArgumentException("Property not found");
        }

        public static double GetVolumeFlow(this IProductData productData)
        {
            T GetAttribute<T>(PropertyInfo propertyInfo)
                where T : Attribute
            {
                try
                {
                    // Reflection errors while reading the attribute are swallowed and treated as
                    // no attribute.
                    return propertyInfo.GetCustomAttribute<T>();
                }
                catch
                {
                    return null;
                }
            }

            IEnumerable<PropertyInfo> ScanProperties(object obj, Func<PropertyInfo, bool> predicate)
            {
                if (predicate == null)
                {
                    return new PropertyInfo[0];
                }

                // Searches the public properties of the runtime type rather than of IProductData,
                // so properties declared by derived classes count.
                return obj
                    .GetType()
                    .GetProperties()
                    .Where(predicate);
            }

            // Case-insensitive substring match, so "PrimaryVolumeFlowMax" counts as well as
            // "VolumeFlow".
            bool IsNamedLikeVolumeFlowProperty(PropertyInfo s) => s.Name.ToLowerInvariant().Contains("volumeflow");

            // Matches when the grid attribute's Id equals "volumeflow" ignoring case; a property
            // without the attribute yields null and no match.
            bool IsMarkedAsVolumeFlowProperty(PropertyInfo w) => GetAttribute<GridBrowsableAttribute>(w)?.Id.ToLowerInvariant() == "volumeflow";

            double GetVolumeFlowByAttribute(IProductData data, Func<PropertyInfo, bool> predicate)
            {
                // The first match in reflection order wins; with no match the result is NaN.
                var property = ScanProperties(data, predicate).FirstOrDefault();
                if (property == null)
                {
                    return double.NaN;
                }

                var value = property.GetValue(data);
                if (property.PropertyType == typeof(double))
                {
                    return (double)value;
                }
                else
                {
                    try
                    {
                        return Convert.ToDouble(value);
                    }
                    catch
                    {
                        return double.NaN;
                    }
                }
            }

            // Cases are tested top to bottom, so GenericProductData is handled before the
            // ProductData case.
            switch (productData)
            {
                case GenericProductData genericData:
                    {
                        try
                        {
                            // A product whose business object failed to build gives NaN. Otherwise
                            // the setting's target property id is used, falling back to the plain
                            // volume-flow id when it is Guid.Empty.
                            return genericData.BusinessCreationFailed
                                ? double.NaN
                                : GetPropertyData(genericData.Business, ps => ps == null || ps.TargetPropertyId == Guid.Empty ? _volumeFlowId : ps.TargetPropertyId).Value;
                        }
                        catch (ArgumentException)
                        {
                            // Both "no matching setting" and "no such property" surface as
                            // ArgumentException and become NaN here.
                            return double.NaN;
                        }
                    }
                case ProductData _:
                    {
                        return GetVolumeFlowByAttribute(productData, IsMarkedAsVolumeFlowProperty);
                    }
                default:
                    {
                        // A null productData lands here because type patterns never match null,
                        // and it yields NaN.
                        return productData == null
                            ? double.NaN
                            : GetVolumeFlowByAttribute(productData, IsNamedLikeVolumeFlowProperty);
                    }
            }
        }

        public static CombinedUnit GetDefaultVolumeFlowMeasureUnit()
        {
            // SI gives l/s and SI_M3 gives m³/h; any value other than the three listed unit
            // systems throws ArgumentException.
            var systemOfUnits = ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>().SystemOfUnitsEnum;
            Unit unitVolume;

            switch (systemOfUnits)
            {
                case CYSADEXSystemOfUnits.SI:
                    {
                        unitVolume = Physics.UnitSystems.UnitFromSymbol("l") / Physics.UnitSystems.UnitFromSymbol("s");
                        break;
                    }

                case CYSADEXSystemOfUnits.SI_M3:
                    {
                        unitVolume = Physics.UnitSystems.UnitFromSymbol("m³") / Physics.UnitSystems.UnitFromSymbol("h");
                        break;
                    }

                case CYSADEXSystemOfUnits.Imperial_US:
                    {
                        // The Imperial branch divides cubic feet by the unit symbol "min", a
                        // per-time unit like those of the other systems.
                        unitVolume = Physics.UnitSystems.UnitFromSymbol("ft³") / Physics.UnitSystems.UnitFromSymbol("min");
                        break;
                    }

                default:
                    throw new ArgumentException("No other units systems supported");
            }
            // The quotient is converted with as, so a Unit of another kind comes back as null.
            return unitVolume as CombinedUnit;
        }
    }
}
