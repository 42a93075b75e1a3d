using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.DXErrorProvider;
using System;
using System.Linq;
using System.Windows.Forms;

namespace CYSADEX.ProductReplicator
{
    /// <summary>
    /// Represents the UI and its functionality to initialize the product replicator.
    /// </summary>
    public partial class ReplicatorInitDialog : XtraForm
    {
        private const int MAX_INPUTS_COUNT = 10;
        private const int DEFAULT_INPUTS_COUNT = 5;

        private Business.Product.Objects.ITechnicalProperty _targetProperty;

        /// <summary>
        /// Represents the UI and its functionality to initialize the product replicator.
        /// </summary>
        /// <param name="targetProperty">The technical property the lower and upper bounds are from (e.g. airflow).</param>
        /// <param name="lower">Lower boundary of the target value in the technical properties main unit.</param>
        /// <param name="upper">Upper boundary of the target value in the technical properties main unit.</param>
        /// <param name="selectionCriteriasDisabled">e.g SCType.NoiseRateA is part of the SCType list; disables UI
        /// element to use this input value as basis for SCType.NoiseRateA.</param>
        public ReplicatorInitDialog(Business.Product.Objects.ITechnicalProperty targetProperty,
                                    double lower, double upper, System.Collections.Generic.List<int> selectionCriteriasDisabled = null)
        {
            _targetProperty = targetProperty;
            VolumeFlowLowerBound = lower;
            VolumeFlowUpperBound = upper;
            InitializeComponent();
            if (selectionCriteriasDisabled == null || selectionCriteriasDisabled.Count == 0)
            {
                // With nothing disabled the first criterion is the default selection.
                rgPreferedNoiseRate.SelectedIndex = 0;
                return;
            }

            // disable all selection criteria names if in excludeList
            foreach (RadioGroupItem cl in rgPreferedNoiseRate.Properties.Items.Where(x => selectionCriteriasDisabled.Contains((int)x.Value)))
                cl.Enabled = false;
            // preselect first available since user hasn't seen really at this point yet and forced has this anyway
            RadioGroupItem firstAvailable = rgPreferedNoiseRate.Properties.Items.FirstOrDefault(x => !selectionCriteriasDisabled.Contains((int)x.Value));
            // If every item is disabled, index 0 is still selected although that item is disabled.
            rgPreferedNoiseRate.SelectedIndex = firstAvailable == null ? 0 : rgPreferedNoiseRate.Properties.Items.ToList().IndexOf(firstAvailable);

        }

        public ReplicatorInitDialog(Business.Product.Objects.ITechnicalProperty property, double lower, double upper, double inputValue) : this(property, lower, upper, null)
        {
            InputValue = inputValue;
        }

        public double? InputValue { get; }

        public System.Collections.Generic.List<double?> InputValues { get; private set; }

        /// <summary>
        /// Lower boundary of target volume flow
        /// </summary>
        public double VolumeFlowLowerBound { get; }

        /// <summary>
        /// Upper boundary of target volume flow
        /// </summary>
        public double VolumeFlowUpperBound { get; }

        /// <summary>
        /// Noise rate; received from forced UI input dialog
        /// </summary>
        public double Noiserate { get; set; }

        /// <summary>
        /// selection criteria; e.g. Lw (A), Lw NC, Lw NR
        /// </summary>
        public int SelectionCriteriaName { get; set; }

        /// <summary>
        /// the value of the selection criteria
        /// </summary>
        public double SelectionCriteriaValue { get; set; }

        private void ReplicatorInitDialog_Load(object sender, EventArgs e)
        {
            SetTranslations();

            // insert the default input items, each with the passed value
            InputValues = Enumerable.Repeat((double?)InputValue, DEFAULT_INPUTS_COUNT).ToList();
            // Select passes each element's index as i, so the five defaults get positions 0 to 4
            // and only positions above 0 move the form up.
            flpVolumeFlowValues.Controls.AddRange(InputValues.Select(AddVolumeFlowInput).ToArray());

            // make first input control validation mode "real-time" to display passed invalid input and set it at first input control
            VolumeFlowInput firstVolumeFlowInput = flpVolumeFlowValues.Controls.OfType<VolumeFlowInput>().First();
            // Only the first input gets the extended non-empty check, so an invalid passed value
            // is flagged and focused right away.
            firstVolumeFlowInput.ExtendNonEmptyValidation();

            // Validate runs before Activate and focus so that error icons are already shown when
            // the dialog first appears.
            Validate();
            Activate();
            ActiveControl = firstVolumeFlowInput;
        }

        private void SetTranslations()
        {
            Core.ITranslatingService trans = CommonServiceLocator.ServiceLocator.Current.GetInstance<Core.ITranslatingService>();

            // Placeholders are {0} lower, {1} upper and {2} the translated property name; a
            // Precision of 2 gives "{0:F2} ≤ {2} ≤ {1:F2}".
            string rangeText = "{0:F" + _targetProperty.Precision + "} ≤ {2} ≤ {1:F" + _targetProperty.Precision + "}";
            // double.MaxValue stands for "no upper bound" and is shown as ∞, because F formatting
            // of it would print a huge number.
            if (VolumeFlowUpperBound.Equals(double.MaxValue))
            {
                rangeText = "{0:F" + _targetProperty.Precision + "} ≤ {2} ≤ {1}";
                lblVolumeFlowRange.Text = string.Format(rangeText, VolumeFlowLowerBound, "∞", trans.Translate(_targetProperty.Name));
            }
            else
            {
                lblVolumeFlowRange.Text = string.Format(rangeText, VolumeFlowLowerBound, VolumeFlowUpperBound, trans.Translate(_targetProperty.Name));
            }
            Text = trans.Translate(Text);
            btnOk.Text = trans.Translate(btnOk.Text);
            btnCancel.Text = trans.Translate(btnCancel.Text);

            dxvpTargetPropertyValidation.GetValidationRule(txtValue).ErrorText = trans.Translate("Invalid value input");
        }

        /// <summary>
        /// Adds a new volume flow input item to the end of the panel.
        /// </summary>
        /// <param name="v">Immediately assigned value</param>
        /// <param name="i">Position of the new item in the input list</param>
        public VolumeFlowInput AddVolumeFlowInput(double? v, int i)
        {
            // no more inputs than the maximum count
            if (i > MAX_INPUTS_COUNT)
            {
                btnAddVolumeFlowItem.Enabled = false;
                return null;
            }

            var vfi = new VolumeFlowInput(_targetProperty, VolumeFlowLowerBound, VolumeFlowUpperBound)
            {
                Value = v,
                Parent = flpVolumeFlowValues,
                Visible = true,
                Dock = DockStyle.Top
            };

            // move the form up by half the new element's height
            if (i > 0)
                Top -= vfi.Height / 2;

            // validate the newly inserted control
            vfi.dxvpTargetPropertyValidation.Validate();

            // At i equal to MAX_INPUTS_COUNT the control is still created but the add button is
            // disabled, so at most eleven positions can exist in total.
            btnAddVolumeFlowItem.Enabled = i < MAX_INPUTS_COUNT;
            return vfi;
        }

        private void addVolumeFlow_Click(object sender, EventArgs e)
        {
            InputValues.Add(null);
            // The new count is passed as the position, so the list and the panel stay the same
            // length; Focus is skipped when the maximum returned null.
            AddVolumeFlowInput(null, InputValues.Count)?.Focus();
        }

        private void DialogButton_Click(object sender, EventArgs e)
        {
            if (sender == btnOk)
            {
                // The noise value box is checked first; on failure the dialog stays open without
                // the range warning.
                if (!dxvpTargetPropertyValidation.Validate())
                    return;

                // do validation ...
                if (!Validate() || flpVolumeFlowValues.Controls.OfType<VolumeFlowInput>().Select(vfi => vfi.dxvpTargetPropertyValidation.Validate()).ToList().Contains(false))
                {
                    ShowErrorMessage();
                    return;
                }


                // ... restore inputted values if textboxes are all valid only
                DialogResult = DialogResult.OK;
                // Values are read back only after all checks pass, so a cancelled or failed OK
                // leaves InputValues as the defaults plus nulls.
                InputValues = flpVolumeFlowValues.Controls.OfType<VolumeFlowInput>().Select(vfi => vfi.Value).ToList();
                // EditValue is the selected item's int value (1, 2 or 3), so Noiserate holds that
                // criterion number, not a measured rate.
                Noiserate = Convert.ToDouble(rgPreferedNoiseRate.EditValue);
                SelectionCriteriaName = (int)rgPreferedNoiseRate.EditValue;
                SelectionCriteriaValue = Convert.ToDouble(txtValue.Text);
            }
            else if (sender == btnCancel)
            {
                DialogResult = DialogResult.Cancel;
            }
            else
            {
                // Only the OK and Cancel buttons may be wired to this handler.
                throw new ArgumentException("Unknown sender");
            }

            Close();
        }

        private void ShowErrorMessage()
        {
            string message = "Item could not be inserted (volume flow lower or upper bound infringement)";
            Core.ITranslatingService trans = CommonServiceLocator.ServiceLocator.Current.GetInstance<Core.ITranslatingService>();
            string str = trans.Translate(message);
            string title = trans.Translate("Warning");
            DevExpress.XtraEditors.XtraMessageBox.Show(str, title, MessageBoxButtons.OK, MessageBoxIcon.Hand);

            // The first input with an error gets focus after the warning closes, so the user lands
            // on the value to correct.
            VolumeFlowInput invalidControl = flpVolumeFlowValues.Controls.OfType<VolumeFlowInput>().FirstOrDefault(vfi => vfi.dxvpTargetPropertyValidation.GetInvalidControls().Any());
            if (invalidControl == null)
                return;

            invalidControl.dxvpTargetPropertyValidation.GetInvalidControls().FirstOrDefault()?.Focus();
        }
    }
}
