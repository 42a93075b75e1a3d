/*
 * Wraps one product with its series configuration for the wizard's solver. The constructor
 * switches the product to solver calculation and checks the current order code against each
 * relevant option's deny filter. If no filter denies it, the constructor activates calculation,
 * caches the product's technical properties and maps each reference id to its live order code
 * option. Grid size, width and available sizes are read from those mapped options, so
 * SetSerieAvailableSizes must run before Sizes or GetActiveLength is used. The internal methods
 * change the wrapped product's strategy and calculation state in place, so every holder of that
 * product sees the change.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Common.Models;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Business.Product.Objects;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic
{
    [Serializable]
    public class ProductWrapper
    {
        /// <summary>
        /// The wrapped product itself; calculation mode, calculation state and strategy id are
        /// written onto it.
        /// </summary>
        private readonly IProduct _genericProduct;
        private readonly ProductConfigurationSettings _configurationSettings;
        /// <summary>
        /// Copied from the settings at construction; SwitchRowsStrategy applies one of them to the
        /// product.
        /// </summary>
        private readonly Guid _singleRowStrategy;
        private readonly Guid _multiRowStrategy;
        //Technical properties common for all air diffusers
        private ITechnicalProperty _volumeflowProperty;
        /// <summary>
        /// Each cached property is null when the product has no property with that id;
        /// ResetProperties fills them.
        /// </summary>
        private ITechnicalProperty _distanceAProperty;
        private ITechnicalProperty _distanceH1Property;
        private ITechnicalProperty _installationHeightProperty;
        private ITechnicalProperty _distanceXProperty;
        private ITechnicalProperty _distanceBProperty;
        private ITechnicalProperty _aMinProperty;
        private ITechnicalProperty _deltaTProperty;
        private ITechnicalProperty _lwA0DegProperty;
        private ITechnicalProperty _lwNC0DegProperty;
        private ITechnicalProperty _deltaPt0DegProperty;
        private ITechnicalProperty _vh1Property;
        private ITechnicalProperty _vlProperty;
        private ITechnicalProperty _deltaTh1Property;
        private ITechnicalProperty _deltaTLProperty;
        /// <summary>
        /// ActiveLength treats this value as mm, and GridRelevantActiveSize divides it by 1000.
        /// </summary>
        private ITechnicalProperty _activeLength;
        private ITechnicalProperty _numberOfSlots;
        /// <summary>
        /// The settings' references without duplicates, in their original order.
        /// </summary>
        protected readonly List<OrderCodeOptionReference> RelevantOptionReferences;
        /// <summary>
        /// Live order code options keyed by reference id; filled only when the current order code
        /// passes every deny filter.
        /// </summary>
        protected readonly Dictionary<int, IOrderCodeOption> RelevantOptions;
        /// <summary>
        /// Key into RelevantOptions for the option that gives grid sizes.
        /// </summary>
        private readonly int _relevantOptionIdGridSize;

        public IProduct Product => _genericProduct;

        public string Serie => _genericProduct.Ordercode.Serie;
        public ITechnicalProperty VolumeflowProperty => _volumeflowProperty;
        public ITechnicalProperty DistanceAProperty => _distanceAProperty;
        public ITechnicalProperty DistanceH1Property => _distanceH1Property;
        public ITechnicalProperty InstallationHeightProperty => _installationHeightProperty;
        public ITechnicalProperty DistanceXProperty => _distanceXProperty;
        public ITechnicalProperty DistanceBProperty => _distanceBProperty;
        public ITechnicalProperty AMinProperty => _aMinProperty;
        public ITechnicalProperty DeltaTProperty => _deltaTProperty;
        public ITechnicalProperty LwA0DegProperty => _lwA0DegProperty;
        public ITechnicalProperty LwNC0DegProperty => _lwNC0DegProperty;
        public ITechnicalProperty DeltaPt0DegProperty => _deltaPt0DegProperty;
        public ITechnicalProperty VH1Property => _vh1Property;
        public ITechnicalProperty VLProperty => _vlProperty;
        public ITechnicalProperty DeltaTh1Property => _deltaTh1Property;
        public ITechnicalProperty DeltaTLProperty => _deltaTLProperty;
        public ITechnicalProperty NumberOfSlots => _numberOfSlots;

        /// <summary>
        /// Any unit other than l/s counts as metric; this needs the volume flow property, because a
        /// missing one leaves the field null.
        /// </summary>
        public bool IsMetricSystem => VolumeflowProperty.DisplayUnit != "l/s";

        /// <summary>
        /// A multi-row strategy of Guid.Empty means the settings defined none.
        /// </summary>
        public bool SupportsStrategySwitch => _multiRowStrategy != Guid.Empty;

        public int Count { get; set; }

        public ProductConfigurationSettings ConfigurationSettings => _configurationSettings;

        ///
        /// Grid size in Meteres used to create solution pattern by iterating
        /// through sizes provided by the OC option chosen in the product.
        /// 
        public double GridRelevantSize
        {
            get
            {
                // Reads the grid option's current presentation as mm and returns metres. Trailing
                // H and L characters are trimmed and the text before the first x is parsed, so
                // "600x600H" gives 600 and then 0.6. Parsing uses the current culture and throws
                // on non-numeric text, and a grid id missing from RelevantOptions throws
                // KeyNotFoundException.
                return double.Parse(RelevantOptions[_relevantOptionIdGridSize].CurrentPresentation.TrimEnd('H', 'L').Split('x')[0]) / 1000.0; // in meter
            }
        }

        // Real active length, should use the _activeLength property if possible
        // This property is used to return the final active legnth of the resulting pattern
        public double ActiveLength
        {
            get
            {
                // A present, non-NaN active length property wins; otherwise the grid size in
                // metres is scaled to mm, so 0.6 becomes 600.
                if (_activeLength != null && !double.IsNaN(_activeLength.Value))
                {
                    return _activeLength.Value;
                }
                return GridRelevantSize * 1000; // in mm
            }
            // Writes into the product's property, so the setter needs that property to exist.
            set => _activeLength.Value = value;
        }

        public int DiffuserSlots
        {
            get
            {
                // A product without the slot count property counts as single-slot; otherwise the
                // value is truncated to an int.
                if (_numberOfSlots == null)
                {
                    return 1;
                }

                return ((int) _numberOfSlots.Value);
            }
        }

        /// <summary>
        /// Refreshes every cached property from the product's dictionary. TryGetValue sets a field
        /// to null when its id is absent, so a property the product lacks clears that field.
        /// </summary>
        private void ResetProperties()
        {
            var message = "is not available for: " + _genericProduct.Name;
            if (_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.VolumeFlow,
                out _volumeflowProperty))
            {
                double.IsNaN(_volumeflowProperty.Value);
            }

            if (_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DistanceA, out _distanceAProperty))
            {
                double.IsNaN(_distanceAProperty.Value);
            }

            _genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DistanceH1,
                out _distanceH1Property);

            if (_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DistanceX, out _distanceXProperty))
            {
                double.IsNaN(_distanceXProperty.ValueMin);
            }

            _genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DistanceB, out _distanceBProperty);

            if (_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.AMinimum, out _aMinProperty))
            {
                double.IsNaN(_aMinProperty.Value);
            }

            if (_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DeltaT, out _deltaTProperty))
            {
                double.IsNaN(_deltaTProperty.Value);
            }

            // Sound power takes the first of three ids whose value is present and not NaN, trying
            // the 0-degree id, then the general id, then the Orion id. The Orion value is kept
            // even if it is NaN, and the field ends null when all three are missing; for example,
            // a NaN 0-degree value with no general one falls through to Orion.
            if (!_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(
                    PropertiesPool.LwA0Degree, out _lwA0DegProperty) ||
                double.IsNaN(_lwA0DegProperty.Value))
            {
                if (
                    !_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.LwAProperty,
                        out _lwA0DegProperty) || double.IsNaN(_lwA0DegProperty.Value))
                {
                    if (_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.LwAPropertyOrion,
                        out _lwA0DegProperty))
                    {
                        double.IsNaN(_lwA0DegProperty.Value);
                    }
                }
            }

            // Same three-step fallback for the NC value.
            if (
                !_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.LwNC0Degree,
                    out _lwNC0DegProperty) || double.IsNaN(_lwNC0DegProperty.Value))
            {
                if (
                    !_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.LwNcProperty,
                        out _lwNC0DegProperty) || double.IsNaN(_lwNC0DegProperty.Value))
                {
                    if (_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.LwNcPropertyOrion,
                        out _lwNC0DegProperty))
                    {
                        double.IsNaN(_lwNC0DegProperty.Value);
                    }
                }
            }

            // Same three-step fallback for the DeltaPt value.
            if (
                !_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DeltaPt0Degree,
                    out _deltaPt0DegProperty) || double.IsNaN(_deltaPt0DegProperty.Value))
            {
                if (
                    !_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DeltaPT,
                        out _deltaPt0DegProperty) || double.IsNaN(_deltaPt0DegProperty.Value))
                {
                    if (_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DeltaPTOrion,
                        out _deltaPt0DegProperty))
                    {
                        double.IsNaN(_deltaPt0DegProperty.Value);
                    }
                }
            }

            if (_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.VH1, out _vh1Property))
            {
                double.IsNaN(_vh1Property.Value);
            }

            _genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.VL, out _vlProperty);

            if (_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DeltaTh1, out _deltaTh1Property))
            {
                double.IsNaN(_deltaTh1Property.Value);
            }

            _genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.DeltaTL, out _deltaTLProperty);

            _genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.InstallationHeight,
                out _installationHeightProperty);

            // Read by the ActiveLength getter and setter and by GridRelevantActiveSize.
            _genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.ActiveLength, out _activeLength);

            _genericProduct.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.NumberOfSlots, out _numberOfSlots);
        }

        //set of available sizes
        private double[] _sizes;

        /// <summary>
        /// Null until SetSerieAvailableSizes runs, and sorted ascending afterwards.
        /// </summary>
        public double[] Sizes => _sizes;

        /// <summary>
        /// False only for series whose name starts with VSD15.
        /// </summary>
        public bool ActiveLengthCanDiffer => !Serie.StartsWith("VSD15");

         //Relevant Width in meters
        public double GridRelevantWidth
        {
            get
            {
                // Widths are given in mm for the named series and slot counts and returned in
                // metres. The 35 mm default covers every other series and slot count, with or
                // without Z0.
                var defaultValue = 35.0 / 1000;

                // Presentations containing Z0 or B00 get the wider values: 20 mm more for the
                // VSD35 and VSD50 series, and 25 mm more for VSD15-2014.
                var isZ0 = Product.Ordercode.CurrentPresentation.Contains("Z0")
                           || Product.Ordercode.CurrentPresentation.Contains("B00");

                // Each extra slot adds 27 mm for VSD35-2014 and 42 mm for VSD50-2014; for example,
                // VSD35-2014 with 2 slots and no Z0 gives 62 mm, returned as 0.062 m.
                switch (Product.Ordercode.Serie)
                {
                    case "VSD15-2014":
                        return (isZ0 ? 40 : 15) / 1000.0;
                    case "VSD35-2014":
                        switch (DiffuserSlots)
                        {
                            case 1:
                                return (isZ0 ? 55 : 35) / 1000.0;
                            case 2:
                                return (isZ0 ? 82 : 62) / 1000.0;
                            case 3:
                                return (isZ0 ? 109 : 89) / 1000.0;
                            case 4:
                                return (isZ0 ? 136 : 116) / 1000.0;
                        }

                        // Slot counts outside the listed cases fall through to the default.
                        break;
                    case "VSD50-2014":
                        switch (DiffuserSlots)
                        {
                            case 1:
                                return (isZ0 ? 70 : 50) / 1000.0;
                            case 2:
                                return (isZ0 ? 112 : 92) / 1000.0;
                        }

                        break;
                }

                return defaultValue;
            }
        }

        /// <summary>
        /// Converts mm to metres; a missing active length property falls back to the grid size.
        /// </summary>
        public double GridRelevantActiveSize => _activeLength != null ? _activeLength.Value / 1000 : GridRelevantSize;

        /// <summary>
        /// The form the wizard's services call; they pass false, and the flag changes nothing.
        /// </summary>
        public ProductWrapper(IProduct product, ProductConfigurationSettings configurationSettings, bool isTemporary)
            : this(product, configurationSettings)
        {
        }

        public ProductWrapper(IProduct product, ProductConfigurationSettings configurationSettings)
        {
            _relevantOptionIdGridSize = configurationSettings.RelevantOptionIdGridSize;
            RelevantOptionReferences = new List<OrderCodeOptionReference>();
            RelevantOptions = new Dictionary<int, IOrderCodeOption>();

            _configurationSettings = configurationSettings;

            _genericProduct = product;
            // Solver calculation mode is set before any state change or property read below.
            _genericProduct.CalculationMode = CalculationMode.SolverCalculation;
            _singleRowStrategy = configurationSettings.SingleRowStrategy;
            _multiRowStrategy = configurationSettings.MultiRowStrategy;
            
            // Contains skips a reference that is already listed, so a duplicate in the settings is
            // kept only once.
            foreach (var orderCodeOptionReference in  configurationSettings.RelevantOptions)
            {
                if (!RelevantOptionReferences.Contains(orderCodeOptionReference))
                    RelevantOptionReferences.Add(orderCodeOptionReference);
            }

            const int oneVariant = 1; // enough to have 1 variant only to collect parameters

            // Go through all the variants defined in the current row:
            bool stop = false;
            // Runs once; stop only ends it early when a deny filter matches.
            for (int i = 0; (i < oneVariant) && !stop; i++)
            {
                var valid = true;

                // get all orders codes choice options, which impact products price only
                //Fill allOptions Dictionary, and check signature values of relevant options
                foreach (var orderCodePart in _genericProduct.Ordercode.GetParts())
                {
                    foreach (var orderCodeOption in orderCodePart.GetOptions().Where(o => o.IsVariant))
                    {
                        RelevantOptionReferences
                            .Where(o => o.PartKey == orderCodePart.Key &&
                                        o.OptionKey == orderCodeOption.Key).ToList().ForEach(
                                o =>
                                {
                                    // A reference with no deny filter never invalidates the order
                                    // code. One whose filter returns true for the option's current
                                    // signature makes the whole order code invalid.
                                    valid = valid && (o.SignatureDenyFilter?.Invoke(_genericProduct.Ordercode
                                                            .GetPart(o.PartKey).GetOption(o.OptionKey).CurrentSignature) !=
                                                      true);
                                }
                            );
                    }
                }

                if (valid)
                {
                    // Only a valid order code activates calculation and caches properties; an
                    // invalid one leaves both untouched.
                    _genericProduct.SetCalculationState(CalculationState.Activated);

                    ResetProperties();
                    // copy parameters
                    foreach (var orderCodePart in _genericProduct.Ordercode.GetParts())
                    {
                        foreach (var orderCodeOption in orderCodePart.GetOptions().Where(o => o.IsVariant))
                        {
                            RelevantOptionReferences
                                .Where(o => o.PartKey == orderCodePart.Key &&
                                            o.OptionKey == orderCodeOption.Key).ToList().ForEach(
                                    o =>
                                    {
                                        // The first variant option that matches a reference's part
                                        // and option keys is kept for that reference's id.
                                        if (!RelevantOptions.ContainsKey(o.Id))
                                        {
                                            RelevantOptions.Add(o.Id, orderCodeOption);
                                        }
                                    }
                                );
                        }
                    }
                }
                else
                {
                    // Nothing is mapped in this case, so the check below throws at the first
                    // reference, if there is one.
                    stop = true;
                }
            }

            // Every reference must now have a live option. A denied signature, or a reference
            // whose part and option are not a variant option of this product, raises an exception
            // naming its part and option keys.
            foreach (OrderCodeOptionReference orderCodeOptionReference in RelevantOptionReferences)
            {
                if (
                    !RelevantOptions.TryGetValue(orderCodeOptionReference.Id,
                        out IOrderCodeOption currentOrderCodeOption))
                    throw new Exception(
                        $"Wizard Baedeker matching: No order code option for RelevantOptionReference {orderCodeOptionReference.PartKey}|{orderCodeOptionReference.OptionKey}");
            }
        }

        /// <summary>
        /// Fills Sizes in metres, ascending, from every signature of the grid option; a negative
        /// grid id leaves Sizes empty. Blank presentations are skipped and unparsable ones become
        /// 0, so "600", "1200" and "abc" give 0, 0.6 and 1.2.
        /// </summary>
        public void SetSerieAvailableSizes()
        {
            // initialize default value
            _sizes = new double[] { };

            // if the serie in question supports variable active length by options
            if (ConfigurationSettings.RelevantOptionIdGridSize >= 0)
            {
                // get its possible values
                ISignatureSet sizeSignatures = RelevantOptions[ConfigurationSettings.RelevantOptionIdGridSize]
                    .GetSignatures();

                if (sizeSignatures.Count > 0)
                {
                    _sizes = sizeSignatures
                        .Where(x => !string.IsNullOrWhiteSpace(x.Presentation))
                        .Select(x =>
                        {
                            double size;
                            // parse the double value of the active length, or return 0
                            if (!double.TryParse(x.Presentation, out size))
                            {
                                size = 0;
                            }
                            else
                            {
                                // the size is provided in mm
                                size /= 1000.0;
                            }
                            return size;
                        }).ToArray();
                }


                Array.Sort(_sizes);
            }
        }

        /// <summary>
        /// Returns the available size at the lower end of the interval holding the size to fit, or 0
        /// </summary>
        public double GetActiveLength(double sizeToFit)
        {
            // Not a valid size for this serie
            if (Sizes.Length == 0 || Sizes[0] > sizeToFit)
                return 0;

            // With Sizes 0.6, 1.2 and 1.8, a size of 1.5 gives 1.2, while 0.5 and 2.0 both give 0.
            // A size equal to an entry above the lowest returns the entry below it, so 1.2 gives
            // 0.6 and 1.8 gives 1.2. With a single size the loop never runs and the result is 0.
            for (var i = 0; i < Sizes.Length - 1; i++)
            {
                if (Sizes[i] <= sizeToFit && Sizes[i + 1] >= sizeToFit)
                    return Sizes[i];
            }

            return 0;
        }

        internal void SwitchRowsStrategy(int numberOfRows)
        {
            // Only a row count above one picks the multi-row strategy; 1, 0 or a negative count
            // picks single-row.
            if (numberOfRows > 1)
            {
                SetMultiRow();
            }
            else
            {
                SetSingleRow();
            }
        }
        internal void SetSingleRow()
        {
            _genericProduct.StrategyId = _singleRowStrategy;
        }

        internal void SetMultiRow()
        {
            // Writes Guid.Empty when the settings define no multi-row strategy.
            _genericProduct.StrategyId = _multiRowStrategy;
        }

        /// <summary>
        /// These three methods set the wrapped product's calculation state directly, without
        /// checking its current state.
        /// </summary>
        internal void SetCalculationStateActivated()
        {
            _genericProduct.SetCalculationState(CalculationState.Activated);
        }

        internal void SetCalculationStateActivatedWithoutSolvers()
        {
            _genericProduct.SetCalculationState(CalculationState.ActivatedWithoutSolvers);
        }

        internal void SetCalculationStateDeactivated()
        {
            _genericProduct.SetCalculationState(CalculationState.Deactivated);
        }
    }
}
