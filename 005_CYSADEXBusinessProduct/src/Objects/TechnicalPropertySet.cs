/*
 * Holds the technical properties of one property set. Each property is built from its definition
 * and the stored data entry with the same id, and its thresholds are set before it is added. The
 * set is read-only when the name of the product's order code rule set contains "subproduct" in any
 * casing. Validation gathers the set's own results first, then each property's results. Disposal
 * disposes every property before the base object.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using CYSADEX.Common.Enums;
using CYSADEX.Data.Product.Models;
using ProductData = CYSADEX.Data.Product.Models;

namespace CYSADEX.Business.Product.Objects
{
    /// <summary>
    /// Represents a sharable set of <see cref="ITechnicalProperty"/> elements
    /// </summary>
    public class TechnicalPropertySet : BusinessObjectBase<TechnicalPropertySetDefinitionData>, ITechnicalPropertySet
    {
        private readonly bool _readOnly;

        #region Private Members

        private ObservableCollection<ITechnicalProperty> _properties = new ObservableCollection<ITechnicalProperty>();
        private bool _disposed;

        #endregion

        #region Constructors

        internal TechnicalPropertySet(TechnicalPropertySetDefinitionData definition,
            TechnicalPropertySetData data, IProduct root)
            : base(definition, root)
        {
            // A null or whitespace-only name gives false; otherwise the check ignores case, so
            // "MySubProduct" makes the set read-only.
            _readOnly = !string.IsNullOrWhiteSpace(Root.Ordercode.RuleSetName) &&
                        Root.Ordercode.RuleSetName.ToLowerInvariant().Contains("subproduct");

            // Load the subset of TechnicalProperty objects
            foreach (TechnicalPropertyDefinitionData definitionData in definition.TechnicalProperties)
            {
                // Single throws unless there is exactly one data entry for each defined property;
                // extra data entries are ignored.
                TechnicalPropertyData technicalPropertyData = data.Properties.Single(p =>
                    p.TechnicalPropertyId == definitionData.Id);

                TechnicalProperty technicalProperty = new TechnicalProperty(definitionData, technicalPropertyData, Root);

                // Set the allowed thresholds for information/warning/error levels
                ProductFactory.SetThresholds(technicalProperty);

                _properties.Add(technicalProperty);
            }
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Gets the type of the technical property set
        /// </summary>
        public TechnicalPropertySetType Type
        {
            // The definition's type is converted to this enum by its name, so a name that
            // TechnicalPropertySetType lacks makes Enum.Parse throw.
            get { return (TechnicalPropertySetType)Enum.Parse(typeof(TechnicalPropertySetType), Definition.Type.ToString()); }
        }

        /// <summary>
        /// Gets a collection of all related <see cref="ITechnicalProperty"/>
        /// </summary>
        public ObservableCollection<ITechnicalProperty> Properties
        {
            get { return _properties; }
        }

        public bool ReadOnly { get { return _readOnly; } }

        #endregion

        /// <summary>
        /// Validate Object and all childs.
        /// </summary>
        public override IList<ValidationResult> ValidateAllRecursive()
        {
            List<ValidationResult> results = new List<ValidationResult>();

            results.AddRange(ValidateAllProperties());
            foreach (var item in _properties)
            {
                results.AddRange(item.ValidateAllProperties());
            }

            return results;
        }

        protected override void Dispose(bool disposing)
        {
            if (_disposed)
                return;

            if (disposing)
            {
                if (_properties != null)
                {
                    // ToList takes a snapshot, so the loop is unaffected if disposing a property
                    // changes the collection. The field is then set to null, and _disposed makes
                    // later calls return early.
                    _properties.ToList().ForEach(p => p.Dispose());
                    _properties.Clear();
                    _properties = null;
                }
            }
            this._disposed = true;

            base.Dispose(disposing);
        }
    }

}
