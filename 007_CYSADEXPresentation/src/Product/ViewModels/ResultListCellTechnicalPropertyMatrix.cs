/*
 * Shows one technical property's value for a chosen target as a result cell, with an error icon
 * and message text summarising the validation of the product's other relevant output properties.
 * The constructor rejects targets after ValueDefault and subscribes to the product's events. It
 * may also highlight the cell, and it then calls SetTechnicalProperty. SetTechnicalProperty
 * rebuilds the relevant-property list and then runs Load. After that, a strategy change rebuilds
 * the list and a calculation reruns Load. Dispose detaches both handlers and clears the list.
 */
using System;
using System.Collections.Generic;
using System.Text;
using CYSADEX.Business.Product;
using CYSADEX.Common;
using CYSADEX.Common.Enums;
using CYSADEX.Business.Product.Objects;
using System.Linq;

namespace CYSADEX.Presentation.Product.ViewModels
{
    /// <summary>
    /// Class representing a cell containing a technical property.
    /// </summary>
    public class ResultListCellTechnicalPropertyMatrix : ResultCellBase
    {
        #region Private Vars
        private ITechnicalProperty _technicalProperty;
        private List<ITechnicalProperty> _relevantTechnicalProperties;
        private TechnicalPropertyTarget _target;
        private string _targetName;
        private static readonly Guid HIGHLIGHT_CELL_PROPERTY_ID = Guid.Parse("4ed462ae-ca3f-45c1-8755-f91bc12b08f1");
        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="ResultListCellTechnicalPropertyMatrix"/> class.
        /// </summary>
        /// <param name="business">The business.</param>
        /// <param name="technicalProperty">The technical property.</param>
        /// <param name="target">The target.</param>
        public ResultListCellTechnicalPropertyMatrix(IProduct business, ITechnicalProperty technicalProperty, TechnicalPropertyTarget target)
            : base(business)
        {
            // Set here so the field is not null before SetTechnicalProperty replaces it.
            _relevantTechnicalProperties = new List<ITechnicalProperty>();

            // Targets ordered after ValueDefault, the last target, are rejected before any handler
            // is attached to the product.
            if ((int)target > (int)TechnicalPropertyTarget.ValueDefault)
                throw new NotSupportedException();

            this.Business.StrategyChanged += new EventHandler<ProductStrategyChangedEventArgs>(Business_StrategyChanged);
            this.Business.Calculated += new EventHandler<EventArgs>(Business_Calculated);

            // The highlight is checked only in the constructor. A later calculation does not set
            // or clear it.
            if (business.TechnicalPropertiesByIdDict.TryGetValue(HIGHLIGHT_CELL_PROPERTY_ID, out ITechnicalProperty sheerProperty))
            {
                // The null-conditional yields null when ExternalValidation is missing, and
                // IsNullOrEmpty then skips the highlight.
                if (!string.IsNullOrEmpty(sheerProperty.ExternalValidation?.Message))
                {
                    this.Background = System.Drawing.Color.LightSkyBlue;
                    this.HoverText = sheerProperty.ExternalValidation.Message;
                }
            }

            SetTechnicalProperty(technicalProperty, target);
        }
        #endregion

        #region Event Handlers
        /// <summary>
        /// Gets called whenever the business objects strategy was changed.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Business_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
            this.UpdateRelevantProperties();
        }

        /// <summary>
        /// Gets called whenever the business object was calculated.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Business_Calculated(object sender, EventArgs e)
        {
            this.Load();
        }
        #endregion

        #region Private Methods
        /// <summary>
        /// Sets the technical property.
        /// </summary>
        /// <param name="technicalProperty">The technical property.</param>
        /// <param name="target">The target.</param>
        public void SetTechnicalProperty(ITechnicalProperty technicalProperty, TechnicalPropertyTarget target)
        {
            _technicalProperty = technicalProperty;
            _target = target;
            // The enum member name, not the number, is what ValidateProperty receives in Load.
            _targetName = Enum.GetName(typeof(TechnicalPropertyTarget), target);

            // The list must be rebuilt before Load, because Load iterates it.
            UpdateRelevantProperties();
            Load();
        }

        /// <summary>
        /// Updates the relevant properties.
        /// </summary>
        private void UpdateRelevantProperties()
        {
            // Replaced on each call. The three fixed ids below are appended when the product has
            // them, with no check for whether they are already in the list.
            _relevantTechnicalProperties = this.Business.GetRelevantTechnicalPropertiesOutput(TechnicalPropertyRelevance.Combined).ToList();

            Guid technicalPropertyId3D = Guid.Parse("ba195867-7ccc-4932-2002-000000015938");
            if (this.Business.TechnicalPropertiesByIdDict.TryGetValue(technicalPropertyId3D, out ITechnicalProperty technicalProperty3D))
            {
                this._relevantTechnicalProperties.Add(technicalProperty3D);
            }
            Guid technicalPropertyIdFC = Guid.Parse("0fcf5914-820c-4bc9-a2f9-e86766919095");
            if (this.Business.TechnicalPropertiesByIdDict.TryGetValue(technicalPropertyIdFC, out ITechnicalProperty technicalPropertyFC))
            {
                this._relevantTechnicalProperties.Add(technicalPropertyFC);
            }
            Guid technicalPropertyIdVertex = Guid.Parse("2d99b5ea-09b1-4a6c-9086-50426ffee6cf");
            if (this.Business.TechnicalPropertiesByIdDict.TryGetValue(technicalPropertyIdVertex, out ITechnicalProperty technicalPropertyIdVertexMatrix))
            {
                this._relevantTechnicalProperties.Add(technicalPropertyIdVertexMatrix);
            }
        }

        /// <summary>
        /// Loads the descriptor.
        /// </summary>
        private void Load()
        {
            var results = new List<ValidationResult>();
            var sb = new StringBuilder();
            foreach (ITechnicalProperty tp in _relevantTechnicalProperties)
            {
                // The cell's own property is left out here. Its own state is handled by the
                // validity switch below.
                if (tp.Id == _technicalProperty.Id)
                    continue;

                ValidationResult result = tp.ValidateProperty(_targetName);
                // Only results ranked above Correct are kept, and each message goes on its own
                // line of the icon text.
                if (result.Type > ValidationResultType.Correct)
                {
                    results.Add(result);
                    sb.AppendLine(result.Message);
                }
            }

            // The worst kept type wins. With nothing kept it is Correct. For example, two kept
            // results of different types give the one with the larger enum value.
            ValidationResultType dependentPropertyValidity = results.Count == 0 ? ValidationResultType.Correct : results.Max(v => v.Type);

            ValidationResult valueInvalidResult = _technicalProperty.ValidateProperty(_targetName);

            object newValue;
            // Low and High show "<" and ">". Invalid shows "*" and replaces the combined validity
            // with the property's own result type, even if that type is lower. Its message is
            // appended after the others.
            switch (_technicalProperty.Validity)
            {
                case TechnicalPropertyValidity.Low:
                    newValue = "<";
                    break;
                case TechnicalPropertyValidity.High:
                    newValue = ">";
                    break;
                case TechnicalPropertyValidity.Invalid:
                    newValue = "*";
                    dependentPropertyValidity = valueInvalidResult.Type;
                    sb.AppendLine(valueInvalidResult.Message);
                    break;
                default:
                    // The Value target uses the formatted display value. Other targets show the
                    // raw number rounded to Precision digits, so 12.3456 with Precision 2 becomes
                    // 12.35.
                    if (_target == TechnicalPropertyTarget.Value)
                        newValue = _technicalProperty.DisplayValue;
                    else
                        newValue = Math.Round(_technicalProperty.GetValue(_target), _technicalProperty.Precision);
                    break;
            }

            // The previous icon is disposed before it is replaced on each Load.
            if (this.ErrorIcon != null)
                this.ErrorIcon.Dispose();

            this.ErrorIcon = GetErrorIcon(dependentPropertyValidity, ValidationResultType.Infeasible);
            this.ErrorIconText = sb.ToString();

            // Value is assigned after the icon and its text.
            this.Value = newValue;
        }
        #endregion


        #region ToString
        public override string ToString()
        {
            return this.Value.ToString();
        }
        #endregion
        #region Clean up
        protected override void Dispose(bool disposing)
        {
            // Both handlers are detached before the fields are cleared, so a later product event
            // cannot reach a cell whose property is null.
            if (this.Business != null)
            {
                this.Business.StrategyChanged -= new EventHandler<ProductStrategyChangedEventArgs>(Business_StrategyChanged);
                this.Business.Calculated -= new EventHandler<EventArgs>(Business_Calculated);
            }

            _technicalProperty = null;

            if (_relevantTechnicalProperties != null)
            {
                _relevantTechnicalProperties.Clear();
                _relevantTechnicalProperties = null;
            }

            // The list is cleared and released before the base cleanup runs.
            base.Dispose(disposing);
        }
        #endregion
    }

}
