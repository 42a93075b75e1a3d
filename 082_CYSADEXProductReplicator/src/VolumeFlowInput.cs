/*
 * A DevExpress user control for entering one numeric value of a technical property, labelled with
 * the translated property name and display unit. Typed text is parsed into a nullable double,
 * which the Value property exposes, and the bounds constructor attaches a VolumeFlowValidationRule
 * that the validation provider checks automatically. Pressing Tab on a valid last input asks the
 * parent ReplicatorInitDialog to append another input, so values can be entered one after another.
 */
using System;
using System.Windows.Forms;
using PhysicalMeasure;
using CommonServiceLocator;
using CYSADEX.Business.Product.Objects;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.DXErrorProvider;
using DevExpress.XtraEditors;
using CYSADEX.Common.Utils;
using CYSADEX.Core;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;

namespace CYSADEX.ProductReplicator
{
    public partial class VolumeFlowInput : XtraUserControl
    {
        #region Private Member

        private ITechnicalProperty _targetProperty;
        private VolumeFlowValidationRule _validationRule;

        #endregion Private Member

        #region Ctor

        public VolumeFlowInput(ITechnicalProperty targetProperty)
        {
            _targetProperty = targetProperty;
            InitializeComponent();

            // The mask follows the property's precision, so a Precision of 3 gives "f3" in place
            // of the designer's "f2".
            tePargetPropertyValue.Properties.Mask.EditMask = "f" + _targetProperty.Precision;
        }

        public VolumeFlowInput(ITechnicalProperty targetProperty, double propertyValueLowerBound, double propertyValueUpperBound) : this(targetProperty)
        {
            PropertyValueLowerBound = propertyValueLowerBound;
            PropertyValueUpperBound = propertyValueUpperBound;

            // Only this constructor creates the rule, and ExtendNonEmptyValidation relies on it
            // being set.
            _validationRule = new VolumeFlowValidationRule
            {
                LowerBound = PropertyValueLowerBound,
                UpperBound = PropertyValueUpperBound,
                ErrorType = ErrorType.Critical,
            };
            ApplyValidator(_validationRule);
        }

        ///<summary>
        /// an empty input makes no sense for configuration purpose ... cannot be removed from initialization
        ///</summary>
        public void ExtendNonEmptyValidation()
        {
            _validationRule.IsNonEmpty = true;

            // The rule is set on the editor again after the flag changes.
            ApplyValidator(_validationRule);
        }

        #endregion Ctor

        private void ApplyValidator(VolumeFlowValidationRule validationRule)
        {
            dxvpTargetPropertyValidation.SetValidationRule(tePargetPropertyValue, validationRule);
            dxvpTargetPropertyValidation.ValidationMode = ValidationMode.Auto;
        }

        #region Properties

        public double PropertyValueLowerBound { get; }

        public double PropertyValueUpperBound { get; }

        public CombinedUnit DefaultUnit { get; private set; }

        public double? Value
        {
            // Reads what ParseEditValue stored, so empty or unparsable text yields null; the
            // setter writes text, and a null value writes empty text.
            get { return tePargetPropertyValue.EditValue as double?; }
            set { this.tePargetPropertyValue.Text = value.ToString(); }
        }

        #endregion Properties

        #region Event Handling

        private void VolumeFlowInput_Load(object sender, System.EventArgs e)
        {
            // DefaultUnit stays null until the control has loaded.
            DefaultUnit = ProductPropertiesHelper.GetDefaultVolumeFlowMeasureUnit();
            SetTranslations();
        }

        private void SetTranslations()
        {
            var TranslationService = ServiceLocator.Current.GetInstance<ITranslatingService>();

            // The designer text "{0}, V" is a format string whose {0} receives the translated
            // property name.
            lblTitle.Text = string.Format(lblTitle.Text, TranslationService.Translate(_targetProperty.Name));
            lblMeasure.Text = TranslationService.Translate(_targetProperty.DisplayUnit);
        }

        private void teVolumeFlowValue_ParseEditValue(object sender, ConvertEditValueEventArgs e)
        {
            // Unparsable text such as "abc" becomes null, which the rule treats as empty input.
            e.Value = Double.TryParse((sender as TextEdit).Text, out double value) ? (double?)value : null;
        }

        private void teVolumeFlowValue_PreviewKeyDown(object sender, PreviewKeyDownEventArgs e)
        {
            if (e.KeyCode == Keys.Tab)
            {
                if (Validate())
                {
                    Control.ControlCollection controlCollection = Parent.Controls;
                    // This control is the last input when it is the final child of its parent;
                    // with three children idx is 3, the last sits at index 2, and
                    // AddVolumeFlowInput receives 4.
                    int idx = controlCollection.Count;
                    Control lastControl = controlCollection[idx - 1];
                    if (this == lastControl)
                    {
                        (ParentForm as ReplicatorInitDialog)?.InputValues.Add(null);
                        (ParentForm as ReplicatorInitDialog)?.AddVolumeFlowInput(null, idx + 1);
                    }
                }
            }            
        }

        #endregion Event Handling

        #region Validation

        public class VolumeFlowValidationRule : ValidationRule
        {
            public bool IsNonEmpty { get; set; }

            public double LowerBound { get; set; }

            public double UpperBound { get; set; }

            public override bool Validate(Control control, object value)
            {
                return Validate((TextEdit)control, (double?)value);
            }

            public bool Validate(TextEdit control, double? value)
            {
                var TranslationService = ServiceLocator.Current.GetInstance<ITranslatingService>();

                // Empty input passes unless IsNonEmpty is set, and leaves ErrorText unchanged.
                if (!value.HasValue)
                {
                    return !IsNonEmpty;
                }

                // Both bounds are inclusive: with bounds 10 and 50, 5 fails as too small, 50
                // passes and 51 fails as too large.
                if (value < LowerBound)
                {
                    ErrorText = TranslationService.Translate("Value is too small!");
                    return false;
                }

                if (value > UpperBound)
                {
                    ErrorText = TranslationService.Translate("Value is too large!");
                    return false;
                }

                return true;
            }
        }

        #endregion Validation
    }
}
