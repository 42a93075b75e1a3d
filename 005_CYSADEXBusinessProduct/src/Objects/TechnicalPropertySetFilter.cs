/*
 * Builds a live view of one technical property set that keeps only the properties of one mode,
 * such as only inputs or only results. The constructor fills the view and then follows the set's
 * Properties collection, so each add, remove or reset in the set rebuilds the view. Identity,
 * texts, change events and the set's own validation are handed straight to the set. Dispose must
 * be called to detach from the set's collection.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Linq;
using CYSADEX.Common.Enums;

namespace CYSADEX.Business.Product.Objects
{
    /// <summary>
    /// A view of a technical property set that shows only the properties of one mode. It follows
    /// the set when properties are added or removed; everything else is the set's own.
    /// </summary>
    internal class TechnicalPropertySetFilter : ITechnicalPropertySet
    {
        private readonly TechnicalPropertySet _set;
        private readonly TechnicalPropertyMode _mode;
        private readonly ObservableCollection<ITechnicalProperty> _properties = new ObservableCollection<ITechnicalProperty>();

        public TechnicalPropertySetFilter(TechnicalPropertySet set, TechnicalPropertyMode mode)
        {
            _set = set;
            _mode = mode;
            // Fills the view before subscribing, so the view holds the current matches even if the
            // set never changes again.
            Refresh();
            _set.Properties.CollectionChanged += Properties_CollectionChanged;
        }

        private void Properties_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            Refresh();
        }

        private void Refresh()
        {
            // Each change is handled by a full rebuild from the set's current contents rather than
            // by applying the single change, so the view's order always follows the set. Listeners
            // see one Reset from Clear and then one Add per match.
            _properties.Clear();
            foreach (var property in _set.Properties.Where(p => p.Mode == _mode))
            {
                _properties.Add(property);
            }
        }

        public Guid Id => _set.Id;

        public string Name => _set.Name;

        public string Description => _set.Description;

        public TechnicalPropertySetType Type => _set.Type;

        public bool ReadOnly => _set.ReadOnly;

        public ObservableCollection<ITechnicalProperty> Properties => _properties;

        /// <summary>
        /// Handlers are attached to the set itself, so events arrive with the set as sender, not
        /// the filter.
        /// </summary>
        public event PropertyChangingEventHandler PropertyChanging
        {
            add { _set.PropertyChanging += value; }
            remove { _set.PropertyChanging -= value; }
        }

        public event PropertyChangedEventHandler PropertyChanged
        {
            add { _set.PropertyChanged += value; }
            remove { _set.PropertyChanged -= value; }
        }

        public ValidationResult ValidateProperty(string propertyName) => _set.ValidateProperty(propertyName);

        public IList<ValidationResult> ValidateAllProperties() => _set.ValidateAllProperties();

        /// <summary>
        /// Combines the set's own validation with the recursive validation of the properties in
        /// this view only; properties of other modes are not checked.
        /// </summary>
        public IList<ValidationResult> ValidateAllRecursive()
        {
            var results = new List<ValidationResult>(ValidateAllProperties());
            foreach (var property in _properties)
            {
                results.AddRange(property.ValidateAllRecursive());
            }
            return results;
        }

        public void Dispose()
        {
            // Without this the set keeps a reference to the filter and keeps rebuilding it.
            _set.Properties.CollectionChanged -= Properties_CollectionChanged;
        }
    }
}
