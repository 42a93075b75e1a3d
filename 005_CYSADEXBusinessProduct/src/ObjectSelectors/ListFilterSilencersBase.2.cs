/*
 * Holds the silencer and cladding filter of a product list. The constructor finds which accessory
 * series the given group offers and whether cladding applies, then restores the filter state from
 * a text of KEY=value lines. That state is the cladding type, the silencer type and three allowed
 * key lists; the Update and Recalculate methods change it from UI indices, GetData writes it back
 * in the same text form, and DenyProduct and DenyAccessory apply it to candidates. Changes are
 * announced through PropertyChanged, partly under names that are not property names, such as
 * "UPDATED".
 */
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.UI;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Text;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    public abstract class ListFilterSilencersBase : IListFilterSilencers
    {
        private readonly AccessoryGroupDefinition _accessoryGroup;
        private bool _canHaveCladding;
        private ListProductSelectorFilterType _claddingType;
        private ListProductSelectorFilterType _silencerType;

        /// <summary>
        /// All four lists are assigned before the constructor returns; _allSeries, the distinct
        /// series of the group's accessories, decides CanHaveSilencer and CanHaveSilencerSelection.
        /// </summary>
        protected ReadOnlyCollection<string> _allSeries;
        protected ReadOnlyCollection<string> _allowedSeries;
        protected ReadOnlyCollection<string> _allowedInsulationThicknessKeys;
        protected ReadOnlyCollection<string> _allowedLengthKeys;

        public ListFilterSilencersBase(IOrderCode ordercode, AccessoryGroupDefinition accessoryGroup, string filterData)
        {
            _accessoryGroup = accessoryGroup;
            if (_accessoryGroup != null)
            {
                // The cast requires the concrete OrderCode type. A metric product of the same
                // series is created only to query the accessory data, and a missing product raises
                // InvalidOperationException.
                var product = ProductFactory.GetProduct(((OrderCode)ordercode).SerieId, Core.CYSADEXGlobalization.CYSADEXSystemOfUnits.MetricSystem);
                if (product == null) { throw new InvalidOperationException(); }
                product.Ordercode = ordercode;

                // Single requires exactly one group with the accessory group's id. Accessories
                // without an order code add no series, and Distinct keeps each series once, e.g.
                // accessories of series A, A and B give [A, B].
                var allSeries = ProductFactory.GetAccessoryData(ordercode, product).Groups
                    .Single(g => g.GroupId == accessoryGroup.Id).Accessories
                    .Where(a => a.Ordercode != null)
                    .Select(a => a.Ordercode.Serie).Distinct();
                _allSeries = new ReadOnlyCollection<string>(allSeries.ToList());
            }
            else
            {
                // Without a group no series exist, so CanHaveSilencer is false.
                _allSeries = new ReadOnlyCollection<string>(new List<string>());
            }

            // Cladding is possible only for LabControl products, compared case-insensitively,
            // whose option referenced by "01"/"01" exists and whose parent part is ACTIVE;
            // DenyProduct relies on this when it reads that option without a null check.
            if (ordercode.ProductType.Equals("LabControl", StringComparison.InvariantCultureIgnoreCase))
            {
                var strategy1Option = ordercode.GetOptionByReference("01", "01");
                _canHaveCladding = strategy1Option != null && strategy1Option.Parent.AccessState == AccessState.ACTIVE;
            }
            else
            {
                _canHaveCladding = false;
            }

            // LoadData runs last because a SetDefaults override may read AllSeries, which must
            // already be filled.
            LoadData(filterData);
        }


        /// <summary>
        /// Reads the group passed to the constructor, so it needs a non-null group.
        /// </summary>
        public Guid AccessoryGroupId { get { return _accessoryGroup.Id; } }

        public bool CanHaveCladding { get { return _canHaveCladding; } }

        /// <summary>
        /// The setter raises CladdingType only when the value actually differs.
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

        public bool CanHaveSilencer { get { return _allSeries.Any(); } }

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

        /// <summary>
        /// Choosing among series needs at least two; with one or none, SetAllowedValues and the
        /// update methods never overwrite the allowed lists.
        /// </summary>
        public bool CanHaveSilencerSelection { get { return _allSeries.Count() > 1; } }

        public ReadOnlyCollection<string> AllSeries { get { return _allSeries; } }

        public ReadOnlyCollection<string> AllowedSeries { get { return _allowedSeries; } }

        public ReadOnlyCollection<string> AllowedInsulationThicknessKeys { get { return _allowedInsulationThicknessKeys; } }

        public ReadOnlyCollection<string> AllowedLengthKeys { get { return _allowedLengthKeys; } }

        /// <summary>
        /// Ignored unless more than one series exists. The given lists are wrapped, not copied, so
        /// later changes to them show through the allowed collections. Raises the name
        /// "AllowedValues".
        /// </summary>
        public void SetAllowedValues(List<string> series, List<string> insulationThicknesses, List<string> lengths)
        {
            if (CanHaveSilencerSelection)
            {
                _allowedSeries = new ReadOnlyCollection<string>(series);
                _allowedInsulationThicknessKeys = new ReadOnlyCollection<string>(insulationThicknesses);
                _allowedLengthKeys = new ReadOnlyCollection<string>(lengths);
                NotifyPropertyChanged("AllowedValues");
            }
        }

        /// <summary>
        /// Returns true to hide a product whose cladding state contradicts the filter, where a
        /// presentation of "D" on the option counts as cladding present. A CladdingType other than
        /// With or Without denies nothing, and products that cannot have cladding are never denied.
        /// </summary>
        public bool DenyProduct(IOrderCode orderCode)
        {
            if (CanHaveCladding)
            {
                bool existingCladding = orderCode.GetOptionByReference("01", "01").CurrentPresentation == "D";

                if (CladdingType == ListProductSelectorFilterType.Without && existingCladding) { return true; }
                if (CladdingType == ListProductSelectorFilterType.With && !existingCladding) { return true; }
            }

            return false;
        }

        /// <summary>
        /// The base filter accepts every accessory; derived filters override this.
        /// </summary>
        public virtual bool DenyAccessory(Guid groupId, IProduct parentBusiness, IOrderCode accessoryOrdercode, AccessoryDefinition definition)
        {
            return false;
        }


        /// <summary>
        /// Each non-empty line is KEY=v1;v2;..., e.g. ALLOWED_SERIES=A;B maps to [A, B]. A line
        /// without '=' makes Substring throw, a repeated key makes Add throw, and all five keys
        /// must be present. CLADDING and SILENCER must hold exactly one value that names an enum
        /// member. Blank or null input falls back to SetDefaults.
        /// </summary>
        public void LoadData(string filterData)
        {
            if (!string.IsNullOrWhiteSpace(filterData))
            {
                var settingsMap = new Dictionary<string, List<string>>();

                var lines = filterData.Split(new string[] { "\r\n", "\r", "\n" }, StringSplitOptions.RemoveEmptyEntries);
                foreach (var line in lines)
                {
                    string key = line.Substring(0, line.IndexOf('='));
                    var value = line.Substring(line.IndexOf('=') + 1).Split(';').ToList();
                    settingsMap.Add(key, value);
                }

                _claddingType = (ListProductSelectorFilterType)Enum.Parse(typeof(ListProductSelectorFilterType), settingsMap["CLADDING"].Single());
                _silencerType = (ListProductSelectorFilterType)Enum.Parse(typeof(ListProductSelectorFilterType), settingsMap["SILENCER"].Single());
                _allowedSeries = new ReadOnlyCollection<string>(settingsMap["ALLOWED_SERIES"]);
                _allowedInsulationThicknessKeys = new ReadOnlyCollection<string>(settingsMap["ALLOWED_INSULATIONTHICKNESSKEYS"]);
                _allowedLengthKeys = new ReadOnlyCollection<string>(settingsMap["ALLOWED_LENGTHKEYS"]);
                // Only this path raises UPDATED; the SetDefaults path raises nothing.
                NotifyPropertyChanged("UPDATED");
            }
            else
            {
                SetDefaults();
            }
        }

        /// <summary>
        /// Both types start as Without and the allowed lists empty; overrides may widen these
        /// defaults.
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
        /// Writes the same five keys LoadData reads. Enum names come from ToString so Enum.Parse
        /// can read them back, and AppendLine's line ending is among the separators LoadData splits
        /// on.
        /// </summary>
        public string GetData()
        {
            var sb = new StringBuilder();
            sb.AppendLine("CLADDING=" + CladdingType.ToString());
            sb.AppendLine("SILENCER=" + SilencerType.ToString());
            sb.AppendLine("ALLOWED_SERIES=" + (string.Join(";", AllowedSeries ?? Enumerable.Empty<string>())));
            sb.AppendLine("ALLOWED_INSULATIONTHICKNESSKEYS=" + (string.Join(";", AllowedInsulationThicknessKeys ?? Enumerable.Empty<string>())));
            sb.AppendLine("ALLOWED_LENGTHKEYS=" + (string.Join(";", AllowedLengthKeys ?? Enumerable.Empty<string>())));
            return sb.ToString();
        }

        /// <summary>
        /// index is the integer value of the silencer enum. Except in both directions compares the
        /// lists as sets, so order and duplicates don't count: allowed [A, B] against [B, A] is no
        /// change. force applies the update even when nothing differs. Nothing happens when the
        /// group offers no series.
        /// </summary>
        public void UpdateSilencer(int index, List<string> series, List<string> insulationThicknesses, List<string> lengths, bool force = false)
        {
            if (CanHaveSilencer)
            {
                bool updated = ((int)_silencerType != index ||
                    series.Except(_allowedSeries).Any() || _allowedSeries.Except(series).Any() ||
                    insulationThicknesses.Except(_allowedInsulationThicknessKeys).Any() || _allowedInsulationThicknessKeys.Except(insulationThicknesses).Any() ||
                    lengths.Except(_allowedLengthKeys).Any() || _allowedLengthKeys.Except(lengths).Any()) | force;

                if (updated)
                {
                    _silencerType = (ListProductSelectorFilterType)index;

                    // The lists are replaced only when there are several series to pick from; the
                    // type is set either way.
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

        /// <summary>
        /// index is the integer value of the cladding enum. Runs regardless of CanHaveCladding and
        /// raises CladdingType on a change or when forced.
        /// </summary>
        public void UpdateCladding(int index, bool force = false)
        {
            bool updated = (int)_claddingType != index || force;
            if (updated)
            {
                _claddingType = (ListProductSelectorFilterType)index;
                NotifyPropertyChanged("CladdingType");
            }
        }

        /// <summary>
        /// Applies the same comparisons as UpdateSilencer and UpdateCladding, but raises one
        /// UPDATED notification for both instead of separate SilencerType and CladdingType ones,
        /// and only when either part changed or force is set.
        /// </summary>
        public void RecalculateList(int silencerIndex, List<string> series, List<string> insulationThicknesses, List<string> lengths, int claddingIndex, bool force = false)
        {
            bool silencerUpdated = false;
            if (CanHaveSilencer)
            {
                silencerUpdated = ((int)_silencerType != silencerIndex ||
                    series.Except(_allowedSeries).Any() || _allowedSeries.Except(series).Any() ||
                    insulationThicknesses.Except(_allowedInsulationThicknessKeys).Any() || _allowedInsulationThicknessKeys.Except(insulationThicknesses).Any() ||
                    lengths.Except(_allowedLengthKeys).Any() || _allowedLengthKeys.Except(lengths).Any()) | force;

                if (silencerUpdated)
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

            bool claddingUpdated = (int)_claddingType != claddingIndex | force;
            if (claddingUpdated)
            {
                _claddingType = (ListProductSelectorFilterType)claddingIndex;
            }

            if (silencerUpdated || claddingUpdated) NotifyPropertyChanged("UPDATED");
        }


        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Raises PropertyChanged with the given name; a no-op without subscribers.
        /// </summary>
        protected void NotifyPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
