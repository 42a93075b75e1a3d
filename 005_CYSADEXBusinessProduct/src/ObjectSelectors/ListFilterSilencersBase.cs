/*
 * Holds the cladding and silencer criteria of a product-list filter and round-trips them as
 * KEY=value text. The constructor fills AllSeries from the distinct accessory series of the given
 * group and decides whether cladding applies. It then loads the saved text or the defaults. Last,
 * it forces a fixed CAK-2014 selection when that series is offered but not usable. UpdateSilencer,
 * UpdateCladding and RecalculateList overwrite state only when the requested values differ or
 * force is set, then raise PropertyChanged so listeners can rebuild the list. DenyProduct applies
 * the cladding mode to each candidate ordercode.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Text;
using CommonServiceLocator;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Extensions;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    public abstract class ListFilterSilencersBase : IListFilterSilencers, INotifyPropertyChanged
    {
        /// <summary>
        /// May be null; in that case AllSeries starts empty.
        /// </summary>
        readonly AccessoryGroupDefinition _accessoryGroup;

        bool _canHaveCladding;
        ListProductSelectorFilterType _claddingType;

        ListProductSelectorFilterType _silencerType;

        /// <summary>
        /// _allSeries is fixed after construction. The three allowed lists are only ever replaced
        /// whole, and they are what GetData writes.
        /// </summary>
        protected ReadOnlyCollection<string> _allSeries;
        protected ReadOnlyCollection<string> _allowedSeries;
        protected ReadOnlyCollection<string> _allowedInsulationThicknessKeys;
        protected ReadOnlyCollection<string> _allowedLengthKeys;

        public ListFilterSilencersBase(Core.Model.IOC.IOrderCode ordercode, AccessoryGroupDefinition accessoryGroup, string filterData)
        {
            _accessoryGroup = accessoryGroup;
            if (_accessoryGroup != null)
            {
                // A product for the ordercode's series, in SI units, is built only to query the
                // accessory data. If the factory returns none, InvalidOperationException is
                // thrown.
                var factory = ServiceLocator.Current.GetInstance<IProductFactory>();
                var product = factory.GetProduct(((Core.Model.OC.OrderCode)ordercode).SerieId, null, Core.CYSADEXGlobalization.CYSADEXSystemOfUnits.SI);
                if (product == null)
                {
                    throw new InvalidOperationException();
                }

                product.Ordercode = ordercode;
                var data = factory.GetAccessoryData(ordercode, product);
                // Single requires exactly one group with this filter's id. Accessories without an
                // ordercode are skipped, and a series shared by several accessories appears once.
                var allSeries = (from a in data.Groups.Single(g => g.GroupId == accessoryGroup.Id).Accessories where a.Ordercode != null select a.Ordercode.Serie).Distinct();
                _allSeries = new ReadOnlyCollection<string>(allSeries.ToList());
            }
            else
            {
                _allSeries = new ReadOnlyCollection<string>(new List<string>());
            }

            // Cladding applies only to LabControl ordercodes, compared case-insensitively, whose
            // option at reference 01/01 exists and whose parent part has AccessState Fix.
            if (ordercode.ProductType.Equals("LabControl", StringComparison.InvariantCultureIgnoreCase))
            {
                var cladding = ordercode.GetOptionByReference("01", "01");
                _canHaveCladding = cladding != null && cladding.Parent.AccessState == Core.Model.Enumeration.AccessState.Fix;
            }
            else
            {
                _canHaveCladding = false;
            }
            // Loading happens after AllSeries is known, because the check below compares the
            // loaded selection against it.
            LoadData(filterData);

            // If CAK-2014 is offered but the loaded selection omits it or has an empty length
            // list, the selection becomes CAK-2014 alone, a single empty insulation key, and
            // lengths 500, 1000 and 1500. A null length list does not trigger this.
            if (AllSeries.Contains("CAK-2014"))
            {
                if(!AllowedSeries.Contains("CAK-2014") || (_allowedLengthKeys?.Count == 0))
                {
                    _allowedSeries = new ReadOnlyCollection<string>(new List<string>() { "CAK-2014" });
                    _allowedInsulationThicknessKeys = new ReadOnlyCollection<string>(new List<string>() { "" });
                    _allowedLengthKeys = new ReadOnlyCollection<string>(new List<string>() { "500", "1000", "1500" });
                }
            }
        }
        public Guid AccessoryGroupId
        {
            get
            {
                return _accessoryGroup.Id;
            }
        }

        public bool CanHaveCladding
        {
            get { return _canHaveCladding; }
        }

        /// <summary>
        /// Notifies only on an actual change of value.
        /// </summary>
        public ListProductSelectorFilterType CladdingType
        {
            get { return _claddingType; }
            set
            {
                if (_claddingType != value)
                {
                    _claddingType = value;
                    NotifyPropertyChanged("CladdingType");
                }
            }
        }

        /// <summary>
        /// True when the group offers at least one series. CanHaveSilencerSelection needs at least
        /// two.
        /// </summary>
        public bool CanHaveSilencer
        {
            get { return _allSeries.Any(); }
        }

        public ListProductSelectorFilterType SilencerType
        {
            get { return _silencerType; }
            set
            {
                if (_silencerType != value)
                {
                    _silencerType = value;
                    NotifyPropertyChanged("SilencerType");
                }
            }
        }

        public bool CanHaveSilencerSelection
        {
            get { return _allSeries.Count() > 1; }
        }

        public ReadOnlyCollection<string> AllSeries
        {
            get { return _allSeries; }
        }

        public ReadOnlyCollection<string> AllowedSeries
        {
            get { return _allowedSeries; }
        }

        public ReadOnlyCollection<string> AllowedInsulationThicknessKeys
        {
            get { return _allowedInsulationThicknessKeys; }
        }
        public ReadOnlyCollection<string> AllowedLengthKeys
        {
            get { return _allowedLengthKeys; }
        }

        /// <summary>
        /// Ignored unless more than one series is offered, so a single-series filter keeps its
        /// loaded or forced selection. The passed lists are wrapped by ReadOnlyCollection, not
        /// copied. The notification name is AllowedValues rather than a property name.
        /// </summary>
        public void SetAllowedValues(List<string> series, List<string> insulationThicknesses, List<string> lengths)
        {
            if(CanHaveSilencerSelection)
            {
                _allowedSeries = new ReadOnlyCollection<string>(series);
                _allowedInsulationThicknessKeys = new ReadOnlyCollection<string>(insulationThicknesses);
                _allowedLengthKeys = new ReadOnlyCollection<string>(lengths);

                NotifyPropertyChanged("AllowedValues");
            }
        }

        /// <summary>
        /// Only acts when cladding is possible. A product counts as having cladding when option
        /// 01/01 presents "D". Without rejects products with cladding, With rejects those without,
        /// and Optional accepts both. Example: with CladdingType With and a presentation other than
        /// "D", this returns true, so the product is denied.
        /// </summary>
        public bool DenyProduct(Core.Model.IOC.IOrderCode orderCode)
        {
            if (CanHaveCladding)
            {
                var hasCladding = orderCode.GetOptionByReference("01", "01").CurrentPresentation == "D";
                if (CladdingType == ListProductSelectorFilterType.Without && hasCladding)
                {
                    return true;
                }
                if (CladdingType == ListProductSelectorFilterType.With && !hasCladding)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Accepts every accessory; subclasses narrow this.
        /// </summary>
        public virtual bool DenyAccessory(Guid groupId, IProduct parentBusiness, Core.Model.IOC.IOrderCode accessoryOrdercode, AccessoryDefinition definition)
        {
            return false;
        }

        /// <summary>
        /// Each nonblank line must be KEY=value, with the value split on ';'. All five keys must be
        /// present, or the indexer throws KeyNotFoundException. A repeated key makes Dictionary.Add
        /// throw, and a line without '=' makes Substring throw. An empty value yields one empty
        /// string: "ALLOWED_LENGTHKEYS=" gives [""], while "ALLOWED_LENGTHKEYS=500;1000" gives
        /// ["500","1000"]. Fields are set directly, so only UPDATED is raised.
        /// </summary>
        public void LoadData(string filterData)
        {
            // support mulitline filterData
            if (!string.IsNullOrWhiteSpace(filterData))
            {
                var entries = filterData.Split(new[] { "\r\n", "\r", "\n" }, StringSplitOptions.RemoveEmptyEntries);
                var entryDict = new Dictionary<string, List<string>>();
                foreach (var e in entries)
                {
                    var key = e.Substring(0, e.IndexOf('='));
                    var value = e.Substring(e.IndexOf('=') + 1).Split(new[] { ';' }).ToList();
                    entryDict.Add(key, value);
                }

                // Enum.Parse is case-sensitive here and accepts Without, With, Optional or a
                // number. Single throws if the value contains ';'.
                _claddingType = (ListProductSelectorFilterType)Enum.Parse(typeof(ListProductSelectorFilterType), entryDict["CLADDING"].Single());
                _silencerType = (ListProductSelectorFilterType)Enum.Parse(typeof(ListProductSelectorFilterType), entryDict["SILENCER"].Single());
                _allowedSeries = new ReadOnlyCollection<string>(entryDict["ALLOWED_SERIES"]);
                _allowedInsulationThicknessKeys = new ReadOnlyCollection<string>(entryDict["ALLOWED_INSULATIONTHICKNESSKEYS"]);
                _allowedLengthKeys = new ReadOnlyCollection<string>(entryDict["ALLOWED_LENGTHKEYS"]);
                // send notification to re-generate list on open of filter
                NotifyPropertyChanged("UPDATED");
            }
            else
            {
                SetDefaults();
            }
        }

        /// <summary>
        /// Sets fields directly and raises no notification.
        /// </summary>
        public virtual void SetDefaults()
        {
            _claddingType = ListProductSelectorFilterType.Without;
            _silencerType = ListProductSelectorFilterType.Without;
            _allowedSeries = new ReadOnlyCollection<string>(new List<string>());
            _allowedInsulationThicknessKeys = new ReadOnlyCollection<string>(new List<string>());
            _allowedLengthKeys = new ReadOnlyCollection<string>(new List<string>());
        }

        /// <summary>
        /// Writes the format LoadData reads: one key per line, with modes written by name. A null
        /// list is written as an empty value, which LoadData reads back as a single empty string.
        /// </summary>
        public string GetData()
        {
            var filterdata = new StringBuilder();
            filterdata.AppendLine("CLADDING=" + CladdingType);
            filterdata.AppendLine("SILENCER=" + SilencerType);
            filterdata.AppendLine("ALLOWED_SERIES=" + string.Join(";", AllowedSeries ?? Enumerable.Empty<string>()));
            filterdata.AppendLine("ALLOWED_INSULATIONTHICKNESSKEYS=" + string.Join(";", AllowedInsulationThicknessKeys ?? Enumerable.Empty<string>()));
            filterdata.AppendLine("ALLOWED_LENGTHKEYS=" + string.Join(";", AllowedLengthKeys ?? Enumerable.Empty<string>()));
            return filterdata.ToString();
        }

        /// <summary>
        /// Updates the current selection.
        /// </summary>
        public void UpdateSilencer(int index, List<string> series, List<string> insulationThicknesses, List<string> lengths, bool force = false)
        {
            // Does nothing when no series is offered. A change is detected from the mode index or
            // from a set difference in either direction for each list. Order and duplicates
            // therefore do not count: [A,B] against [B,A] is no change. The mode is taken whenever
            // a change is found, but the lists are taken only when more than one series exists.
            if (CanHaveSilencer)
            {
                if ((int)_silencerType != index
                    || (_allowedSeries.Except(series).Any() || series.Except(_allowedSeries).Any())
                    || (_allowedInsulationThicknessKeys.Except(insulationThicknesses).Any() || insulationThicknesses.Except(_allowedInsulationThicknessKeys).Any())
                    || (_allowedLengthKeys.Except(lengths).Any() || lengths.Except(_allowedLengthKeys).Any())
                    || force)
                {
                    // The index follows the enum order: Without=0, With=1, Optional=2.
                    _silencerType = (ListProductSelectorFilterType)index;
                    if (CanHaveSilencerSelection)
                    {
                        _allowedSeries = new ReadOnlyCollection<string>(series);
                        _allowedInsulationThicknessKeys = new ReadOnlyCollection<string>(insulationThicknesses);
                        _allowedLengthKeys = new ReadOnlyCollection<string>(lengths);
                    }
                    NotifyPropertyChanged("SilencerType");
                }
            }
        }

        // Updates the current selection. Do not touch lists
        public void UpdateCladding(int index, bool force = false)
        {
            // Unlike UpdateSilencer, this runs even when cladding is not possible.
            if ((int)_claddingType != index || force)
            {
                _claddingType = (ListProductSelectorFilterType)index;
                NotifyPropertyChanged("CladdingType");
            }
        }

        /// <summary>
        /// Uses the same change tests as UpdateSilencer and UpdateCladding. It raises a single
        /// UPDATED notification only when either part changed, instead of SilencerType or
        /// CladdingType.
        /// </summary>
        public void RecalculateList(int silencerIndex, List<string> series, List<string> insulationThicknesses, List<string> lengths, int claddingIndex, bool force = false)
        {
            var silencerRecalculated = false;
            if (CanHaveSilencer)
            {
                silencerRecalculated = (int)_silencerType != silencerIndex
                    || (_allowedSeries.Except(series).Any() || series.Except(_allowedSeries).Any())
                    || (_allowedInsulationThicknessKeys.Except(insulationThicknesses).Any() || insulationThicknesses.Except(_allowedInsulationThicknessKeys).Any())
                    || (_allowedLengthKeys.Except(lengths).Any() || lengths.Except(_allowedLengthKeys).Any())
                    || force;

                if (silencerRecalculated)
                {
                    _silencerType = (ListProductSelectorFilterType)silencerIndex;
                    if (CanHaveSilencerSelection)
                    {
                        _allowedSeries = new ReadOnlyCollection<string>(series);
                        _allowedInsulationThicknessKeys = new ReadOnlyCollection<string>(insulationThicknesses);
                        _allowedLengthKeys = new ReadOnlyCollection<string>(lengths);
                    }
                }
            }

            // Cladding is compared whether or not CanHaveCladding holds, as in UpdateCladding.
            var claddingRecalculated = (int)_claddingType != claddingIndex || force;
            if (claddingRecalculated)
            {
                _claddingType = (ListProductSelectorFilterType)claddingIndex;
            }

            if(silencerRecalculated || claddingRecalculated)
            {
                NotifyPropertyChanged("UPDATED");
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void NotifyPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
