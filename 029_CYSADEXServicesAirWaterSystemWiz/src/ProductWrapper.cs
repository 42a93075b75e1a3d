/*
 * Wraps one air-water product for a configuration wizard and binds it to the order code options
 * and technical properties that its series' configuration marks as relevant. The constructor
 * resolves the relevant options into a dictionary keyed by their position in the configuration. It
 * reads the grid dimensions from the grid option's presentation split on 'x', applies the chosen
 * strategy, and then caches the product's technical properties. A required property that is
 * missing or holds NaN makes it throw ArgumentException. The cached references are the ones stored
 * in the product's property dictionary, and the public setters replace them without those checks.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Common.Models;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Productgroup.AirWaterSystems.Lib;

namespace CYSADEX.Services.AirWaterSystem.Wizards.Generic
{
    using CYSADEX.Business.Product.Objects;

    [Serializable]
    public partial class ProductWrapper
    {
        #region Technical Properties

        /// <summary>
        /// Optional: ResetProperties leaves this null when the product has no H1 distance, and
        /// DistanceH1Property passes it on as it is.
        /// </summary>
        private ITechnicalProperty _DistanceH1Property;

        /// <summary>
        /// Required with a numeric value, so construction fails without it; only ResetProperties
        /// touches it in this class.
        /// </summary>
        private ITechnicalProperty _AMinProperty;

        private ITechnicalProperty _DeltaTProperty;

        #endregion

        /// <summary>
        /// Takes the product as its series' configuration names it: the strategies of the
        /// operation, the relevant order code options by their place in the configuration, and
        /// the technical properties the wizard reads and writes. The flag marks a working copy
        /// and changes nothing.
        /// </summary>
        public ProductWrapper(IProduct genericProduct, AirWaterSystemConfigurationSettings configurationSettings, eOperation strategy, bool isTemporary)
        {
            // The product is stored first because every later step, from option lookup to property
            // caching, reads it.
            Product = genericProduct;
            ConfigurationSettings = configurationSettings;
            // Both strategy ids come from the configuration; SetStrategy looks for them among the
            // product's own strategies.
            CoolingStrategy = configurationSettings.CoolWaterTemp;
            CoolingAndHeatingStrategy = configurationSettings.CoolAndHeatWaterTemp;
            ChoosenStrategy = strategy;
            RelevantOptionIdGridSize = configurationSettings.RelevantOptionIdGridSize;
            // ToList gives the wrapper its own list, so positions stay fixed and match the
            // dictionary keys built below.
            RelevantOptionReferences = configurationSettings.RelevantOptions.ToList();
            RelevantOptions = new Dictionary<int, IOrderCodeOption>();
            // Key i holds the option named by reference i, found by part key and then option key.
            // WizardWrapper iterates both collections with the same index, so this pairing must
            // hold.
            for (int i = 0; i < RelevantOptionReferences.Count; i++)
                RelevantOptions.Add(i, Product.Ordercode.GetPart(RelevantOptionReferences[i].PartKey).GetOption(RelevantOptionReferences[i].OptionKey));
            // RelevantOptionIdGridSize must be one of the keys just added; any other value makes
            // the indexer throw KeyNotFoundException.
            var grid = RelevantOptions[RelevantOptionIdGridSize].CurrentPresentation.Split('x');
            // With "600x1200" the second part gives a width of 1.2. A presentation without 'x',
            // such as "625", falls back to the size, 0.625. A non-numeric part makes double.Parse
            // throw FormatException.
            GridRelevantWidth = grid.Length > 1 ? double.Parse(grid[1]) / 1000 : GridRelevantSize;
            // The return value is ignored here, so when the configured strategy id is absent the
            // product keeps whatever StrategyId it already had.
            SetStrategy();
            // Runs last and may throw, in which case no wrapper is produced even though the
            // product's strategy may already have been changed.
            ResetProperties();
        }

        #region Handle on selected product
        public IProduct Product { get; private set; }
        #endregion

        #region Operation mode (strategy)

        /// <summary>
        ///     Using this ID to get the correct strategy from several products where the strategy has another ID.
        ///     The relevant strategy is the one where the product is Cooling only.
        /// </summary>
        protected readonly Guid CoolingStrategy;

        /// <summary>
        ///     Using this ID to get the correct strategy from several products where the strategy has another ID.
        ///     The relevant strategy is the one where the product is Cooling and Heating.
        /// </summary>
        protected readonly Guid CoolingAndHeatingStrategy;


        public eOperation ChoosenStrategy { get; set; }

        #endregion



        #region Effectively available product sizes
        /// <summary>
        /// Stays null until SetSerieAvailableSizes runs; after that it holds ascending sizes.
        /// </summary>
        private double[] _sizes;

        /// <summary>
        ///     Stores the currently available sizes for a serie and a product
        /// </summary>
        public double[] Sizes => _sizes;
        #endregion

        #region Dimension Properties

        /// <summary>
        /// Optional: it is null when the product lacks distance A.
        /// </summary>
        private ITechnicalProperty _distanceAProperty;

        public ITechnicalProperty DistanceAProperty
        {
            get { return _distanceAProperty; }
            private set { _distanceAProperty = value; }
        }

        /// <summary>
        /// Optional: when it is null, ActiveLength and GridRelevantActiveSize fall back to the grid
        /// size.
        /// </summary>
        private ITechnicalProperty _activeLength;

        /// <summary>
        /// Required with a numeric value; IsMetricSystem depends on it being present.
        /// </summary>
        private ITechnicalProperty _primaryVolumeFlow;

        /// <summary>
        /// Required, but the check is on ValueMin rather than Value.
        /// </summary>
        private ITechnicalProperty _distanceXProperty;
        public ITechnicalProperty DistanceXProperty
        {
            get { return _distanceXProperty; }
            private set { _distanceXProperty = value; }
        }

        /// <summary>
        /// Required to exist; its value is not checked for NaN.
        /// </summary>
        private ITechnicalProperty _distanceH1L;

        /// <summary>
        /// Required to exist only, like the H1L distance.
        /// </summary>
        private ITechnicalProperty _distanceBProperty;

        public ITechnicalProperty DistanceBProperty
        {
            get { return _distanceBProperty; }
            private set { _distanceBProperty = value; }
        }
        #endregion

        #region Climate Properties

        /// <summary>
        /// TemperatureCoolingAir  default 16° C  Min 15° C Max 18,5° C 
        /// </summary>
        private ITechnicalProperty _primaryAirTemperatureCoolingProperty;

        public ITechnicalProperty PrimaryAirTemperatureCoolingProperty
        {
            get { return _primaryAirTemperatureCoolingProperty; }
            set { _primaryAirTemperatureCoolingProperty = value; }
        }

        /// <summary>
        /// TemperatureCoolingRoom default 26° C Min 25° C Max 35°
        /// </summary>
        private ITechnicalProperty _roomTemperatureCoolingProperty;

        public ITechnicalProperty RoomTemperatureCoolingProperty
        {
            get { return _roomTemperatureCoolingProperty; }
            set { _roomTemperatureCoolingProperty = value; }
        }

        private ITechnicalProperty _relativeHumidityCoolingProperty;

        public ITechnicalProperty RelativeHumidityCoolingProperty
        {
            get { return _relativeHumidityCoolingProperty; }
            set { _relativeHumidityCoolingProperty = value; }
        }

        /// <summary>
        /// WaterTemperatureForward Cooling default 10° C Min 5° C Max 16° C
        /// </summary>
        private ITechnicalProperty _waterFlowTemperatureCoolingProperty;

        public ITechnicalProperty WaterFlowTemperatureCoolingProperty
        {
            get { return _waterFlowTemperatureCoolingProperty; }
            set { _waterFlowTemperatureCoolingProperty = value; }
        }

        /// <summary>
        /// WaterTemperatureReturn Cooling default 15° C Min 8° C Max 25° C
        /// </summary>
        private ITechnicalProperty _waterFlowTemperatureReturnCoolingProperty;

        public ITechnicalProperty WaterFlowTemperatureReturnCoolingProperty
        {
            get { return _waterFlowTemperatureReturnCoolingProperty; }
            set { _waterFlowTemperatureReturnCoolingProperty = value; }
        }

        /// <summary>
        /// TemperatureHeatingAir  default 20° C
        /// </summary>
        private ITechnicalProperty _primaryAirTemperatureHeatingProperty;

        public ITechnicalProperty PrimaryAirTemperatureHeatingProperty
        {
            get { return _primaryAirTemperatureHeatingProperty; }
            set { _primaryAirTemperatureHeatingProperty = value; }
        }

        private ITechnicalProperty _waterFlowTemperatureHeatingProperty;

        public ITechnicalProperty WaterFlowTemperatureHeatingProperty
        {
            get { return _waterFlowTemperatureHeatingProperty; }
            set { _waterFlowTemperatureHeatingProperty = value; }
        }

        /// <summary>
        /// TemperatureHeatingRoom  default 20° C
        /// </summary>
        private ITechnicalProperty _roomTemperatureHeatingProperty;

        public ITechnicalProperty RoomTemperatureHeatingProperty
        {
            get { return _roomTemperatureHeatingProperty; }
            set { _roomTemperatureHeatingProperty = value; }
        }

        private ITechnicalProperty _waterFlowTemperatureReturnHeatingProperty;

        public ITechnicalProperty WaterFlowTemperatureReturnHeatingProperty
        {
            get { return _waterFlowTemperatureReturnHeatingProperty; }
            set { _waterFlowTemperatureReturnHeatingProperty = value; }
        }
        #endregion



        #region Output Properties

        public ITechnicalProperty TotalThermalOutputCoolingProperty { get; set; }

        /// <summary>
        /// WaterInterfaceCoolingOutputAir
        /// </summary>
        private ITechnicalProperty _thermalOutputPrimaryAirCoolingProperty;

        public ITechnicalProperty ThermalOutputPrimaryAirCoolingProperty
        {
            get { return _thermalOutputPrimaryAirCoolingProperty; }
            set { _thermalOutputPrimaryAirCoolingProperty = value; }
        }

        /// <summary>
        /// WaterInterfaceCoolingOutputWater
        /// </summary>
        private ITechnicalProperty _thermalOutputWaterCoolingProperty;

        public ITechnicalProperty ThermalOutputWaterCoolingProperty
        {
            get { return _thermalOutputWaterCoolingProperty; }
            set { _thermalOutputWaterCoolingProperty = value; }
        }

        private ITechnicalProperty _waterFlowRateCoolingProperty;

        public ITechnicalProperty WaterFlowRateCoolingProperty
        {
            get { return _waterFlowRateCoolingProperty; }
            set { _waterFlowRateCoolingProperty = value; }
        }

        private ITechnicalProperty _pressureDropWaterSideCoolingProperty;

        public ITechnicalProperty PressureDropWaterSideCoolingProperty
        {
            get { return _pressureDropWaterSideCoolingProperty; }
            set { _pressureDropWaterSideCoolingProperty = value; }
        }


        private ITechnicalProperty _totalThermalOutputHeatingProperty;

        public ITechnicalProperty TotalThermalOutputHeatingProperty
        {
            get { return _totalThermalOutputHeatingProperty; }
            set { _totalThermalOutputHeatingProperty = value; }
        }

        private ITechnicalProperty _thermalOutputPrimaryAirHeatingProperty;

        public ITechnicalProperty ThermalOutputPrimaryAirHeatingProperty
        {
            get { return _thermalOutputPrimaryAirHeatingProperty; }
            set { _thermalOutputPrimaryAirHeatingProperty = value; }
        }

        private ITechnicalProperty _thermalOutputWaterHeatingProperty;

        public ITechnicalProperty ThermalOutputWaterHeatingProperty
        {
            get { return _thermalOutputWaterHeatingProperty; }
            set { _thermalOutputWaterHeatingProperty = value; }
        }

        private ITechnicalProperty _waterFlowRateHeatingProperty;

        public ITechnicalProperty WaterFlowRateHeatingProperty
        {
            get { return _waterFlowRateHeatingProperty; }
            set { _waterFlowRateHeatingProperty = value; }
        }

        private ITechnicalProperty _pressureDropWaterSideHeatingProperty;

        public ITechnicalProperty PressureDropWaterSideHeatingProperty
        {
            get { return _pressureDropWaterSideHeatingProperty; }
            set { _pressureDropWaterSideHeatingProperty = value; }
        }

        /// <summary>
        /// Optional: it stays null when the product has no such property.
        /// </summary>
        private ITechnicalProperty _velocityH1CoolingProperty;

        public ITechnicalProperty VelocityH1CoolingProperty
        {
            get { return _velocityH1CoolingProperty; }
            set { _velocityH1CoolingProperty = value; }
        }

        /// <summary>
        /// Optional, like the H1 velocity.
        /// </summary>
        private ITechnicalProperty _temperatureDifferenceH1CoolingProperty;

        public ITechnicalProperty TemperatureDifferenceH1CoolingProperty
        {
            get { return _temperatureDifferenceH1CoolingProperty; }
            set { _temperatureDifferenceH1CoolingProperty = value; }
        }

        /// <summary>
        /// Required with a numeric value, unlike the two optional H1 cooling properties.
        /// </summary>
        private ITechnicalProperty _velocityL1CoolingProperty;

        public ITechnicalProperty VelocityL1CoolingProperty
        {
            get { return _velocityL1CoolingProperty; }
            set { _velocityL1CoolingProperty = value; }
        }

        /// <summary>
        /// Required with a numeric value.
        /// </summary>
        private ITechnicalProperty _deltaPt;

        public ITechnicalProperty DeltaPT
        {
            get { return _deltaPt; }
            set { _deltaPt = value; }
        }

        /// <summary>
        /// Required with a numeric value.
        /// </summary>
        private ITechnicalProperty _deltaLwA;

        public ITechnicalProperty DeltaLwA
        {
            get { return _deltaLwA; }
            set { _deltaLwA = value; }
        }

        private ITechnicalProperty _temperatureDifferenceL1CoolingProperty;

        public ITechnicalProperty TemperatureDifferenceL1CoolingProperty
        {
            get { return _temperatureDifferenceL1CoolingProperty; }
            set { _temperatureDifferenceL1CoolingProperty = value; }
        }

        public ITechnicalProperty PrimaryVolumeFlow
        {
            get { return _primaryVolumeFlow; }
            set { _primaryVolumeFlow = value; }
        }

        public ITechnicalProperty DistanceH1L
        {
            get { return _distanceH1L; }
            set { _distanceH1L = value; }
        }

        public ITechnicalProperty RoomTemperatureHeat { get; set; }
        public ITechnicalProperty PrimaryAirTemperatureHeat { get; set; }
        public ITechnicalProperty WaterFlowTemperatureHeat { get; set; }

        /// <summary>
        /// Optional: it is null when the product has no slot count.
        /// </summary>
        private ITechnicalProperty _numberOfSlots;

        public ITechnicalProperty NumberOfSlots
        {
            get { return _numberOfSlots; }
            set { _numberOfSlots = value; }
        }

        #endregion

        #region Sizes
        
        /// <summary>
        ///     Size is also defined by a OrderCodePart (grid size).
        ///     The specific part has a specific ID. (StaticId)
        /// </summary>
        public List<OrderCodeOptionReference> RelevantOptionReferences { get; }

        /// <summary>
        /// Keys run from 0 to n-1 in configuration order; each value is the live option, so
        /// changing its current signature changes the product's order code.
        /// </summary>
        public Dictionary<int, IOrderCodeOption> RelevantOptions { get; }

        /// <summary>
        /// A key into RelevantOptions, which is a position rather than an option id.
        /// </summary>
        public int RelevantOptionIdGridSize { get; }

        public int Count { get; set; }

        /// <summary>
        /// Returns null when the product lacks the H1 distance.
        /// </summary>
        public ITechnicalProperty DistanceH1Property => _DistanceH1Property;

        /// <summary>
        /// Returns null when the product lacks an installation height.
        /// </summary>
        public ITechnicalProperty DistanceHInstallationProperty => _DistanceHInstallationProperty;

        /// <summary>
        /// Optional, set from the installation height id.
        /// </summary>
        private ITechnicalProperty _DistanceHInstallationProperty;

        public AirWaterSystemConfigurationSettings ConfigurationSettings { get; private set; }

        #endregion

        #region Dimension

        public double ActiveLength
        {
            get {
                // Double.Equals treats NaN as equal to NaN, so this catches a NaN value where ==
                // would not. With no usable property and grid "600x1200", the getter returns 600.
                if (_activeLength != null && !_activeLength.Value.Equals(double.NaN))
                    return _activeLength.Value;
                else
                    return GridRelevantSize * 1000;
            }
            // The setter needs the product to carry the active length property, because it writes
            // straight into that object.
            set { _activeLength.Value = value; }
        }

        /// <summary>
        /// Measuring system: False Imperial, Metric True;
        /// </summary>
        public bool IsMetricSystem => PrimaryVolumeFlow.DisplayUnit != "l/s";


        /// <summary>
        /// Fixed in the constructor, so it does not follow later changes to the grid option, while
        /// GridRelevantSize does.
        /// </summary>
        public double GridRelevantWidth { get; }

        public double GridRelevantSize
        {
            get
            {
                // Re-read on every access from the current presentation, so it tracks signature
                // changes made by WizardWrapper. "600x1200" gives 0.6, and a non-numeric first
                // part throws FormatException.
                return double.Parse(RelevantOptions[RelevantOptionIdGridSize].CurrentPresentation.Split('x')[0]) / 1000; ;
            }
        }

        #endregion

        /// <summary>
        /// Read through to the order code on each call, never cached.
        /// </summary>
        public string Serie { get { return Product.Ordercode.Serie; } }

        /// <summary>
        /// Reads the raw property with no NaN fallback, unlike ActiveLength; a missing property
        /// falls back to the grid size; e.g. 2400 gives 2.4.
        /// </summary>
        public double GridRelevantActiveSize { get { return _activeLength != null ? _activeLength.Value / 1000 : GridRelevantSize; } }

        /// <summary>
        /// Fills every cached property field from the product's dictionary, throwing at the first
        /// required one that fails; fields assigned before the failure keep their new values.
        /// </summary>
        private void ResetProperties()
        {
            // A shared suffix, so each message names the property and the product.
            string propError = "is not available for: " + Product.Name;


            // The || short-circuits, so the NaN test runs only after a successful lookup and never
            // on the null that TryGetValue leaves on a miss.
            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.PrimaryVolumeFlow, out _primaryVolumeFlow) ||
                double.IsNaN(_primaryVolumeFlow.Value))
            {
                throw new ArgumentException("Volume flow " + propError);
            }

            // Optional: on a miss TryGetValue writes null, so a repeated call would clear an
            // earlier value.
            Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DistanceA, out _distanceAProperty);

            // Here the minimum, not the value, must be a number.
            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DistanceX, out _distanceXProperty) ||
                double.IsNaN(_distanceXProperty.ValueMin))
            {
                throw new ArgumentException("Distance X Property " + propError);
            }

            // Only presence is required; its value may be NaN.
            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DistanceB, out _distanceBProperty))
            {
                throw new ArgumentException("Distance B Property " + propError);
            }

            // Same pattern as volume flow: the property must be present and its value a number.
            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.AMinimum, out _AMinProperty) ||
                double.IsNaN(_AMinProperty.Value))
            {
                throw new ArgumentException("A Min Property " + propError);
            }

            // Optional, with no check.
            Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DistanceH1, out _DistanceH1Property);

            // Presence only; the message text names a different quantity than the lookup id.
            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DistanceH1L, out _distanceH1L))
            {
                throw new ArgumentException("Delta TL Property " + propError);
            }
            // This and each following lookup through the heating pressure drop require a present
            // property with a non-NaN value; the first failure stops the remaining lookups.
            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.PrimaryAirTemperatureCooling, out _primaryAirTemperatureCoolingProperty) ||
                double.IsNaN(_primaryAirTemperatureCoolingProperty.Value))
            {
                throw new ArgumentException("Primary Air Temperature Cooling " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.RoomTemperatureCooling, out _roomTemperatureCoolingProperty) ||
                double.IsNaN(_roomTemperatureCoolingProperty.Value))
            {
                throw new ArgumentException("Room Temperature Cooling Property " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.RelativeHumidityCooling, out _relativeHumidityCoolingProperty) ||
                double.IsNaN(_relativeHumidityCoolingProperty.Value))
            {
                throw new ArgumentException("Relative Humidity Cooling Property " + propError);
            }
            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.WaterFlowTemperatureCooling, out _waterFlowTemperatureCoolingProperty) ||
                double.IsNaN(_waterFlowTemperatureCoolingProperty.Value))
            {
                throw new ArgumentException("Water Flow Temperature CoolingProperty " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.WaterFlowTemperatureReturnCooling, out _waterFlowTemperatureReturnCoolingProperty) ||
                double.IsNaN(_waterFlowTemperatureReturnCoolingProperty.Value))
            {
                throw new ArgumentException("Water Flow Temperature Return Cooling Property " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.PrimaryAirTemperatureHeating, out _primaryAirTemperatureHeatingProperty) ||
                double.IsNaN(_primaryAirTemperatureHeatingProperty.Value))
            {
                throw new ArgumentException("Primary Air Temperature Heating Property " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.RoomTemperatureHeating, out _roomTemperatureHeatingProperty) ||
                double.IsNaN(_roomTemperatureHeatingProperty.Value))
            {
                throw new ArgumentException("Room Temperature Heating Property " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.WaterFlowTemperatureHeating, out _waterFlowTemperatureHeatingProperty) ||
                double.IsNaN(_waterFlowTemperatureHeatingProperty.Value))
            {
                throw new ArgumentException("Water Flow Temperature Heating Property " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.WaterFlowTemperatureReturnHeating, out _waterFlowTemperatureReturnHeatingProperty) ||
                double.IsNaN(_waterFlowTemperatureReturnHeatingProperty.Value))
            {
                throw new ArgumentException("Water Flow Temperature Return Heating Property " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.ThermalOutputPrimaryAirCooling, out _thermalOutputPrimaryAirCoolingProperty) ||
                double.IsNaN(_thermalOutputPrimaryAirCoolingProperty.Value))
            {
                throw new ArgumentException("Thermal Output Primary Air Cooling Property " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.ThermalOutputWaterCooling, out _thermalOutputWaterCoolingProperty) ||
                double.IsNaN(_thermalOutputWaterCoolingProperty.Value))
            {
                throw new ArgumentException("Thermal Output Water Cooling Property " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.WaterFlowRateCoolingProperty, out _waterFlowRateCoolingProperty) ||
                double.IsNaN(_waterFlowRateCoolingProperty.Value))
            {
                throw new ArgumentException("Water Flow Rate Cooling Property " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.PressureDropWaterSideCoolingProperty, out _pressureDropWaterSideCoolingProperty) ||
                double.IsNaN(_pressureDropWaterSideCoolingProperty.Value))
            {
                throw new ArgumentException("Pressure Drop Water Side Cooling Property " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.TotalThermalOutputHeating, out _totalThermalOutputHeatingProperty) ||
                double.IsNaN(_totalThermalOutputHeatingProperty.Value))
            {
                throw new ArgumentException("Total Thermal Output Heating Property " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.ThermalOutputPrimaryAirHeating, out _thermalOutputPrimaryAirHeatingProperty) ||
                double.IsNaN(_thermalOutputPrimaryAirHeatingProperty.Value))
            {
                throw new ArgumentException("ThermalOutputPrimaryAirHeatingProperty " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.ThermalOutputWaterHeating, out _thermalOutputWaterHeatingProperty) ||
                double.IsNaN(_thermalOutputWaterHeatingProperty.Value))
            {
                throw new ArgumentException("ThermalOutputWaterHeatingProperty " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.WaterFlowRateHeating, out _waterFlowRateHeatingProperty) ||
                double.IsNaN(_waterFlowRateHeatingProperty.Value))
            {
                throw new ArgumentException("WaterFlowRateHeatingProperty " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.PressureDropWaterSideHeating, out _pressureDropWaterSideHeatingProperty) ||
                double.IsNaN(_pressureDropWaterSideHeatingProperty.Value))
            {
                throw new ArgumentException("Pressure Drop Water Side Heating Property " + propError);
            }

            // Optional and unchecked, so it may be null or NaN.
            Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.VelocityH1Cooling, out _velocityH1CoolingProperty);

            // Optional and unchecked, like the H1 velocity.
            Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.TemperatureDifferenceH1Cooling, out _temperatureDifferenceH1CoolingProperty);

            // Required again, with a numeric value.
            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.VelocityL1Cooling, out _velocityL1CoolingProperty) ||
                double.IsNaN(_velocityL1CoolingProperty.Value))
            {
                throw new ArgumentException("VelocityL1CoolingProperty " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.TemperatureDifferenceL1Cooling, out _temperatureDifferenceL1CoolingProperty) ||
                double.IsNaN(_temperatureDifferenceL1CoolingProperty.Value))
            {
                throw new ArgumentException("TemperatureDifferenceL1CoolingProperty " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DeltaPT, out _deltaPt) ||
                double.IsNaN(_deltaPt.Value))
            {
                throw new ArgumentException("Delta PT Property " + propError);
            }

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DeltaLwA, out _deltaLwA) ||
                double.IsNaN(_deltaLwA.Value))
            {
                throw new ArgumentException("Delta LwA Property " + propError);
            }

            // Optional: ActiveLength and GridRelevantActiveSize handle a null here.
            Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.ActiveLength, out _activeLength);

            // Optional; null when the product has no slot count.
            Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.NumberOfSlots, out _numberOfSlots);
            // Optional; DistanceHInstallationProperty may therefore return null.
            Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.InstallationHeight, out _DistanceHInstallationProperty);
        }

        #region Strategy modifier

        internal bool SetCoolingStrategy()
        {
            // The strategy is switched only when the product itself offers the configured id.
            if (Product.Strategies.Any(s => s.Id.Equals(CoolingStrategy)))
            {
                Product.StrategyId = CoolingStrategy;
                return true;
            }

            // On false the product's StrategyId is left as it was.
            return false;
        }

        internal bool SetCoolingAndHeatingStrategy()
        {
            if (Product.Strategies.Any(s => s.Id.Equals(CoolingAndHeatingStrategy)))
            {
                Product.StrategyId = CoolingAndHeatingStrategy;
                return true;
            }

            return false;
        }

        /// <summary>
        /// Cooling picks the cooling-only id and every other eOperation value picks cooling and
        /// heating. WizardWrapper uses the result to skip variants, while the constructor ignores
        /// it.
        /// </summary>
        public bool SetStrategy() => ChoosenStrategy == eOperation.Cooling ? SetCoolingStrategy() : SetCoolingAndHeatingStrategy();

        #endregion

        #region Size check

        /// <summary>
        /// Lists every grid size the grid option offers, whatever the current selection, as
        /// ascending values divided by 1000.
        /// </summary>
        public void SetSerieAvailableSizes()
        {
            // Resetting first means a negative index leaves an empty array instead of stale sizes.
            _sizes = new double[0];
            var gridSizeIndex = ConfigurationSettings.RelevantOptionIdGridSize;
            // A negative index stands for no grid option, and the sizes then stay empty.
            if (gridSizeIndex >= 0)
            {
                // Takes all signatures, with no filter on state or deny rule.
                var c = RelevantOptions[gridSizeIndex].GetSignatures();
                if (c.Count > 0)
                {
                    // Blank presentations are dropped, so "1200", "" and "600" give [1.2, 0.6]
                    // before sorting. Each remaining presentation must be a plain number, since
                    // double.Parse throws on text such as "600x1200".
                    _sizes = c.Where(x => !string.IsNullOrWhiteSpace(x.Presentation))
                                    .Select(x => double.Parse(x.Presentation) / 1000)
                                    .ToArray();
                }

                // Sorts ascending in place; sorting an empty array is harmless.
                Array.Sort(_sizes);
            }
        }

        #endregion
    }
}
