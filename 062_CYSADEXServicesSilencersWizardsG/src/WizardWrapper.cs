/*
 * Exposes a silencer product's order code and technical properties as plain dimensions and
 * settings for a wizard, and walks through its variants. Each dimension is read or written either
 * as an order code option presentation or as a technical property value, chosen by the casing type
 * in the configuration settings. Variants are enumerated with Init followed by repeated
 * NextVariant calls, which step cloned copies of the relevant options like an odometer and copy
 * each chosen presentation into the product's own order code. ApplyConfiguration writes a whole
 * set of dimensions between switching calculation to Modified and back to Active. Slot width and
 * width limits are cached per thickness and cleared whenever Thickness sees a new value.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Productgroup.Silencers.Lib;
using CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration.Models;
using CYSADEX.Common.Models;
using Tools.Interchange;
using NLog;

namespace CYSADEX.Services.SilencersWizards.Generic
{
    public class WizardWrapper
    {
        #region Logging
        private static readonly ILogger Log = LogManager.GetLogger(typeof(WizardWrapper).FullName);
        #endregion

        #region Fields

        /// <summary>
        /// Strategy ids come from the configuration settings; Guid.Empty means that strategy is
        /// never applied.
        /// </summary>
        readonly Guid _splittersWidthStrategy;
        readonly Guid _splittersAirWayWidthStrategy;
        /// <summary>
        /// Relevant options, in enumeration order; the first entry is the slowest-changing digit of
        /// the variant odometer and the last is the fastest.
        /// </summary>
        readonly List<OrderCodeOptionReference> _relevantOptionReferences;
        /// <summary>
        /// Clones of the relevant order code options, keyed by their position in
        /// _relevantOptionReferences. They keep the enumeration cursor, and each change to a clone
        /// is copied into the product's order code by SetSignatureInCurrentOption.
        /// </summary>
        readonly Dictionary<int, IOrderCodeOption> _relevantOptions;

        /// <summary>
        /// Cached limits; 0 means not yet loaded for the current thickness.
        /// </summary>
        int _minSlotWidth;
        int _maxSlotWidth;
        int _maxWidth;
        /// <summary>
        /// Thickness the cached limits belong to; starts at 0, so the first Thickness read always
        /// counts as a change.
        /// </summary>
        int _thickness;

        ITechnicalProperty _volumeflowProperty;
        ITechnicalProperty _airVelocityProperty;
        ITechnicalProperty _splittersProperty;
        ITechnicalProperty _widthProperty;
        ITechnicalProperty _lWaProperty;
        ITechnicalProperty _pressureDropProperty;
        ITechnicalProperty _slotWidthProperty;
        Dictionary<eOctavos, ITechnicalProperty> _insertionLossProperty;
        ITechnicalProperty _weightProperty;

        #endregion

        #region Properties

        public IProduct Product { get; }
        public string Serie => Product.Ordercode.Serie;
        public string SerieAlias => Product.Ordercode.SerieAlias;

        public int Thickness
        {
            // Reads the thickness from the order code, except for GA casings, which use a fixed
            // 50. When the value differs from the cached one, the width and slot width limits are
            // cleared so the Max/Min getters reload them for the new thickness; for example, a
            // change from 50 to 100 zeroes all three caches.
            get
            {
                //Casing GA has no thickness order code
                var thicknessRef = GetThicknessReference();
                var thickness = 50;
                if (ConfigurationSettings.CasingType != AttenuatorType.GaCasing)
                    thickness = int.Parse(Product.Ordercode.GetOptionByReference(thicknessRef).CurrentPresentation);
                if (_thickness != thickness)
                {
                    _minSlotWidth = 0;
                    _maxSlotWidth = 0;
                    _maxWidth = 0;
                    _thickness = thickness;
                }
                return _thickness;
            }
        }

        /// <summary>
        /// The part and option keys that hold thickness depend on the casing; for cube casings they
        /// also depend on the series.
        /// </summary>
        public OrderCodeOptionReference GetThicknessReference()
        {
            switch (ConfigurationSettings.CasingType)
            {
                case AttenuatorType.BasicCasing:
                case AttenuatorType.CylindricalCasing:
                case AttenuatorType.CommercialCylindricalCasing:
                    return new OrderCodeOptionReference("02", "05");

                case AttenuatorType.CubeCasing:
                    return Serie == "CA-2014_CZ"
                        ? new OrderCodeOptionReference("02", "04")
                        : new OrderCodeOptionReference("01", "01");

                case AttenuatorType.TwoChambersCasing:
                    return new OrderCodeOptionReference("02", "04");
                default:
                    // return thickness for casing 'L' and rest
                    return new OrderCodeOptionReference("01", "01");
            }
        }

        public bool SupportsStrategySwitch => _splittersAirWayWidthStrategy != Guid.Empty;

        /// <summary>
        /// Only basic and cylindrical casings keep a splitter count in the order code, at different
        /// option keys. Every other casing reports 1 and ignores writes.
        /// </summary>
        public int Splitters
        {
            get
            {
                switch (ConfigurationSettings.CasingType)
                {
                    case AttenuatorType.BasicCasing:
                        var splittersRef = new OrderCodeOptionReference("02", "06");
                        return int.Parse(Product.Ordercode.GetOptionByReference(splittersRef).CurrentPresentation);

                    case AttenuatorType.CylindricalCasing:
                        var splitterRef = new OrderCodeOptionReference("02", "04");
                        return int.Parse(Product.Ordercode.GetOptionByReference(splitterRef).CurrentPresentation);

                    default:
                        return 1;
                }
            }
            set
            {
                switch (ConfigurationSettings.CasingType)
                {
                    case AttenuatorType.BasicCasing:
                        SetDynamicSignature("02", "06", value);
                        break;

                    case AttenuatorType.CylindricalCasing:
                        SetDynamicSignature("02", "04", value);
                        break;
                }
            }
        }

        public int SlotWidth
        {
            // Basic and cylindrical casings take slot width from the technical property, and the
            // cast truncates any fraction. The other listed casings parse order code option 02/01,
            // and any casing not listed returns 0.
            get
            {
                switch (ConfigurationSettings.CasingType)
                {
                    case AttenuatorType.BasicCasing:
                        return (int)SlotWidthProperty.Value;
                    case AttenuatorType.CylindricalCasing:
                        return (int)SlotWidthProperty.Value;

                    case AttenuatorType.RectangularCasing:
                    case AttenuatorType.VsCylindricalCasing:
                    case AttenuatorType.CubeCasing:
                    case AttenuatorType.LCasing:
                    case AttenuatorType.GaCasing:
                    case AttenuatorType.TwoChambersCasing:
                        return int.Parse(Product.Ordercode.GetPart("02").GetOption("01").CurrentPresentation);

                    default:
                        return 0;
                }
            }
            set
            {
                // Slot width is not written for basic or cylindrical casings; their slot width
                // comes only from the technical property.
                switch (ConfigurationSettings.CasingType)
                {
                    case AttenuatorType.BasicCasing:
                    case AttenuatorType.CylindricalCasing:
                    case AttenuatorType.CommercialCylindricalCasing:
                        break;

                    case AttenuatorType.RectangularCasing:
                    case AttenuatorType.VsCylindricalCasing:
                    case AttenuatorType.CubeCasing:
                    case AttenuatorType.LCasing:
                    case AttenuatorType.GaCasing:
                    case AttenuatorType.TwoChambersCasing:
                        SetDynamicSignature("02", "01", value);
                        break;
                }
            }
        }

        public int Width
        {
            // Basic casing keeps width in order code option 02/01, the same key that holds slot
            // width for the other casings. Cylindrical casing uses the width technical property,
            // and all other casings report 0 and ignore writes.
            get
            {
                switch (ConfigurationSettings.CasingType)
                {
                    case AttenuatorType.BasicCasing:
                        {
                            var widthRef = new OrderCodeOptionReference("02", "01");
                            return int.Parse(Product.Ordercode.GetOptionByReference(widthRef).CurrentPresentation);
                        }
                    case AttenuatorType.CylindricalCasing:
                        return (int)WidthProperty.Value;

                    default:
                        return 0;
                }
            }
            set
            {
                switch (ConfigurationSettings.CasingType)
                {
                    case AttenuatorType.BasicCasing:
                        SetDynamicSignature("02", "01", value);
                        break;
                    case AttenuatorType.CylindricalCasing:
                        WidthProperty.Value = value;
                        break;
                }
            }
        }

        public int MaxWidth
        {
            // Thickness is read before the cache check so that a thickness change clears _maxWidth
            // first. The largest valid width for the series alias and thickness is parsed and
            // cached. An empty list makes Max throw InvalidOperationException.
            get
            {
                var thickness = Thickness.ToString();
                if (_maxWidth == 0)
                {
                    _maxWidth = SilencersDataProvider.GetValidWidths(Product.Ordercode.SerieAlias, thickness)
                        .Max(s => int.Parse(s));
                }
                return _maxWidth;
            }
        }

        public int MinSlotWidth
        {
            // Same pattern as MaxWidth, but it takes the smallest valid slot width.
            get
            {
                var thickness = Thickness.ToString();
                if (_minSlotWidth == 0)
                {
                    _minSlotWidth = SilencersDataProvider
                        .GetValidSlotWidths(Product.Ordercode.SerieAlias, thickness)
                        .Min(s => int.Parse(s));
                }
                return _minSlotWidth;
            }
        }

        public int MaxSlotWidth
        {
            // Same pattern as MinSlotWidth, but it takes the largest valid slot width.
            get
            {
                var thickness = Thickness.ToString();
                if (_maxSlotWidth == 0)
                {
                    _maxSlotWidth = SilencersDataProvider
                        .GetValidSlotWidths(Product.Ordercode.SerieAlias, thickness)
                        .Max(s => int.Parse(s));
                }
                return _maxSlotWidth;
            }
        }

        public int Height
        {
            // Only basic and cylindrical casings carry a height, at option 02/02; all others
            // return 0, and their writes are ignored.
            get
            {
                switch (ConfigurationSettings.CasingType)
                {
                    case AttenuatorType.BasicCasing:
                        return int.Parse(Product.Ordercode.GetPart("02").GetOption("02").CurrentPresentation);
                    case AttenuatorType.CylindricalCasing:
                        return int.Parse(Product.Ordercode.GetPart("02").GetOption("02").CurrentPresentation);
                    default:
                        return 0;
                }
            }
            set
            {
                switch (ConfigurationSettings.CasingType)
                {
                    case AttenuatorType.BasicCasing:
                        SetDynamicSignature("02", "02", value);
                        break;
                    case AttenuatorType.CylindricalCasing:
                        SetDynamicSignature("02", "02", value);
                        break;
                }
            }
        }

        public int Length
        {
            // Every listed casing reads length from option 02/03, but the setter writes it only
            // for basic and cylindrical casings; a casing not listed returns 0.
            get
            {
                switch (ConfigurationSettings.CasingType)
                {
                    case AttenuatorType.BasicCasing:
                        return int.Parse(Product.Ordercode.GetPart("02").GetOption("03").CurrentPresentation);
                    case AttenuatorType.CylindricalCasing:
                        return int.Parse(Product.Ordercode.GetPart("02").GetOption("03").CurrentPresentation);

                    case AttenuatorType.RectangularCasing:
                    case AttenuatorType.VsCylindricalCasing:
                    case AttenuatorType.CubeCasing:
                    case AttenuatorType.LCasing:
                    case AttenuatorType.GaCasing:
                    case AttenuatorType.TwoChambersCasing:
                        return int.Parse(Product.Ordercode.GetPart("02").GetOption("03").CurrentPresentation);

                    default:
                        return 0;
                }
            }
            set
            {
                switch (ConfigurationSettings.CasingType)
                {
                    case AttenuatorType.BasicCasing:
                        SetDynamicSignature("02", "03", value);
                        break;
                    case AttenuatorType.CylindricalCasing:
                        SetDynamicSignature("02", "03", value);
                        break;
                }
            }
        }

        /// <summary>
        /// Null when part 01 or its option 03 is absent.
        /// </summary>
        public string ResonatorConstruction => Product.Ordercode.GetPart("01")?.GetOption("03")?.CurrentPresentation;

        public bool HasPerforationPlate
        {
            // True only for series in the dissipative category whose part 01 option 02
            // presentation is "L". A missing part or option gives null and so false.
            get
            {
                if (SilencersDataProvider.GetCategoryBySerie(Serie) != AttenuatorCategory.Dissipative)
                    return false;

                var perfOption = Product.Ordercode.GetPart("01")?.GetOption("02")?.CurrentPresentation;
                return perfOption == "L";
            }
        }

        public ITechnicalProperty VolumeflowProperty
        {
            get => _volumeflowProperty;
            set => _volumeflowProperty = value;
        }

        public ITechnicalProperty AirVelocityProperty
        {
            get => _airVelocityProperty;
            set => _airVelocityProperty = value;
        }

        public ITechnicalProperty PressureDropProperty
        {
            get => _pressureDropProperty;
            set => _pressureDropProperty = value;
        }

        public ITechnicalProperty SplittersProperty
        {
            get => _splittersProperty;
            set => _splittersProperty = value;
        }

        public ITechnicalProperty WidthProperty
        {
            get => _widthProperty;
            set => _widthProperty = value;
        }

        public ITechnicalProperty LWaProperty
        {
            get => _lWaProperty;
            set => _lWaProperty = value;
        }

        public ITechnicalProperty SlotWidthProperty
        {
            get => _slotWidthProperty;
            set => _slotWidthProperty = value;
        }

        public Dictionary<eOctavos, ITechnicalProperty> InsertionLossProperty
        {
            get => _insertionLossProperty;
            set => _insertionLossProperty = value;
        }

        public ITechnicalProperty Weight
        {
            get => _weightProperty;
            set => _weightProperty = value;
        }

        /// <summary>
        /// Any display unit other than "l/s" counts as metric, including a missing or empty unit.
        /// </summary>
        public bool IsMetricSystem => VolumeflowProperty.DisplayUnit != "l/s";

        public SilencerConfigurationSettings ConfigurationSettings { get; }

        public List<OrderCodeOptionReference> RelevantOptionReferences => _relevantOptionReferences;

        /// <summary>
        /// A new list copied from the configured constant options on each read, or null when none
        /// are configured.
        /// </summary>
        public List<OrderCodeOptionReference> ConstantReferences =>
            ConfigurationSettings.ConstantOptions?.ToList();

        /// <summary>
        /// Starts true, so the first NextVariant call resets every relevant option instead of
        /// advancing one.
        /// </summary>
        private bool _init = true;

        #endregion

        #region ctor

        /// <summary>
        /// Clones every relevant option from the product so enumeration can move freely through
        /// their signatures. ResetProperties throws ArgumentException if the product has no usable
        /// volume flow, so construction fails in that case.
        /// </summary>
        public WizardWrapper(IProduct genericProduct, SilencerConfigurationSettings configurationSettings)
        {
            Product = genericProduct ?? throw new ArgumentNullException(nameof(genericProduct));
            ConfigurationSettings = configurationSettings;

            _splittersWidthStrategy = configurationSettings.DefaultStrategy;
            _splittersAirWayWidthStrategy = configurationSettings.SplittersAirWayWidthStrategy;

            _relevantOptionReferences = configurationSettings.RelevantOptions.ToList();
            _relevantOptions = new Dictionary<int, IOrderCodeOption>();
            for (int i = 0; i <= _relevantOptionReferences.Count - 1; i++)
            {
                // GetOptionByReference's result must implement ICloneable, or the cast throws.
                _relevantOptions.Add(i, (IOrderCodeOption)((ICloneable)Product.Ordercode.GetOptionByReference(_relevantOptionReferences[i])).Clone());
            }

            // All eight octave bands are pre-filled with null so the dictionary always has every
            // band key, even when the product lacks some insertion loss properties.
            InsertionLossProperty = new Dictionary<eOctavos, ITechnicalProperty>
            {
                {eOctavos.OCTAVO_63, null},
                {eOctavos.OCTAVO_125, null},
                {eOctavos.OCTAVO_250, null},
                {eOctavos.OCTAVO_500, null},
                {eOctavos.OCTAVO_1000, null},
                {eOctavos.OCTAVO_2000, null},
                {eOctavos.OCTAVO_4000, null},
                {eOctavos.OCTAVO_8000, null},
            };
            ResetProperties();
        }

        /// <summary>
        /// Builds default settings for the casing type and sets no strategies or relevant options.
        /// Both strategy ids stay Guid.Empty, so neither strategy setter changes the product and
        /// SupportsStrategySwitch is false.
        /// </summary>
        public WizardWrapper(IProduct genericProduct, AttenuatorType casingType)
        {
            Product = genericProduct ?? throw new ArgumentNullException(nameof(genericProduct));
            ConfigurationSettings = new SilencerConfigurationSettings(casingType);

            InsertionLossProperty = new Dictionary<eOctavos, ITechnicalProperty>
            {
                {eOctavos.OCTAVO_63, null},
                {eOctavos.OCTAVO_125, null},
                {eOctavos.OCTAVO_250, null},
                {eOctavos.OCTAVO_500, null},
                {eOctavos.OCTAVO_1000, null},
                {eOctavos.OCTAVO_2000, null},
                {eOctavos.OCTAVO_4000, null},
                {eOctavos.OCTAVO_8000, null},
            };
            ResetProperties();
        }

        /// <summary>
        /// Looks up each technical property the wrapper exposes by its pool id. A missing property
        /// is left null, or left as the null band entry for insertion loss. Volume flow is the one
        /// exception: it must exist and must not be NaN.
        /// </summary>
        private void ResetProperties()
        {
            string reason = $"is not available for: {Product.Name}";

            if (!Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.VolumeFlow, out _volumeflowProperty) ||
                double.IsNaN(_volumeflowProperty.Value))
                throw new ArgumentException("Volume flow " + reason);

            Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.SilencerVelocity, out _airVelocityProperty);

            Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.PressureDrop, out _pressureDropProperty);
            Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.Splitters, out _splittersProperty);
            Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.Width, out _widthProperty);

            Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.AirRegeneratedNoiseLwa, out _lWaProperty);

            Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.SlotWidth, out _slotWidthProperty);

            ITechnicalProperty insertionLossHz63;
            ITechnicalProperty insertionLossHz125;
            ITechnicalProperty insertionLossHz250;
            ITechnicalProperty insertionLossHz500;
            ITechnicalProperty insertionLossHz1000;
            ITechnicalProperty insertionLossHz2000;
            ITechnicalProperty insertionLossHz4000;
            ITechnicalProperty insertionLossHz8000;

            if (Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.InsertionLoss63Hz, out insertionLossHz63))
                _insertionLossProperty[eOctavos.OCTAVO_63] = insertionLossHz63;

            if (Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.InsertionLoss125Hz, out insertionLossHz125))
                _insertionLossProperty[eOctavos.OCTAVO_125] = insertionLossHz125;

            if (Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.InsertionLoss250Hz, out insertionLossHz250))
                _insertionLossProperty[eOctavos.OCTAVO_250] = insertionLossHz250;

            if (Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.InsertionLoss500Hz, out insertionLossHz500))
                _insertionLossProperty[eOctavos.OCTAVO_500] = insertionLossHz500;

            if (Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.InsertionLoss1kHz, out insertionLossHz1000))
                _insertionLossProperty[eOctavos.OCTAVO_1000] = insertionLossHz1000;

            if (Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.InsertionLoss2kHz, out insertionLossHz2000))
                _insertionLossProperty[eOctavos.OCTAVO_2000] = insertionLossHz2000;

            if (Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.InsertionLoss4kHz, out insertionLossHz4000))
                _insertionLossProperty[eOctavos.OCTAVO_4000] = insertionLossHz4000;

            if (Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.InsertionLoss8kHz, out insertionLossHz8000))
                _insertionLossProperty[eOctavos.OCTAVO_8000] = insertionLossHz8000;

            Product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.Weight, out _weightProperty);
        }

        /// <summary>
        /// Reuses the option's existing signature for the value's text, or creates a dynamic
        /// signature when GetSignature returns null. It then sets both the numeric value and the
        /// presentation before making that signature current, so values outside the predefined list
        /// can still be set.
        /// </summary>
        private void SetDynamicSignature(string partKey, string optionKey, int value)
        {
            var option = Product.Ordercode.GetOptionByReference(new OrderCodeOptionReference(partKey, optionKey));
            var signature = option.GetSignature(value.ToString()) ??
                                option.CreateDynamicSignature();
            signature.SetValue(value);
            ((Signature)(object)signature).SetPresentation(value.ToString());
            option.SetCurrent(signature);
        }
        #endregion

        #region metods

        /// <summary>
        /// Changes the strategy only when a default is configured and differs from the current one,
        /// so repeated calls do not reassign it.
        /// </summary>
        internal void SetSplittersWidthStrategy()
        {
            if (_splittersWidthStrategy != Guid.Empty && !Product.StrategyId.Equals(_splittersWidthStrategy))
            {
                Product.StrategyId = _splittersWidthStrategy;
            }
        }

        internal void SetSplittersAirWayWidthStrategy()
        {
            if (SupportsStrategySwitch && !Product.StrategyId.Equals(_splittersAirWayWidthStrategy))
            {
                Product.StrategyId = _splittersAirWayWidthStrategy;
            }
        }

        /// <summary>
        /// Activation is skipped when the calculation is already Active, while deactivation below
        /// always sets Modified.
        /// </summary>
        internal void SetCalculationStateActivated()
        {
            if (Product.CalculationState != CalculationState.Active)
            {
                Product.SetCalculationState(CalculationState.Active);
            }
        }
        internal void SetCalculationStateDeactivated()
        {
            Product.SetCalculationState(CalculationState.Modified);
        }

        /// <summary>
        /// Restarts enumeration: the next NextVariant call resets all relevant options to their
        /// first allowed signature.
        /// </summary>
        public void Init()
        {
            _init = true;
        }

        /// <summary>
        /// Returns true each time the product has been moved to a new variant that passes
        /// ValidOrderCodeCheck, and false once the options are exhausted. A variant that fails the
        /// check is skipped by calling NextVariant again, which repeats until a variant passes or
        /// none remain. Any exception, such as a reset finding no allowed signature, is logged and
        /// ends the enumeration with false.
        /// </summary>
        public bool NextVariant()
        {
            var validSignature = false;
            try
            {
                if (_init)
                {
                    // The first call yields the combination of first allowed signatures without
                    // advancing it.
                    for (int i = 0; i < _relevantOptions.Count; i++)
                        ResetOption(_relevantOptions[i], _relevantOptionReferences[i].SignatureDenyFilter);

                    _init = false;
                    validSignature = true;
                }
                else
                    validSignature = NextVariant(_relevantOptions.Count - 1);
            }
            catch (Exception e)
            {
                Log.Error(e);
            }

            if (validSignature && ConfigurationSettings.ValidOrderCodeCheck(Product.Ordercode))
                Product.ResetInputs();
            else if (validSignature)
                return NextVariant();
            return validSignature;
        }

        /// <summary>
        /// Odometer step: the option at index advances if it can. Otherwise the options before it
        /// advance recursively, and this one is reset to its first allowed signature. For example,
        /// with options A=[a1,a2] and B=[b1,b2], the sequence is (a1,b1), (a1,b2), (a2,b1),
        /// (a2,b2); after that, both raises fail and the result is false.
        /// </summary>
        internal bool NextVariant(int index)
        {
            if (RaiseOption(_relevantOptions[index], _relevantOptionReferences[index].SignatureDenyFilter))
                return true;

            if (index > 0)
            {
                if (NextVariant(index - 1))
                {
                    // This reset passes the same deny filter as the reset done on the first call.
                    ResetOption(_relevantOptions[index], _relevantOptionReferences[index].SignatureDenyFilter);
                    return true;
                }
                return false;
            }
            return false;
        }

        /// <summary>
        /// Moves the option to the next signature after the current one that is Active and not
        /// denied. It mirrors that signature to the product and returns true, or returns false if
        /// none follows. If the current signature is not in the list, IndexOf gives -1 and the scan
        /// starts at the first signature.
        /// </summary>
        private bool RaiseOption(IOrderCodeOption ordercodeOption, 
            Func<ISignature, bool> signatureDenyFilter = null)
        {
            var signatures = ordercodeOption.GetSignatures().ToList();

            int upperLimit = signatures.Count - 1;
            int currentIndex = signatures.IndexOf(ordercodeOption.CurrentSignature);

            while (upperLimit > currentIndex)
            {
                currentIndex++;
                if (signatures[currentIndex].State == AccessStateSignature.Active)
                {
                    if (signatureDenyFilter == null || !signatureDenyFilter(signatures[currentIndex]))
                    {
                        ordercodeOption.SetCurrent(signatures[currentIndex]);
                        SetSignatureInCurrentOption(ordercodeOption);
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Selects the first Active signature that the deny filter does not reject; First throws
        /// InvalidOperationException if there is none. The signature is set on the clone and then
        /// mirrored to the product.
        /// </summary>
        private void ResetOption(IOrderCodeOption ordercodeOption,
            Func<ISignature, bool> signatureDenyFilter = null)
        {
            var signatures = ordercodeOption.GetSignatures().ToList();
            
            var signature = signatureDenyFilter != null 
                ? signatures.First(s => s.State == AccessStateSignature.Active && !signatureDenyFilter(s))
                : signatures.First(s => s.State == AccessStateSignature.Active);

            if (signature != null)
            {
                ordercodeOption.SetCurrent(signature);
                SetSignatureInCurrentOption(ordercodeOption);
            }
        }

        /// <summary>
        /// Finds the clone's position by reference equality among the relevant options, then sets
        /// the product's matching order code option to the clone's current presentation.
        /// </summary>
        private void SetSignatureInCurrentOption(IOrderCodeOption ordercodeOption)
        {
            var index = _relevantOptions.Where(s => s.Value == ordercodeOption)
                .Select((key, value) => key.Key).FirstOrDefault();

            var orderCodeOptionReference = _relevantOptionReferences[index];
            Product.Ordercode.GetOptionByReference(orderCodeOptionReference).SetCurrent(ordercodeOption.CurrentSignature.Presentation);
        }

        /// <summary>
        /// Calculation is put into Modified before any write and set Active only after all values
        /// are in place. When the width is not available and a switch is supported, the
        /// airway-width strategy is used; otherwise the default strategy is used. Each dimension
        /// setter ignores casings it does not handle.
        /// </summary>
        public void ApplyConfiguration(ProductConfiguration config, double volumeFlow, bool widthAvailable)
        {
            SetCalculationStateDeactivated();
            if (!widthAvailable && SupportsStrategySwitch)
                SetSplittersAirWayWidthStrategy();
            else
                SetSplittersWidthStrategy();
            Height = config.Height;
            Width = config.Width;
            Length = config.Length;
            Splitters = config.Splitters;
            SlotWidth = config.SlotWidth;
            VolumeflowProperty.Value = volumeFlow;
            // In metric mode the stored volume flow is the given value times 3.6; for example, 500
            // becomes 1800.
            if (IsMetricSystem)
                VolumeflowProperty.Value = volumeFlow * 3.6;
            SetCalculationStateActivated();
        }

        #endregion
    }
}
