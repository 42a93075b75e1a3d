/*
 * Shows one chosen aspect of a technical property in a result cell: its validated display value,
 * one of its limits or its default rounded to the property's precision, or its external validation
 * message. SetTechnicalProperty moves the PropertyChanged subscription to the given property,
 * validates its Value, records the target and its enum name, and calls Load to fill the cell. The
 * handler calls Load again only when the changed property name matches the target. Load picks the
 * cell text and icon from the target and, for the Value target, from the property's validity;
 * Dispose unsubscribes.
 */
using System;
using System.ComponentModel;

using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Presentation.Product.Properties;

namespace CYSADEX.Presentation.Product.ViewModels
{
    public class ResultCellTechnicalProperty : ResultCellBase
    {
        ITechnicalProperty _technicalProperty;
        TechnicalPropertyTarget _target;
        /// <summary>
        /// Enum member name of _target, compared against PropertyChangedEventArgs.PropertyName, so
        /// the target names double as the property names listened for.
        /// </summary>
        string _targetName;

        public ResultCellTechnicalProperty(IProduct business, ITechnicalProperty technicalProperty, TechnicalPropertyTarget target)
            : base(business)
        {
            // The base constructor has already set Value to "n/a"; this call replaces it at once.
            SetTechnicalProperty(technicalProperty, target);
        }

        private void _TechnicalProperty_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            switch (_target)
            {
                case TechnicalPropertyTarget.Value:
                    // The Value target listens for DisplayValue, not "Value", since Load shows
                    // DisplayValue.
                    if (e.PropertyName == "DisplayValue")
                    {
                        Load();
                    }
                    break;
                case TechnicalPropertyTarget.ValueMin:
                case TechnicalPropertyTarget.ValueMax:
                case TechnicalPropertyTarget.ValueMinWarn:
                case TechnicalPropertyTarget.ValueMaxWarn:
                case TechnicalPropertyTarget.ExternalValidation:
                case TechnicalPropertyTarget.ExtValMessage:
                case TechnicalPropertyTarget.ValueDefault:
                    if (e.PropertyName == _targetName)
                    {
                        Load();
                    }
                    break;

                // Any other target never reloads after the first Load.
                default:
                    break;
            }
        }

        /// <summary>
        /// Can be called again to retarget the cell; technicalProperty must not be null, because
        /// ValidateProperty is called on it directly.
        /// </summary>
        public void SetTechnicalProperty(ITechnicalProperty technicalProperty, TechnicalPropertyTarget target)
        {
            if (_technicalProperty != null)
            {
                // Detaching first keeps a previous property from still triggering Load on this
                // cell.
                _technicalProperty.PropertyChanged -= _TechnicalProperty_PropertyChanged;
            }

            _technicalProperty = technicalProperty;
            // Runs before the handler is attached, so notifications raised by this validation do
            // not reach the handler; Load reads the resulting Validity afterwards.
            _technicalProperty.ValidateProperty("Value");

            _technicalProperty.PropertyChanged += _TechnicalProperty_PropertyChanged;

            _target = target;
            // For a value that is not a defined member, GetName gives null and no property name
            // ever matches.
            _targetName = Enum.GetName(typeof(TechnicalPropertyTarget), target);

            Load();
        }

        /// <summary>
        /// Each branch sets Value, ErrorIcon and ErrorIconText together and returns, so a target
        /// matched by no branch reaches the final throw.
        /// </summary>
        private void Load()
        {
            // The current icon is disposed and cleared before a new one is assigned, raising
            // PropertyChanged for the cleared icon.
            if (this.ErrorIcon != null)
            {
                this.ErrorIcon.Dispose();
                this.ErrorIcon = null;
            }

            if (_target == TechnicalPropertyTarget.Value)
            {
                switch (_technicalProperty.Validity)
                {
                    case TechnicalPropertyValidity.None:
                        this.Value = _technicalProperty.DisplayValue;
                        this.ErrorIcon = null;
                        this.ErrorIconText = string.Empty;
                        return;
                    case TechnicalPropertyValidity.InvalidWarn:
                        this.Value = _technicalProperty.DisplayValue;
                        this.ErrorIcon = Resources._109_AllAnnotations_Warning_16x16_72;
                        this.ErrorIconText = _technicalProperty.ValueValidation.Message;
                        return;
                    case TechnicalPropertyValidity.InvalidError:
                        this.Value = _technicalProperty.DisplayValue;
                        this.ErrorIcon = Resources._109_AllAnnotations_Warning_16x16_72;
                        this.ErrorIconText = _technicalProperty.ValueValidation.Message;
                        return;
                    case TechnicalPropertyValidity.InvalidExternal:
                        this.Value = _technicalProperty.DisplayValue;
                        // For an external finding the icon follows the external result type, with
                        // Ok shown as the info icon; any other type throws
                        // InvalidOperationException.
                        switch (_technicalProperty.ExternalValidation.Type)
                        {
                            case ValidationResultType.Ok:
                                this.ErrorIcon = Resources.info;
                                break;
                            case ValidationResultType.Warning:
                                this.ErrorIcon = Resources._109_AllAnnotations_Warning_16x16_72;
                                break;
                            case ValidationResultType.Error:
                                this.ErrorIcon = Resources._109_AllAnnotations_Error_16x16_72;
                                break;
                            default:
                                throw new InvalidOperationException();
                        }
                        this.ErrorIconText = _technicalProperty.ExternalValidation.Message;
                        return;
                    // Out-of-range states replace the value with a marker: "X" when missing, "<"
                    // below, ">" above, each with the error icon.
                    case TechnicalPropertyValidity.OutOfRangeMissing:
                        this.Value = "X";
                        this.ErrorIcon = Resources._109_AllAnnotations_Error_16x16_72;
                        this.ErrorIconText = _technicalProperty.ValueValidation.Message;
                        return;
                    case TechnicalPropertyValidity.OutOfRangeBelow:
                        this.Value = "<";
                        this.ErrorIcon = Resources._109_AllAnnotations_Error_16x16_72;
                        this.ErrorIconText = _technicalProperty.ValueValidation.Message;
                        return;
                    case TechnicalPropertyValidity.OutOfRangeAbove:
                        this.Value = ">";
                        this.ErrorIcon = Resources._109_AllAnnotations_Error_16x16_72;
                        this.ErrorIconText = _technicalProperty.ValueValidation.Message;
                        return;
                    default:
                        // A validity not listed above throws, also when Load runs from the
                        // constructor.
                        throw new NotSupportedException();
                }
            }

            if (_target == TechnicalPropertyTarget.ValueMin)
            {
                // Rounds to Precision decimal places and stores the boxed result, for example a
                // ValueMin of 12.3456 with Precision 2 shows 12.35.
                this.Value = Math.Round(_technicalProperty.ValueMin, _technicalProperty.Precision);
                this.ErrorIcon = null;
                this.ErrorIconText = string.Empty;
                return;
            }

            if (_target == TechnicalPropertyTarget.ValueMax)
            {
                this.Value = Math.Round(_technicalProperty.ValueMax, _technicalProperty.Precision);
                this.ErrorIcon = null;
                this.ErrorIconText = string.Empty;
                return;
            }

            if (_target == TechnicalPropertyTarget.ValueMinWarn)
            {
                this.Value = Math.Round(_technicalProperty.ValueMinWarn, _technicalProperty.Precision);
                this.ErrorIcon = null;
                this.ErrorIconText = string.Empty;
                return;
            }

            if (_target == TechnicalPropertyTarget.ValueMaxWarn)
            {
                this.Value = Math.Round(_technicalProperty.ValueMaxWarn, _technicalProperty.Precision);
                this.ErrorIcon = null;
                this.ErrorIconText = string.Empty;
                return;
            }

            if (_target == TechnicalPropertyTarget.ValueDefault)
            {
                this.Value = Math.Round(_technicalProperty.ValueDefault, _technicalProperty.Precision);
                this.ErrorIcon = null;
                this.ErrorIconText = string.Empty;
                return;
            }

            // Both targets show the external validation message itself as the cell value, without
            // an icon.
            if (_target == TechnicalPropertyTarget.ExternalValidation || _target == TechnicalPropertyTarget.ExtValMessage)
            {
                this.Value = _technicalProperty.ExternalValidation.Message;
                this.ErrorIcon = null;
                this.ErrorIconText = string.Empty;
                return;
            }

            // Reached only for a target none of the checks above matched, such as an undefined
            // enum value.
            throw new NotSupportedException();
        }

        protected override void Dispose(bool disposing)
        {
            if (_technicalProperty != null)
            {
                // Removing the handler stops the property from keeping a reference to this cell
                // and from calling Load after disposal.
                _technicalProperty.PropertyChanged -= _TechnicalProperty_PropertyChanged;
                _technicalProperty = null;
            }

            base.Dispose(disposing);
        }
    }
}
