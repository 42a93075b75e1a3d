/*
 * Builds a table model of a product's acoustic output for display. Column headers come from the
 * first acoustic output property set: a blank header for the row-name column, then one translated,
 * cleaned name per property. Each non-empty set becomes a row: a text cell with the set's
 * translated name, then one value cell per property. The product's Calculated event is re-raised
 * as this view model's own Calculated event. Dispose detaches both product handlers that the
 * constructor attached.
 */
namespace CYSADEX.Presentation.Product.ViewModels
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.ComponentModel;
    using System.Linq;
    using CYSADEX.Business.Product;
    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Common;
    using CYSADEX.Common.Enums;
    using CYSADEX.Core;
    using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;

    /// <summary>
    /// Class representing the viewmodel related to the AcousticResultList.
    /// </summary>
    public class AcousticResultListViewModel : ViewModelBase<IProduct>, INotifyPropertyChanging
    {
        #region Private variables
        private ObservableCollection<ResultListHeader> _ColumnHeaders;
        private ObservableCollection<System.Collections.IList> _ListItems;
        private string _Caption;
        private bool _HasPressureDrop;
        private bool _HasDiagramm;
        /// <summary>
        /// Guards Dispose so that a second call returns at once and does not detach or dispose
        /// anything again.
        /// </summary>
        private bool _disposed = false;
        #endregion

        #region Constructor
        public AcousticResultListViewModel(IProduct business, string caption)
            : base(business)
        {
            _Caption = caption;

            _ColumnHeaders = new ObservableCollection<ResultListHeader>();
            _ColumnHeaders.Add(new ResultListHeader(" "));

            if (Business.TechnicalPropertySetsOutputAcoustic.Count > 0)
            {
                // True when any property of the first set is shown in pascals. Later sets are not
                // checked, and with no sets the else branch sets it to false.
                _HasPressureDrop = Business.TechnicalPropertySetsOutputAcoustic[0].Properties.Any(tp => tp.DisplayUnit == "Pa");
                // Guid.ToString() gives the lowercase hyphenated form, so the id must be written
                // in that form here to match.
                _HasDiagramm = Business.AllTechnicalProperties.Any(x => x.Id.ToString() == "9b68c3f3-845b-4ba1-964f-ea2b9748d79b");

                // Headers come from the first set only. Later rows list their cells in their own
                // property order.
                foreach (ITechnicalProperty tp in Business.TechnicalPropertySetsOutputAcoustic[0].Properties)
                {
                    _ColumnHeaders.Add(new ResultListHeader(
                    Translate(Clean(tp.Name))
                    , tp.Id
                    ));
                }
            }
            else
            {
                // _HasDiagramm is left at its default of false here.
                _HasPressureDrop = false;
            }

            _ListItems = new ObservableCollection<System.Collections.IList>();

            foreach (ITechnicalPropertySet tps in Business.TechnicalPropertySetsOutputAcoustic)
            {
                // Empty sets produce no row, so an index into RowItems can differ from the index
                // of the set it came from.
                if (tps.Properties.Count == 0)
                    continue;
                // Typed as IList but filled with ResultCellBase items: the name cell first, then
                // property cells in the set's order.
                System.Collections.IList items = new List<ResultCellBase>();
                items.Add(new ResultListCellText(this.Business, Translate(tps.Name)));

                foreach (ITechnicalProperty tp in tps.Properties)
                {
                    items.Add(new ResultCellTechnicalProperty(this.Business, tp, TechnicalPropertyTarget.Value));
                }

                _ListItems.Add(items);
            }

            // These subscriptions stay until Dispose removes them.
            this.Business.Calculated += new EventHandler<EventArgs>(Business_Calculated);
            this.Business.StrategyChanged += new EventHandler<ProductStrategyChangedEventArgs>(Business_StrategyChanged);
        }
        private string Clean(string input)
        {
            // Removal is by substring and case-sensitive, and "90Grad" goes before "0Grad" so that
            // no stray "9" is left. For example, "Octave 90 Grad Level" becomes " 90 Grad Level",
            // then "  Level", then " Level", and after Trim it is "Level".
            return input.Replace("Octave", "").
                Replace("90Grad", "").Replace("45Grad", "").Replace("0Grad", "").
                Replace("90 Grad", "").Replace("45 Grad", "").Replace("0 Grad", "").
                Replace("90deg", "").Replace("45deg", "").Replace("0deg", "").
                Replace("open", "").
                Replace("  ", " ").
                Trim();
        }
        #endregion

        #region Properties
        public string Caption
        {
            // Translated on every read, unlike the column headers, which are translated once in
            // the constructor.
            get { return Translate(_Caption); }
        }

        public bool HasPressureDrop
        {
            get { return _HasPressureDrop; }
        }

        public bool HasDiagramm
        {
            get { return _HasDiagramm; }
        }

        public bool HasRowItems
        {
            get
            {
                // True as soon as one row passes ItemVisible. With no rows it is false.
                foreach (var row in _ListItems)
                {
                    if (ItemVisible(row))
                        return true;
                }
                return false;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public System.Collections.IList RowItems
        {
            get
            {
                // Returns the live collection, not a copy.
                return _ListItems;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public List<ResultListHeader> Columns
        {
            get
            {
                // Builds a new list on each read, so changing the returned list does not change
                // the headers.
                return _ColumnHeaders.ToList();
            }
        }
        #endregion

        #region Events
        public event EventHandler<EventArgs> Calculated;

        protected void OnCalculated()
        {
            // The handler is copied first so that an unsubscribe between the null check and the
            // call cannot cause a null invocation.
            EventHandler<EventArgs> handler = this.Calculated;
            if (handler != null)
                handler(this, new EventArgs());
        }
        void Business_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
        }

        void Business_Calculated(object sender, EventArgs e)
        {
            OnCalculated();
        }
        #endregion

        #region Methods
        /// <summary>
        /// Does nothing, so headers translated in the constructor stay in the language that was
        /// active then.
        /// </summary>
        protected override void Language_Changed(LanguageChangedMessage message)
        {
        }

        protected override void Business_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            NotifyPropertyChanged(e.PropertyName);
        }

        private void Business_ItemsChanged(object sender, EventArgs e)
        {
            NotifyPropertyChanged("RowItems");
        }
        #endregion
        public bool ItemVisible(System.Collections.IList item)
        {
            if (item != null)
            {
                foreach (var items in item)
                {
                    if (items.GetType() == typeof(ResultCellTechnicalProperty))
                    {
                        // Only cells whose exact type is ResultCellTechnicalProperty are checked.
                        // A cell counts when its value text differs from the text of NaN under the
                        // same culture. A row with only text cells or only NaN values is therefore
                        // hidden.
                        if (!(items as ResultCellTechnicalProperty).Value.ToString().Equals(double.NaN.ToString()))
                            return true;
                    }

                }
            }

            return false;
        }

        public bool ItemVisible(int itemIndex)
        {
            // Indexes the row collection directly, so an index outside its range throws.
            return ItemVisible((System.Collections.IList)RowItems[itemIndex]);
        }

        protected override void Dispose(bool disposing)
        {
            if (_disposed)
                return;
            if (disposing)
            {
                if (this.Business != null)
                {
                    // Removing with a new delegate works because delegate equality compares the
                    // target and the method.
                    this.Business.Calculated -= new EventHandler<EventArgs>(Business_Calculated);
                    this.Business.StrategyChanged -= new EventHandler<ProductStrategyChangedEventArgs>(Business_StrategyChanged);
                }
            }
            _disposed = true;
            // The base dispose runs even on a repeated call, because the early return above skips
            // it only after _disposed is set.
            base.Dispose(disposing);

        }
    }
}
