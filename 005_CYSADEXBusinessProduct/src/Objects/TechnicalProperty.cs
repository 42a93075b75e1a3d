/*
 * Models one technical value of a product: the number itself, its hard and warning limits, display
 * thresholds, precision, unit and an optional map from values to labels. It also keeps the
 * formatted DisplayValue and the validation state derived from them. Most mutable state is written
 * straight into the TechnicalPropertyData record given to the constructor, while symbol and
 * initial precision come from the definition. Setters raise a changing notification, store the
 * value, refresh DisplayValue and rerun ValidateValue as the change requires, and only then raise
 * the changed notification. Listeners therefore see derived values already in step. GetValue and
 * SetValue reach the numeric fields by TechnicalPropertyTarget.
 */
using CYSADEX.Common.Enums;
using CYSADEX.Core.Extensions;
using CYSADEX.Data.Product.Models;
using JetBrains.Annotations;
using NLog;
using System;
using System.Collections.Generic;
using System.Collections.Immutable;
using System.Linq;

namespace CYSADEX.Business.Product.Objects
{
    [PublicAPI]
    public class TechnicalProperty : BusinessObjectBase<TechnicalPropertyDefinitionData>, ITechnicalProperty
    {
        /// <summary>
        /// Order matters here. UpdateDisplayValue formats with the pattern built by
        /// UpdateDisplayValueFormat, and ValidateValue builds messages from DisplayValue, so
        /// format, display value and validation must run in this sequence.
        /// </summary>
        internal TechnicalProperty(TechnicalPropertyDefinitionData definition, TechnicalPropertyData data, IProduct root)
            : base(definition, root)
        {
            this._Data = data;

            this._Precision = this.Definition.Precision;
            this._ValidationSuspended = false;

            this.UpdateDisplayValueFormat();
            this.UpdateDisplayValue();
            this.ValidateValue();
        }

        /// <summary>
        /// Backing record for value, limits, mode, relevance, unit and value map. Setters write
        /// into it directly, and Dispose drops the reference.
        /// </summary>
        private TechnicalPropertyData _Data;

        public Guid DefinitionId => this.Definition.Id;

        public string Symbol => this.Definition.Symbol;

        private int _Precision;
        /// <summary>
        /// Changing precision rebuilds the format pattern and then the display text. It does not
        /// revalidate, since the limit checks use the unrounded Value.
        /// </summary>
        public int Precision
        {
            get => this._Precision;
            internal set
            {
                if (this._Precision != value)
                {
                    this.NotifyPropertyChanging();
                    this._Precision = value;
                    this.UpdateDisplayValueFormat();
                    this.UpdateDisplayValue();
                    this.NotifyPropertyChanged();
                }
            }
        }

        public TechnicalPropertyMode Mode
        {
            // Stored as an int in the data record; the getter parses its string form, which
            // Enum.Parse accepts as a number.
            get => (TechnicalPropertyMode)Enum.Parse(typeof(TechnicalPropertyMode), this._Data.Mode.ToString());
            internal set
            {
                if (this._Data.Mode != (int)value)
                {
                    this.NotifyPropertyChanging();
                    this._Data.Mode = (int)value;
                    // Any mode change lifts a validation suspension. The display is refreshed
                    // because threshold markers apply only in Output mode; validation itself
                    // reruns only on the next change that calls ValidateValue.
                    this._ValidationSuspended = false;
                    this.UpdateDisplayValue();
                    this.NotifyPropertyChanged();
                }
            }
        }

        public TechnicalPropertyRelevance Relevance
        {
            get => (TechnicalPropertyRelevance)Enum.Parse(typeof(TechnicalPropertyRelevance), this._Data.Relevance.ToString());
            internal set
            {
                // Relevance feeds no derived value here, so only notifications follow the write.
                if (this._Data.Relevance != (int)value)
                {
                    this.NotifyPropertyChanging();
                    this._Data.Relevance = (int)value;
                    this.NotifyPropertyChanged();
                }
            }
        }

        /// <summary>
        /// Recomputed by UpdateDisplayValue after every change that affects it, which overwrites
        /// any text assigned from outside.
        /// </summary>
        public string DisplayValue { get; set; }

        private string _DisplayValueFormat;
        public string DisplayValueFormat => this._DisplayValueFormat;

        public double Value
        {
            get => this._Data.Value;
            set
            {
                // NaN never equals itself, so this test alone would treat NaN replacing NaN as a
                // change. The inner test drops that case while still letting NaN replace a number
                // or a number replace NaN.
                if (this._Data.Value != value)
                {
                    if (!double.IsNaN(this._Data.Value) || !double.IsNaN(value))
                    {
                        this.NotifyPropertyChanging();
                        // The old value is kept before overwriting, so PreviousValue holds the
                        // value before this change. DisplayValue is refreshed before validation
                        // because validation messages embed it.
                        this.PreviousValue = this._Data.Value;
                        this._Data.Value = value;
                        this.UpdateDisplayValue();
                        this.ValidateValue();
                        this.NotifyPropertyChanged();
                    }
                }
            }
        }

        /// <summary>
        /// Affects only the zero check in ValidateValue, so only validation reruns.
        /// </summary>
        public bool ValueZeroAllowed
        {
            get => this._Data.ValueZeroAllowed;
            set
            {
                if (this._Data.ValueZeroAllowed != value)
                {
                    this.NotifyPropertyChanging();
                    this._Data.ValueZeroAllowed = value;
                    this.ValidateValue();
                    this.NotifyPropertyChanged();
                }
            }
        }

        /// <summary>
        /// The hard and warning limit setters, this one and those below it, revalidate but leave
        /// DisplayValue alone. The display uses only Value, precision, thresholds and the value
        /// map.
        /// </summary>
        public double ValueMin
        {
            get => this._Data.ValueMin;
            set
            {
                if (this._Data.ValueMin != value)
                {
                    this.NotifyPropertyChanging();
                    this._Data.ValueMin = value;
                    this.ValidateValue();
                    this.NotifyPropertyChanged();
                }
            }
        }

        public double ValueMinWarn
        {
            get => this._Data.ValueMinWarn;
            set
            {
                if (this._Data.ValueMinWarn != value)
                {
                    this.NotifyPropertyChanging();
                    this._Data.ValueMinWarn = value;
                    this.ValidateValue();
                    this.NotifyPropertyChanged();
                }
            }
        }

        public bool ValueMinInclusive
        {
            get => this._Data.ValueMinInclusive;
            set
            {
                if (this._Data.ValueMinInclusive != value)
                {
                    this.NotifyPropertyChanging();
                    this._Data.ValueMinInclusive = value;
                    this.ValidateValue();
                    this.NotifyPropertyChanged();
                }
            }
        }

        public double ValueMax
        {
            get => this._Data.ValueMax;
            set
            {
                if (this._Data.ValueMax != value)
                {
                    this.NotifyPropertyChanging();
                    this._Data.ValueMax = value;
                    this.ValidateValue();
                    this.NotifyPropertyChanged();
                }
            }
        }

        public double ValueMaxWarn
        {
            get => this._Data.ValueMaxWarn;
            set
            {
                if (this._Data.ValueMaxWarn != value)
                {
                    this.NotifyPropertyChanging();
                    this._Data.ValueMaxWarn = value;
                    this.ValidateValue();
                    this.NotifyPropertyChanged();
                }
            }
        }

        public bool ValueMaxInclusive
        {
            get => this._Data.ValueMaxInclusive;
            set
            {
                if (this._Data.ValueMaxInclusive != value)
                {
                    this.NotifyPropertyChanging();
                    this._Data.ValueMaxInclusive = value;
                    this.ValidateValue();
                    this.NotifyPropertyChanged();
                }
            }
        }

        /// <summary>
        /// Thresholds also refresh DisplayValue because, in Output mode, a value outside them is
        /// shown as the bound with a &lt; or &gt; marker.
        /// </summary>
        public double ValueThresholdLower
        {
            get => this._Data.ValueThresholdLower;
            set
            {
                if (this._Data.ValueThresholdLower != value)
                {
                    this.NotifyPropertyChanging();
                    this._Data.ValueThresholdLower = value;
                    this.UpdateDisplayValue();
                    this.ValidateValue();
                    this.NotifyPropertyChanged();
                }
            }
        }

        public double ValueThresholdUpper
        {
            get => this._Data.ValueThresholdUpper;
            set
            {
                if (this._Data.ValueThresholdUpper != value)
                {
                    this.NotifyPropertyChanging();
                    this._Data.ValueThresholdUpper = value;
                    this.UpdateDisplayValue();
                    this.ValidateValue();
                    this.NotifyPropertyChanged();
                }
            }
        }

        public Dictionary<double, string> Values
        {
            get => this._Data.Values;
            set
            {
                // This compares dictionary references, so assigning the same instance does
                // nothing, even if its contents changed.
                if (this._Data.Values != value)
                {
                    this.NotifyPropertyChanging();
                    this._Data.Values = value;
                    this.NotifyPropertyChanged();

                    // When the new map lacks the current value, Value moves to the first key the
                    // map enumerates, or to 0 for an empty map. That runs the Value setter's own
                    // notifications and validation after this property's changed notification. A
                    // null map keeps Value as it is.
                    if (this._Data.Values != null && !this._Data.Values.ContainsKey(this.Value))
                    {
                        this.Value = value.Keys.FirstOrDefault();
                    }

                    // Runs even when Value was just reset, so the display reflects the new labels.
                    this.UpdateDisplayValue();
                }
            }
        }

        /// <summary>
        /// Assignment always raises notifications, even for the same result, but does not
        /// revalidate. ValidateValue uses this result later only when all its own checks pass.
        /// </summary>
        public ValidationResult? ExternalValidation
        {
            get => this._ExternalValidation;
            set
            {
                this.NotifyPropertyChanging();
                this._ExternalValidation = value;
                this.NotifyPropertyChanged();
            }
        }

        /// <summary>
        /// Last result stored by ValidateValue; a suspended validation does not replace it.
        /// </summary>
        public ValidationResult? ValueValidation => this._ValueValidation;

        /// <summary>
        /// While set, a change of this input does not start a calculation of the product.
        /// </summary>
        public bool DoNotCalculate { get; set; }

        /// <summary>
        /// Set while a value is written without the changes that follow from it; cleared again by
        /// the product once the value is taken.
        /// </summary>
        public bool SetValueOnly { get; set; }

        public string DisplayUnit => UnitsHelper.GetDisplayUnit(this._Data.Unit);

        public string Unit
        {
            get => this._Data.Unit;
            set
            {
                // Both Unit and DisplayUnit are announced because DisplayUnit is derived from
                // Unit. Validation reruns so a current message carries the new unit.
                if (this._Data.Unit != value)
                {
                    this.NotifyPropertyChanging();
                    this.NotifyPropertyChanging(nameof(this.DisplayUnit));
                    this._Data.Unit = value;
                    this.UpdateDisplayValue();
                    this.ValidateValue();
                    this.NotifyPropertyChanged();
                    this.NotifyPropertyChanged(nameof(this.DisplayUnit));
                }
            }
        }

        /// <summary>
        /// Held in a field rather than the data record and not loaded in the constructor, so it
        /// starts at 0. It follows the same NaN guard as Value but triggers no display or
        /// validation update.
        /// </summary>
        private double _valueDefault;
        public double ValueDefault
        {
            get => this._valueDefault;
            set
            {
                if (this._valueDefault != value)
                {
                    if (!double.IsNaN(this._valueDefault) || !double.IsNaN(value))
                    {
                        this.NotifyPropertyChanging();
                        this._valueDefault = value;
                        this.NotifyPropertyChanged();
                    }
                }
            }
        }

        /// <summary>
        /// Written by the Value setter before each effective change and read by
        /// ProductInputChangedEventArgs; it starts at 0.
        /// </summary>
        private double _previousValue;
        public double PreviousValue
        {
            get => this._previousValue;
            internal set { this._previousValue = value; }
        }

        private bool _Valid;
        /// <summary>
        /// Written only by ValidateValue; a change raises notifications, an equal value does not.
        /// </summary>
        public bool Valid
        {
            get => this._Valid;
            private set
            {
                if (this._Valid != value)
                {
                    this.NotifyPropertyChanging();
                    this._Valid = value;
                    this.NotifyPropertyChanged();
                }
            }
        }

        private TechnicalPropertyValidity _Validity;
        /// <summary>
        /// Written by CreateValidationResult for limit failures and by ValidateValue for external
        /// or clean results. A suspended validation leaves it as it was.
        /// </summary>
        public TechnicalPropertyValidity Validity
        {
            get => this._Validity;
            private set
            {
                if (this._Validity != value)
                {
                    this.NotifyPropertyChanging();
                    this._Validity = value;
                    this.NotifyPropertyChanged();
                }
            }
        }

        /// <summary>
        /// While true, ValidateValue returns an empty result without touching Valid, Validity or
        /// ValueValidation. The constructor clears it, and a Mode change lifts it again.
        /// </summary>
        private bool _ValidationSuspended;
        public bool ValidationSupendend
        {
            get => this._ValidationSuspended;
            set { this._ValidationSuspended = value; }
        }

        /// <summary>
        /// For Precision 2 the pattern is "###,###,##0.00", so 1234567.891 shows as "1,234,567.89"
        /// under a culture with comma grouping and dot decimals. Precision 0 or below gives
        /// "###,###,##0" with no fraction.
        /// </summary>
        private void UpdateDisplayValueFormat()
        {
            this.NotifyPropertyChanging(nameof(this.DisplayValueFormat));

            string fractionalPart = string.Empty;

            if (this.Precision > 0)
            {
                fractionalPart = "." + new string('0', this.Precision);
            }

            this._DisplayValueFormat = "###,###,##0" + fractionalPart;

            this.NotifyPropertyChanged(nameof(this.DisplayValueFormat));
        }

        private static readonly ILogger Log = LogManager.GetLogger(typeof(TechnicalProperty).FullName!);

        /// <summary>
        /// Precedence is value map, then NaN, then number. A non-empty map shows the translated
        /// label of Value, or "????" when Value is not a key. NaN shows the translated N.A. text,
        /// and any other value is formatted.
        /// </summary>
        private void UpdateDisplayValue()
        {
            this.NotifyPropertyChanging(nameof(this.DisplayValue));

            try
            {
                if (this.Values != null && this.Values.Count > 0)
                {
                    if (this.Values.ContainsKey(this.Value))
                    {
                        this.DisplayValue = this.Root.TranslationService.Translate(this.Values[this.Value]);
                    }
                    else
                    {
                        this.DisplayValue = "????";
                    }
                }
                else if (double.IsNaN(this.Value))
                {
                    this.DisplayValue = this.Root.TranslationService.Translate(NaString);
                }
                else
                {
                    // Value and thresholds are rounded to the same number of digits so they
                    // compare as displayed. Math.Max keeps negative precision at 0 because
                    // Math.Round rejects negative digits; it also rejects more than 15. Math.Round
                    // rounds halves to even by default.
                    double roundedValue = Math.Round(this.Value, Math.Max(0, this.Precision));
                    double roundedValueThresholdLower = Math.Round(this.ValueThresholdLower, Math.Max(0, this.Precision));
                    double roundedValueThresholdUpper = Math.Round(this.ValueThresholdUpper, Math.Max(0, this.Precision));

                    if (this.Mode == TechnicalPropertyMode.Output)
                    {
                        // Example with Precision 1 and ValueThresholdLower 0.5: Value 0.42 rounds
                        // to 0.4, which is below 0.5, so the display is "< 0.5". A NaN threshold
                        // makes both comparisons false, so the value is shown plainly.
                        if (roundedValue < roundedValueThresholdLower)
                        {
                            this.DisplayValue = LtString + " " + roundedValueThresholdLower.ToString(this._DisplayValueFormat);
                        }
                        else if (roundedValue > roundedValueThresholdUpper)
                        {
                            this.DisplayValue = GtString + " " + roundedValueThresholdUpper.ToString(this._DisplayValueFormat);
                        }
                        else
                        {
                            this.DisplayValue = roundedValue.ToString(this._DisplayValueFormat);
                        }
                    }
                    else
                    {
                        this.DisplayValue = roundedValue.ToString(this._DisplayValueFormat);
                    }
                }
            }
            catch (Exception exception)
            {
                // Errors are logged and rethrown, so the changed notification for DisplayValue is
                // skipped after a failure.
                if (Log.IsErrorEnabled)
                {
                    Log.Error(exception);
                }

                throw;
            }

            this.NotifyPropertyChanged(nameof(this.DisplayValue));
        }

        /// <summary>
        /// Only NaString goes through translation; the comparison markers are shown as they are.
        /// </summary>
        private const string NaString = "N.A.";
        private const string LtString = "<";
        private const string GtString = ">";

        /// <summary>
        /// Reads one numeric field by target, with Precision returned as a double. Any target
        /// without a case, including an undefined enum value, throws NotSupportedException.
        /// </summary>
        public double GetValue(TechnicalPropertyTarget target)
        {
            switch (target)
            {
                case TechnicalPropertyTarget.Value:
                    {
                        return this.Value;
                    }

                case TechnicalPropertyTarget.ValueMin:
                    {
                        return this.ValueMin;
                    }

                case TechnicalPropertyTarget.ValueMax:
                    {
                        return this.ValueMax;
                    }

                case TechnicalPropertyTarget.ValueMinWarn:
                    {
                        return this.ValueMinWarn;
                    }

                case TechnicalPropertyTarget.ValueMaxWarn:
                    {
                        return this.ValueMaxWarn;
                    }

                case TechnicalPropertyTarget.ValueThresholdLower:
                    {
                        return this.ValueThresholdLower;
                    }

                case TechnicalPropertyTarget.ValueThresholdUpper:
                    {
                        return this.ValueThresholdUpper;
                    }

                case TechnicalPropertyTarget.ValueDefault:
                    {
                        return this.ValueDefault;
                    }

                case TechnicalPropertyTarget.Precision:
                    {
                        return this.Precision;
                    }

                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Writes through the matching property setter, so each target gets that setter's change
        /// test, notifications, display update and validation.
        /// </summary>
        public void SetValue(TechnicalPropertyTarget target, double value)
        {
            switch (target)
            {
                case TechnicalPropertyTarget.Value:
                    {
                        this.Value = value;
                        break;
                    }

                case TechnicalPropertyTarget.ValueMin:
                    {
                        this.ValueMin = value;
                        break;
                    }

                case TechnicalPropertyTarget.ValueMax:
                    {
                        this.ValueMax = value;
                        break;
                    }

                case TechnicalPropertyTarget.ValueMinWarn:
                    {
                        this.ValueMinWarn = value;
                        break;
                    }

                case TechnicalPropertyTarget.ValueMaxWarn:
                    {
                        this.ValueMaxWarn = value;
                        break;
                    }

                case TechnicalPropertyTarget.ValueThresholdLower:
                    {
                        this.ValueThresholdLower = value;
                        break;
                    }

                case TechnicalPropertyTarget.ValueThresholdUpper:
                    {
                        this.ValueThresholdUpper = value;
                        break;
                    }

                case TechnicalPropertyTarget.ValueDefault:
                    {
                        this.ValueDefault = value;
                        break;
                    }

                case TechnicalPropertyTarget.Precision:
                    {
                        // NaN maps to 0. Otherwise Convert.ToInt32 rounds to the nearest integer
                        // with halves to even, so 2.5 gives 2 and 3.5 gives 4, and a value outside
                        // the int range throws OverflowException.
                        this.Precision = double.IsNaN(value) ? 0 : Convert.ToInt32(value);
                        break;
                    }

                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Message templates keyed by validity. Through CreateValidationResult, {0} receives the
        /// translated property name, {1} DisplayValue and {2} DisplayUnit. The template is
        /// translated before formatting, so a translation must keep these placeholders.
        /// </summary>
        public static readonly ImmutableDictionary<TechnicalPropertyValidity, string> TechnicalPropertyValidityMapping = new Dictionary<TechnicalPropertyValidity, string>()
        {
            { TechnicalPropertyValidity.ValueZeroInvalid, "Value zero is invalid!" },
            { TechnicalPropertyValidity.ValueTooSmall, "{0} ({1} {2}) is too low!" },
            { TechnicalPropertyValidity.ValueSmall, "Value warn small!"},
            { TechnicalPropertyValidity.ValueTooLarge, "{0} ({1} {2}) is too high!" },
            { TechnicalPropertyValidity.ValueLarge, "Value warn large!"}
        }.ToImmutableDictionary();

        private ValidationResult? _ExternalValidation;
        private ValidationResult? _ValueValidation;

        /// <summary>
        /// The base list must accept Add, since the value result is appended to it. While
        /// validation is suspended, the appended result is an empty None result.
        /// </summary>
        public override IList<ValidationResult> ValidateAllProperties()
        {
            IList<ValidationResult> validationResults = base.ValidateAllProperties();
            validationResults.Add(this.ValidateValue());
            return validationResults;
        }

        /// <summary>
        /// Only Value has its own rule here; every other property name is handled by the base
        /// class.
        /// </summary>
        protected override ValidationResult? ValidatePropertyInternal(string propertyName)
        {
            ValidationResult? validationResult = null;

            if (propertyName == nameof(this.Value))
            {
                validationResult = this.ValidateValue();
            }
            else
            {
                validationResult = base.ValidatePropertyInternal(propertyName);
            }

            return validationResult;
        }

        /// <summary>
        /// Checks run as independent flags. The first failure in the order zero, minimum, warn
        /// minimum, maximum, warn maximum decides the stored result, and an external result is used
        /// only when all of them pass.
        /// </summary>
        private ValidationResult ValidateValue()
        {
            if (this._ValidationSuspended)
            {
                return new ValidationResult(ValidationResultType.None, string.Empty, this.GetType().Name, this);
            }

            // Zero passes when Value is not zero, when zero is allowed, or when the hard range,
            // treating a NaN limit as open, contains 0. Example: Value 0 with ValueMin 5 and zero
            // not allowed fails here and yields ValueZeroInvalid.
            bool checkZero = this.Value != 0 || (this.ValueZeroAllowed || ((double.IsNaN(this.ValueMin) || this.ValueMin.IsLowerOrEqual(0)) && (double.IsNaN(this.ValueMax) || this.ValueMax.IsGreaterOrEqual(0))));
            // The limit checks pass for a zero or NaN Value and for a NaN limit, so zero is judged
            // only by the zero check. The inclusive flags govern both the hard and the warn bound
            // of their side. With ValueMin 10 inclusive and ValueMinWarn 20, Value 15 passes
            // checkMin but fails checkMinWarn, giving a ValueSmall warning while Valid stays true.
            bool checkMin = this.Value == 0 || double.IsNaN(this.Value) || double.IsNaN(this.ValueMin) || (this.ValueMinInclusive ? this.ValueMin.IsLowerOrEqual(this.Value) : this.ValueMin.IsLower(this.Value));
            bool checkMinWarn = this.Value == 0 || double.IsNaN(this.Value) || double.IsNaN(this.ValueMinWarn) || (this.ValueMinInclusive ? this.ValueMinWarn.IsLowerOrEqual(this.Value) : this.ValueMinWarn.IsLower(this.Value));
            bool checkMax = this.Value == 0 || double.IsNaN(this.Value) || double.IsNaN(this.ValueMax) || (this.ValueMaxInclusive ? this.ValueMax.IsGreaterOrEqual(this.Value) : this.ValueMax.IsGreater(this.Value));
            bool checkMaxWarn = this.Value == 0 || double.IsNaN(this.Value) || double.IsNaN(this.ValueMaxWarn) || (this.ValueMaxInclusive ? this.ValueMaxWarn.IsGreaterOrEqual(this.Value) : this.ValueMaxWarn.IsGreater(this.Value));

            // Valid is false when the zero check or a hard limit fails; warnings leave it true
            // and are reported only through Validity and the result.
            this.Valid = checkZero && checkMin && checkMax;

            if (!checkZero)
            {
                this._ValueValidation = CreateValidationResult(ValidationResultType.Critical, TechnicalPropertyValidity.ValueZeroInvalid,
                    TechnicalPropertyValidityMapping[TechnicalPropertyValidity.ValueZeroInvalid]);
            }
            else if (!checkMin)
            {
                this._ValueValidation = CreateValidationResult(ValidationResultType.Critical, TechnicalPropertyValidity.ValueTooSmall,
                    TechnicalPropertyValidityMapping[TechnicalPropertyValidity.ValueTooSmall]);
            }
            else if (!checkMinWarn)
            {
                this._ValueValidation = CreateValidationResult(ValidationResultType.Warning, TechnicalPropertyValidity.ValueSmall,
                    TechnicalPropertyValidityMapping[TechnicalPropertyValidity.ValueSmall]);
            }
            else if (!checkMax)
            {
                this._ValueValidation = CreateValidationResult(ValidationResultType.Critical, TechnicalPropertyValidity.ValueTooLarge,
                    TechnicalPropertyValidityMapping[TechnicalPropertyValidity.ValueTooLarge]);
            }
            else if (!checkMaxWarn)
            {
                this._ValueValidation = CreateValidationResult(ValidationResultType.Warning, TechnicalPropertyValidity.ValueLarge,
                    TechnicalPropertyValidityMapping[TechnicalPropertyValidity.ValueLarge]);
            }
            else if (this._ExternalValidation != null && this._ExternalValidation!.Type != ValidationResultType.None && string.IsNullOrWhiteSpace(this._ExternalValidation.Message) == false)
            {
                this._ValueValidation = this._ExternalValidation;
                this.Validity = this._ExternalValidation.Validity;
            }
            else
            {
                // Reaching here drops any external result, including one ignored for a None type
                // or blank message.
                this._ValueValidation = new ValidationResult(ValidationResultType.None, TechnicalPropertyValidity.Valid, string.Empty, ValidationSourceName, this);
                this.Validity = this._ValueValidation.Validity;
                this._ExternalValidation = null;
            }

            return this._ValueValidation;
        }

        /// <summary>
        /// Besides building the message, this sets Validity; Valid is set separately by
        /// ValidateValue. A translated template with a placeholder beyond {2} makes string.Format
        /// throw FormatException.
        /// </summary>
        private ValidationResult CreateValidationResult(ValidationResultType type, TechnicalPropertyValidity validity, string messageTemplate)
        {
            string translatedName = this.Root.TranslationService.Translate(this.Name);
            string translatedMessage = string.Format(this.Root.TranslationService.Translate(messageTemplate), translatedName, this.DisplayValue, this.DisplayUnit);
            ValidationResult validationResult = new ValidationResult(type, translatedMessage, ValidationSourceName, this);
            this.Validity = validity;

            return validationResult;
        }

        private bool _Disposed;
        protected override void Dispose(bool disposing)
        {
            if (this._Disposed)
            {
                return;
            }

            // Managed cleanup runs once: the data record reference is dropped, and both stored
            // validation results are disposed before the base class cleans up.
            if (disposing)
            {
                this._Data = null!;

                this._ExternalValidation?.Dispose();
                this._ExternalValidation = null;

                this._ValueValidation?.Dispose();
                this._ValueValidation = null;
            }

            this._Disposed = true;
            base.Dispose(disposing);
        }
    }
}
