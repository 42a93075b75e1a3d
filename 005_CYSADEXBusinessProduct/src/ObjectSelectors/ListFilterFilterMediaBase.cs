/*
 * Holds the pre-filter and main-filter settings that decide which filter accessories may go with
 * an order code, and converts them to and from a line-based text form. The constructor first fixes
 * from the order code whether each filter kind is possible, then fills the settings from text
 * through LoadData or falls back to SetDefaults. Callers change settings through SetAllowedValues,
 * UpdatePreFilter, UpdateMainFilter or RecalculateList, which raise PropertyChanged, and read them
 * back with GetData for storage. DenyAccessory checks each candidate accessory against the mode
 * and allowed lists of its group. The two small classes at the end only forward constructor
 * arguments to their bases.
 */
#region

using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Text;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Accessories.Repositories;
using CYSADEX.Common;
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;

#endregion

namespace CYSADEX.Business.Product.ObjectSelectors
{
    /// <summary>
    /// Once the constructor returns, all six allowed-list fields are non-null: LoadData or
    /// SetDefaults assigns every one, and later writes wrap the lists passed in, so a null list
    /// fails with ArgumentNullException instead of being stored.
    /// </summary>
    public class ListFilterFilterMediaBase : IListFilterFilterMedia
    {
        #region Fields

        /// <summary>
        /// May be null; PreFilterAccessoryGroupId then reports Guid.Empty.
        /// </summary>
        private readonly AccessoryGroupDefinition _preFilterAccessoryGroup;
        /// <summary>
        /// Computed once in the constructor and never changed, so it gates every later update of
        /// the pre-filter settings.
        /// </summary>
        private bool _canHavePreFilter;
        private ListProductSelectorFilterType _preFilterType;

        protected ReadOnlyCollection<string> _allPreFilterSeries;
        /// <summary>
        /// Each allowed-list field wraps the caller's list rather than copying it, and is replaced
        /// as a whole, never edited in place.
        /// </summary>
        protected ReadOnlyCollection<string> _allowedPreFilterSeries;
        protected ReadOnlyCollection<string> _allowedPreFilterFilterClasses;
        protected ReadOnlyCollection<string> _allowedPreFilterConstructions;

        private readonly AccessoryGroupDefinition _mainFilterAccessoryGroup;
        private bool _canHaveMainFilter;
        private ListProductSelectorFilterType _mainFilterType;

        protected ReadOnlyCollection<string> _allMainFilterSeries;
        protected ReadOnlyCollection<string> _allowedMainFilterSeries;
        protected ReadOnlyCollection<string> _allowedMainFilterFilterClasses;
        protected ReadOnlyCollection<string> _allowedMainFilterConstructions;

        #endregion

        #region Constructors

        /// <summary>
        /// The two CanHave flags must be set before LoadData runs. A null ordercode throws as soon
        /// as SerieId is read.
        /// </summary>
        public ListFilterFilterMediaBase(IOrderCode ordercode, AccessoryGroupDefinition accessoryGroupPreFilter, AccessoryGroupDefinition accessoryGroupMainFilter, string filterData)
        {
            _preFilterAccessoryGroup = accessoryGroupPreFilter;
            _mainFilterAccessoryGroup = accessoryGroupMainFilter;

            // Needs both a matching series and the signature key "PM" on option 01/01; if that
            // option is missing, the null-conditional yields null, so the comparison is false and
            // the flag stays off.
            _canHavePreFilter = new[] { KnownSeries.KSFS_2014, KnownSeries.KSFSSP_2014 }.Contains(ordercode.SerieId) &&
                                ordercode.GetOptionByReference("01", "01")?.CurrentSignature.SignaturKey == "PM";
            // Main filter is possible for three series, with no option check.
            _canHaveMainFilter = new[] { KnownSeries.KSF_2014, KnownSeries.KSFS_2014, KnownSeries.KSFSSP_2014 }.Contains(ordercode.SerieId);

            // During construction nobody can have subscribed yet, so the "UPDATED" raised by
            // LoadData does nothing here. If SetDefaults is overridden, the override runs before
            // the derived constructor body.
            LoadData(filterData);
        }

        #endregion

        #region Properties

        public Guid PreFilterAccessoryGroupId
        {
            // When both groups are null, both ids are Guid.Empty, and DenyAccessory then routes a
            // Guid.Empty group to the pre-filter branch, which is tested first.
            get { return _preFilterAccessoryGroup != null ? _preFilterAccessoryGroup.Id : Guid.Empty; }
        }

        public bool CanHavePreFilter
        {
            get { return _canHavePreFilter; }
        }

        public ListProductSelectorFilterType PreFilterType
        {
            get { return _preFilterType; }
            // Raises PreFilterType only on a real change; assigning the current value is silent.
            set
            {
                if (_preFilterType != value)
                {
                    _preFilterType = value;
                    NotifyPropertyChanged("PreFilterType");
                }
            }
        }

        public ReadOnlyCollection<string> AllPreFilterSeries
        {
            get { return _allPreFilterSeries; }
        }

        public ReadOnlyCollection<string> AllowedPreFilterSeries
        {
            get { return _allowedPreFilterSeries; }
        }

        public ReadOnlyCollection<string> AllowedPreFilterFilterClasses
        {
            get { return _allowedPreFilterFilterClasses; }
        }

        public ReadOnlyCollection<string> AllowedPreFilterConstructions
        {
            get { return _allowedPreFilterConstructions; }
        }

        public Guid MainFilterAccessoryGroupId
        {
            get { return _mainFilterAccessoryGroup != null ? _mainFilterAccessoryGroup.Id : Guid.Empty; }
        }

        public bool CanHaveMainFilter
        {
            get { return _canHaveMainFilter; }
        }

        public ListProductSelectorFilterType MainFilterType
        {
            get { return _mainFilterType; }
            set
            {
                if (_mainFilterType != value)
                {
                    _mainFilterType = value;
                    NotifyPropertyChanged("MainFilterType");
                }
            }
        }

        public ReadOnlyCollection<string> AllMainFilterSeries
        {
            get { return _allMainFilterSeries; }
        }

        public ReadOnlyCollection<string> AllowedMainFilterSeries
        {
            get { return _allowedMainFilterSeries; }
        }

        public ReadOnlyCollection<string> AllowedMainFilterFilterClasses
        {
            get { return _allowedMainFilterFilterClasses; }
        }

        public ReadOnlyCollection<string> AllowedMainFilterConstructions
        {
            get { return _allowedMainFilterConstructions; }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Unlike the Update methods, this replaces the lists without comparing them and raises
        /// "AllowedValues" whenever either kind is possible. Lists for a kind the order code cannot
        /// have are ignored and may be null.
        /// </summary>
        public void SetAllowedValues(
            List<string> preFilterSeries,
            List<string> preFilterFilterClasses, List<string> preFilterConstructions,
            List<string> mainFilterSeries, List<string> mainFilterFilterClasses, List<string> mainFilterConstructions)
        {
            if (CanHavePreFilter)
            {
                _allowedPreFilterSeries = new ReadOnlyCollection<string>(preFilterSeries);
                _allowedPreFilterFilterClasses = new ReadOnlyCollection<string>(preFilterFilterClasses);
                _allowedPreFilterConstructions = new ReadOnlyCollection<string>(preFilterConstructions);
            }

            if (CanHaveMainFilter)
            {
                _allowedMainFilterSeries = new ReadOnlyCollection<string>(mainFilterSeries);
                _allowedMainFilterFilterClasses = new ReadOnlyCollection<string>(mainFilterFilterClasses);
                _allowedMainFilterConstructions = new ReadOnlyCollection<string>(mainFilterConstructions);
            }

            if (CanHavePreFilter || CanHaveMainFilter)
            {
                NotifyPropertyChanged("AllowedValues");
            }
        }

        /// <summary>
        /// Never rejects a product; all filtering happens per accessory.
        /// </summary>
        public bool DenyProduct(IOrderCode orderCode)
        {
            return false;
        }

        /// <summary>
        /// Returns true to hide an accessory. accessoryOrdercode is null for the "no accessory"
        /// choice. Groups matching neither id are never denied. definition must not be null once
        /// its group matches.
        /// </summary>
        public bool DenyAccessory(Guid groupId, Product.Objects.IProduct parentBusiness, IOrderCode accessoryOrdercode, AccessoryDefinition definition)
        {
            try
            {
                // Checks run in a fixed order and the first failing one denies: the mode, then the
                // definition's own condition, then series, filter class and construction.
                if (groupId == PreFilterAccessoryGroupId)
                {
                    // Without forbids any real accessory, and With forbids choosing none. Any
                    // other mode skips both checks.
                    if (PreFilterType == ListProductSelectorFilterType.Without && accessoryOrdercode != null)
                        return true;

                    if (PreFilterType == ListProductSelectorFilterType.With && accessoryOrdercode == null)
                        return true;

                    // A null Conditon counts as passed; otherwise it must accept the parent
                    // product.
                    if (definition.Conditon != null && !definition.Conditon(parentBusiness))
                        return true;

                    // Assumes options 01/01, 01/02 and 01/03 exist on the accessory order code;
                    // they are read directly, with no null check.
                    if (accessoryOrdercode != null)
                    {
                        if (!AllowedPreFilterSeries.Contains(accessoryOrdercode.Serie))
                            return true;

                        // The pre-filter class joins two keys with a dash: keys "X" and "Y" give
                        // "X-Y", which must match an allowed entry exactly.
                        var filterclass = accessoryOrdercode.GetOptionByReference("01", "01").CurrentSignature.SignaturKey + "-" +
                                            accessoryOrdercode.GetOptionByReference("01", "02").CurrentSignature.SignaturKey;
                        if (!AllowedPreFilterFilterClasses.Contains(filterclass))
                            return true;

                        if (!AllowedPreFilterConstructions.Contains(accessoryOrdercode.GetOptionByReference("01", "03").CurrentSignature.SignaturKey))
                            return true;
                    }

                    return false;
                }

                // Same sequence as the pre-filter branch, but it falls through to the shared
                // return false below.
                if (groupId == MainFilterAccessoryGroupId)
                {
                    if (MainFilterType == ListProductSelectorFilterType.Without && accessoryOrdercode != null)
                        return true;

                    if (MainFilterType == ListProductSelectorFilterType.With && accessoryOrdercode == null)
                        return true;

                    if (definition.Conditon != null && !definition.Conditon(parentBusiness))
                        return true;

                    if (accessoryOrdercode != null)
                    {
                        if (!AllowedMainFilterSeries.Contains(accessoryOrdercode.Serie))
                            return true;

                        // The main-filter class is the single 01/01 key, with no dash-joined
                        // second part.
                        var filterclass = accessoryOrdercode.GetOptionByReference("01", "01").CurrentSignature.SignaturKey;
                        if (!AllowedMainFilterFilterClasses.Contains(filterclass))
                            return true;

                        if (
                            !AllowedMainFilterConstructions.Contains(accessoryOrdercode.GetOptionByReference("01", "03").CurrentSignature.SignaturKey))
                            return true;
                    }
                }

                return false;
            }
            catch (Exception)
            {
                throw;
            }
        }

        #region ApplyFilter

        /// <summary>
        /// Expects one "KEY=value1;value2" line for each of the eight keys that GetData writes.
        /// Blank or whitespace-only text falls back to SetDefaults. Both kinds are loaded whatever
        /// the CanHave flags say.
        /// </summary>
        public void LoadData(string filterData)
        {
            if (!String.IsNullOrWhiteSpace(filterData))
            {
                var lines = new Dictionary<string, List<string>>();
                // "\r\n" is listed first so a Windows line break counts as a single separator.
                // RemoveEmptyEntries drops blank lines and the trailing newline GetData leaves.
                foreach (var item in filterData.Split(new[] {"\r\n", "\r", "\n"}, StringSplitOptions.RemoveEmptyEntries))
                {
                    // A line without '=' makes IndexOf return -1, and Substring then throws
                    // ArgumentOutOfRangeException. Keys are not trimmed, so "PREFILTER =" would
                    // not match.
                    var key = item.Substring(0, item.IndexOf('='));
                    // An empty value still splits into one empty string:
                    // "ALLOWED_MAINFILTER_SERIES=" yields a list holding "", not an empty list.
                    var value = item.Substring(item.IndexOf('=') + 1).Split(';').ToList();
                    // A repeated key throws ArgumentException from Add.
                    lines.Add(key, value);
                }

                // A missing key throws KeyNotFoundException. Single throws if the mode value holds
                // a ';'. Enum.Parse throws on a name that is not a member of
                // ListProductSelectorFilterType.
                _preFilterType = (ListProductSelectorFilterType) Enum.Parse(typeof (ListProductSelectorFilterType), lines["PREFILTER"].Single());
                _allowedPreFilterSeries = new ReadOnlyCollection<string>(lines["ALLOWED_PREFILTER_SERIES"]);
                _allowedPreFilterFilterClasses = new ReadOnlyCollection<string>(lines["ALLOWED_PREFILTER_CLASSES"]);
                _allowedPreFilterConstructions = new ReadOnlyCollection<string>(lines["ALLOWED_PREFILTER_CONSTRUCT"]);

                _mainFilterType = (ListProductSelectorFilterType) Enum.Parse(typeof (ListProductSelectorFilterType), lines["MAINFILTER"].Single());
                _allowedMainFilterSeries = new ReadOnlyCollection<string>(lines["ALLOWED_MAINFILTER_SERIES"]);
                _allowedMainFilterFilterClasses = new ReadOnlyCollection<string>(lines["ALLOWED_MAINFILTER_CLASSES"]);
                _allowedMainFilterConstructions = new ReadOnlyCollection<string>(lines["ALLOWED_MAINFILTER_CONSTRUCT"]);

                // Raised once for the whole reload, not per property.
                NotifyPropertyChanged("UPDATED");

                return;
            }

            // The defaults path raises no notification.
            SetDefaults();
        }

        /// <summary>
        /// Both kinds start as Without with one allowed entry per list. Virtual, so derived classes
        /// can supply other starting values.
        /// </summary>
        public virtual void SetDefaults()
        {
            _preFilterType = ListProductSelectorFilterType.Without;
            _allowedPreFilterSeries = new ReadOnlyCollection<string>(new List<string> {"MFP-2014"});
            _allowedPreFilterFilterClasses = new ReadOnlyCollection<string>(new List<string> {"ePM1-65%"});
            _allowedPreFilterConstructions = new ReadOnlyCollection<string>(new List<string> {"GAL"});

            _mainFilterType = ListProductSelectorFilterType.Without;
            _allowedMainFilterSeries = new ReadOnlyCollection<string>(new List<string> {"MFC-2014"});
            _allowedMainFilterFilterClasses = new ReadOnlyCollection<string>(new List<string> {"H13"});
            _allowedMainFilterConstructions = new ReadOnlyCollection<string>(new List<string> {"GAL"});
        }

        /// <summary>
        /// Writes the exact format LoadData reads. Modes are written by enum name, which Enum.Parse
        /// accepts back. An entry containing ';' or a line break would split differently when read
        /// back.
        /// </summary>
        public string GetData()
        {
            var sb = new StringBuilder();
            // A null list is written as an empty value, which reads back as a single empty string.
            sb.AppendLine("PREFILTER=" + PreFilterType);
            sb.AppendLine("ALLOWED_PREFILTER_SERIES=" + string.Join(";", AllowedPreFilterSeries ?? Enumerable.Empty<string>()));
            sb.AppendLine("ALLOWED_PREFILTER_CLASSES=" + string.Join(";", AllowedPreFilterFilterClasses ?? Enumerable.Empty<string>()));
            sb.AppendLine("ALLOWED_PREFILTER_CONSTRUCT=" + string.Join(";", AllowedPreFilterConstructions ?? Enumerable.Empty<string>()));

            sb.AppendLine("MAINFILTER=" + MainFilterType);
            sb.AppendLine("ALLOWED_MAINFILTER_SERIES=" + string.Join(";", AllowedMainFilterSeries ?? Enumerable.Empty<string>()));
            sb.AppendLine("ALLOWED_MAINFILTER_CLASSES=" + string.Join(";", AllowedMainFilterFilterClasses ?? Enumerable.Empty<string>()));
            sb.AppendLine("ALLOWED_MAINFILTER_CONSTRUCT=" + string.Join(";", AllowedMainFilterConstructions ?? Enumerable.Empty<string>()));

            return sb.ToString();
        }

        /// <summary>
        /// index is cast straight to the enum with no range check. Does nothing at all when the
        /// order code cannot have a pre-filter.
        /// </summary>
        public void UpdatePreFilter(int index,
                                    List<string> series, List<string> filterClasses, List<string> constructions, bool force = false)
        {
            if (CanHavePreFilter)
            {
                // Set difference in both directions ignores order and duplicates: stored {A, B}
                // against new {B, A, A} differs in neither direction, so with the same index and
                // force false nothing changes and nothing is raised. Null lists throw
                // ArgumentNullException from Except.
                bool updated = force ||
                               (int) _preFilterType != index ||
                               _allowedPreFilterSeries.Except(series).Any() ||
                               series.Except(_allowedPreFilterSeries).Any() ||
                               _allowedPreFilterFilterClasses.Except(filterClasses).Any() ||
                               filterClasses.Except(_allowedPreFilterFilterClasses).Any() ||
                               _allowedPreFilterConstructions.Except(constructions).Any() ||
                               constructions.Except(_allowedPreFilterConstructions).Any();

                if (updated)
                {
                    _preFilterType = (ListProductSelectorFilterType) index;
                    _allowedPreFilterSeries = new ReadOnlyCollection<string>(series);
                    _allowedPreFilterFilterClasses = new ReadOnlyCollection<string>(filterClasses);
                    _allowedPreFilterConstructions = new ReadOnlyCollection<string>(constructions);

                    NotifyPropertyChanged("PreFilterType");
                }
            }
        }

        /// <summary>
        /// Mirror of UpdatePreFilter for the main filter, guarded by CanHaveMainFilter and raising
        /// MainFilterType.
        /// </summary>
        public void UpdateMainFilter(int index,
                                     List<string> series, List<string> filterClasses, List<string> constructions, bool force = false)
        {
            if (CanHaveMainFilter)
            {
                bool updated = force ||
                               (int) _mainFilterType != index ||
                               _allowedMainFilterSeries.Except(series).Any() ||
                               series.Except(_allowedMainFilterSeries).Any() ||
                               _allowedMainFilterFilterClasses.Except(filterClasses).Any() ||
                               filterClasses.Except(_allowedMainFilterFilterClasses).Any() ||
                               _allowedMainFilterConstructions.Except(constructions).Any() ||
                               constructions.Except(_allowedMainFilterConstructions).Any();

                if (updated)
                {
                    _mainFilterType = (ListProductSelectorFilterType) index;
                    _allowedMainFilterSeries = new ReadOnlyCollection<string>(series);
                    _allowedMainFilterFilterClasses = new ReadOnlyCollection<string>(filterClasses);
                    _allowedMainFilterConstructions = new ReadOnlyCollection<string>(constructions);

                    NotifyPropertyChanged("MainFilterType");
                }
            }
        }

        /// <summary>
        /// Applies the pre-filter and main-filter changes with the same difference test as the
        /// Update methods, but raises a single "UPDATED" for both instead of one event per kind. A
        /// kind the order code cannot have is left untouched.
        /// </summary>
        public void RecalculateList(
                int preFilterIndex,
                List<string> preFilterSeries, List<string> preFilterFilterClasses, List<string> preFilterConstructions,
                int mainFilterIndex,
                List<string> mainFilterSeries, List<string> mainFilterFilterClasses, List<string> mainFilterConstructions,
                bool force = false)
        {
            bool preFilterUpdated = false;
            if (CanHavePreFilter)
            {
                preFilterUpdated = force ||
                                   (int) _preFilterType != preFilterIndex ||
                                   _allowedPreFilterSeries.Except(preFilterSeries).Any() ||
                                   preFilterSeries.Except(_allowedPreFilterSeries).Any() ||
                                   _allowedPreFilterFilterClasses.Except(preFilterFilterClasses).Any() ||
                                   preFilterFilterClasses.Except(_allowedPreFilterFilterClasses).Any() ||
                                   _allowedPreFilterConstructions.Except(preFilterConstructions).Any() ||
                                   preFilterConstructions.Except(_allowedPreFilterConstructions).Any();

                if (preFilterUpdated)
                {
                    _preFilterType = (ListProductSelectorFilterType) preFilterIndex;
                    _allowedPreFilterSeries = new ReadOnlyCollection<string>(preFilterSeries);
                    _allowedPreFilterFilterClasses = new ReadOnlyCollection<string>(preFilterFilterClasses);
                    _allowedPreFilterConstructions = new ReadOnlyCollection<string>(preFilterConstructions);
                }
            }

            bool mainFilterUpdated = false;
            if (CanHaveMainFilter)
            {
                mainFilterUpdated = force ||
                                    (int) _mainFilterType != mainFilterIndex ||
                                    _allowedMainFilterSeries.Except(mainFilterSeries).Any() ||
                                    mainFilterSeries.Except(_allowedMainFilterSeries).Any() ||
                                    _allowedMainFilterFilterClasses.Except(mainFilterFilterClasses).Any() ||
                                    mainFilterFilterClasses.Except(_allowedMainFilterFilterClasses).Any() ||
                                    _allowedMainFilterConstructions.Except(mainFilterConstructions).Any() ||
                                    mainFilterConstructions.Except(_allowedMainFilterConstructions).Any();

                if (mainFilterUpdated)
                {
                    _mainFilterType = (ListProductSelectorFilterType) mainFilterIndex;
                    _allowedMainFilterSeries = new ReadOnlyCollection<string>(mainFilterSeries);
                    _allowedMainFilterFilterClasses = new ReadOnlyCollection<string>(mainFilterFilterClasses);
                    _allowedMainFilterConstructions = new ReadOnlyCollection<string>(mainFilterConstructions);
                }
            }

            // No event when neither kind changed, so repeating a call with identical lists stays
            // silent.
            if (preFilterUpdated || mainFilterUpdated)
            {
                NotifyPropertyChanged("UPDATED");
            }
        }

        #endregion

        #region INotifyPropertyChanged

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Does nothing without subscribers. Listeners receive property names and also the batch
        /// names "AllowedValues" and "UPDATED".
        /// </summary>
        protected void NotifyPropertyChanged(string propertyName)
        {
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        #endregion

        #endregion
    }

    #region Non filter media

    /// <summary>
    /// Adds nothing to the base; every argument is passed through unchanged.
    /// </summary>
    internal class ListFilterNoFilterMedia : ListFilterFilterMediaBase
    {
        public ListFilterNoFilterMedia(IOrderCode ordercode, AccessoryGroupDefinition preFilterGroup, AccessoryGroupDefinition mainFilterGroup, string filterData)
            : base(ordercode, preFilterGroup, mainFilterGroup, filterData)
        {
        }
    }

    #endregion

    #region Non silencers

    /// <summary>
    /// Passes its three constructor arguments to ListFilterSilencersBase and adds nothing of its
    /// own.
    /// </summary>
    internal class ListFilterNoSilencers : ListFilterSilencersBase
    {
        public ListFilterNoSilencers(IOrderCode ordercode, AccessoryGroupDefinition accessoryGroup, string filterData)
            : base(ordercode, accessoryGroup, filterData)
        {
        }
    }


    #endregion
}
