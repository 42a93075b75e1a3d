namespace CYSADEX.Presentation.Product.ViewModels
{
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.ComponentModel;
    using System.Linq;
    using System.Text;
    using CommonServiceLocator;
    using CYSADEX.Business.Product.ObjectSelectors;
    using CYSADEX.Core;

    /// <summary>
    /// Class representing the viewmodel related result list filter.
    /// </summary>
    public class ProductResultListFilterFilterViewModel : INotifyPropertyChanged
    {
        #region Private Vars
        /// <summary>
        /// Every getter and setter below reads or writes through this object; the view model holds
        /// no filter state of its own.
        /// </summary>
        private IListFilterFilterMedia _business;
        #endregion

        #region Constructors
        /// <summary>
        /// Initializes a new instance of the <see cref="ProductResultListFilterFilterViewModel"/> class.
        /// </summary>
        public ProductResultListFilterFilterViewModel(IListFilterFilterMedia business)
        {
            // Resolved once here, so every translated title uses the same translating service for
            // the life of this instance.
            this.TranslationService = ServiceLocator.Current.GetInstance<ITranslatingService>();

            _business = business;
            // Relays each business property change under the same name, so bindings on the
            // same-named properties here refresh.
            _business.PropertyChanged += new PropertyChangedEventHandler(_business_PropertyChanged);
        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets the Translation service.
        /// </summary>
        public ITranslatingService TranslationService { get; }

        /// <summary>
        /// Gets a value indicating whether this instance can have a pre filter.
        /// </summary>
        /// <value>
        /// <c>true</c> if this instance can have a pre filter; otherwise, <c>false</c>.
        /// </value>
        public bool CanHavePreFilter => _business.CanHavePreFilter;

        /// <summary>
        /// Gets a value indicating whether this instance can select a pre filter.
        /// </summary>
        /// <value>
        /// <c>true</c> if this instance can select a pre filter; otherwise, <c>false</c>.
        /// </value>
        public bool CanSelectPreFilter => CanHavePreFilter;

        /// <summary>
        /// Gets the title of the pre filter.
        /// </summary>
        /// <value>
        /// The title of the pre filter.
        /// </value>
        public string PreFilterTitle => TranslationService.Translate("Pre filter");

        /// <summary>
        /// Gets or sets the selected index of PreFilterSelection.
        /// </summary>
        /// <value>
        /// The selected index of PreFilterSelection.
        /// </value>
        public int PreFilterSelectedIndex
        {
            // The index is the numeric value of ListProductSelectorFilterType; PreFilterText uses
            // it to pick from a three-word array, so it must stay in 0..2.
            get => (int)_business.PreFilterType;
            set => _business.PreFilterType = (ListProductSelectorFilterType)value;
        }

        /// <summary>
        /// Gets the pre filter text.
        /// </summary>
        public string PreFilterText
        {
            get
            {
                // Returning early keeps PreFilterSelectedIndex from being read when no pre filter
                // is possible.
                if (CanHavePreFilter == false)
                    return string.Empty;

                // The order must match the enum values behind PreFilterSelectedIndex; an index of
                // 3 or more throws IndexOutOfRangeException.
                string[] preFilterTypes = { "without", "with", "with and without" };
                return $"{TranslationService.Translate(preFilterTypes[PreFilterSelectedIndex])} {PreFilterTitle} {PreFilterSelectionTitle}";
            }
        }

        /// <summary>
        /// Gets the selection title.
        /// </summary>
        /// <value>
        /// The selection title.
        /// </value>
        public string PreFilterSelectionTitle
        {
            get
            {
                // Builds "(series|classes|constructions)" with comma-separated items; an empty
                // list leaves its section empty, e.g. "(A,B||X)".
                if (this.CanSelectPreFilter)
                {
                    var sb = new StringBuilder();
                    sb.Append("(");

                    // "-2014" is removed from each series name before display, e.g. "F7-2014"
                    // shows as "F7".
                    sb.Append(string.Join(",", this._business.AllowedPreFilterSeries.Select(s => s.Replace("-2014", "")).ToArray()));
                    sb.Append("|");
                    sb.Append(string.Join(",", this._business.AllowedPreFilterFilterClasses.ToArray()));
                    sb.Append("|");
                    sb.Append(string.Join(",", this._business.AllowedPreFilterConstructions.ToArray()));

                    sb.Append(")");

                    return sb.ToString();
                }
                else if (this.CanHavePreFilter)
                {
                    // Single() throws unless exactly one series exists; the branch is not reached
                    // while CanSelectPreFilter equals CanHavePreFilter.
                    return this._business.AllPreFilterSeries.Single().Replace("-2014", "");
                }
                else
                {
                    return string.Empty;
                }
            }
        }

        /// <summary>
        /// Gets the allowed pre filter series.
        /// </summary>
        /// <value>
        /// The allowed pre filter series.
        /// </value>
        public ReadOnlyCollection<string> AllowedPreFilterSeries => this._business.AllowedPreFilterSeries;

        /// <summary>
        /// Gets the allowed pre filter filter classes.
        /// </summary>
        /// <value>
        /// The allowed pre filter filter classes.
        /// </value>
        public ReadOnlyCollection<string> AllowedPreFilterFilterClasses => this._business.AllowedPreFilterFilterClasses;

        /// <summary>
        /// Gets the allowed pre filter constructions.
        /// </summary>
        /// <value>
        /// The allowed pre filter constructions.
        /// </value>
        public ReadOnlyCollection<string> AllowedPreFilterConstructions => this._business.AllowedPreFilterConstructions;

        /// <summary>
        /// Gets a value indicating whether this instance can have a main filter.
        /// </summary>
        /// <value>
        /// <c>true</c> if this instance can have a main filter; otherwise, <c>false</c>.
        /// </value>
        public bool CanHaveMainFilter => _business.CanHaveMainFilter;

        /// <summary>
        /// Gets a value indicating whether this instance can select a main filter.
        /// </summary>
        /// <value>
        /// <c>true</c> if this instance can select a main filter; otherwise, <c>false</c>.
        /// </value>
        public bool CanSelectMainFilter => CanHaveMainFilter;

        /// <summary>
        /// Gets the title of the main filter.
        /// </summary>
        /// <value>
        /// The title of the main filter.
        /// </value>
        public string MainFilterTitle => TranslationService.Translate("Main filter");

        /// <summary>
        /// Gets or sets the selected index of MainFilterSelection.
        /// </summary>
        /// <value>
        /// The selected index of MainFilterSelection.
        /// </value>
        public int MainFilterSelectedIndex
        {
            get => (int)_business.MainFilterType;
            // Any int is cast without a range check, so a value outside the enum reaches the
            // business object and then breaks the array lookup in MainFilterText.
            set => _business.MainFilterType = (ListProductSelectorFilterType)value;
        }

        /// <summary>
        /// Gets the main filter text.
        /// </summary>
        /// <value>
        /// The main filter text.
        /// </value>
        public string MainFilterText
        {
            get
            {
                if (CanHaveMainFilter == false)
                    return string.Empty;

                // The order must match the enum values behind MainFilterSelectedIndex; an index
                // outside 0..2 throws.
                string[] mainFilterTypes = { "without", "with", "with and without" };
                return $"{TranslationService.Translate(mainFilterTypes[MainFilterSelectedIndex])} {MainFilterTitle} {MainFilterSelectionTitle}";
            }
        }

        /// <summary>
        /// Gets the selection title.
        /// </summary>
        /// <value>
        /// The selection title.
        /// </value>
        public string MainFilterSelectionTitle
        {
            get
            {
                // Builds "(series|classes|constructions)" in the same way as the pre filter title.
                if (this.CanSelectMainFilter)
                {
                    var sb = new StringBuilder();
                    sb.Append("(");

                    sb.Append(string.Join(",", this._business.AllowedMainFilterSeries.Select(s => s.Replace("-2014", "")).ToArray()));
                    sb.Append("|");
                    sb.Append(string.Join(",", this._business.AllowedMainFilterFilterClasses.ToArray()));
                    sb.Append("|");
                    sb.Append(string.Join(",", this._business.AllowedMainFilterConstructions.ToArray()));

                    sb.Append(")");

                    return sb.ToString();
                }
                else if (this.CanHaveMainFilter)
                {
                    // Single() throws unless exactly one main filter series exists.
                    return this._business.AllMainFilterSeries.Single().Replace("-2014", "");
                }
                else
                {
                    return string.Empty;
                }
            }
        }

        /// <summary>
        /// Gets the allowed main filter series.
        /// </summary>
        /// <value>
        /// The allowed main filter series.
        /// </value>
        public ReadOnlyCollection<string> AllowedMainFilterSeries => _business.AllowedMainFilterSeries;

        /// <summary>
        /// Gets the allowed main filter filter classes.
        /// </summary>
        /// <value>
        /// The allowed main filter filter classes.
        /// </value>
        public ReadOnlyCollection<string> AllowedMainFilterFilterClasses => _business.AllowedMainFilterFilterClasses;

        /// <summary>
        /// Gets the allowed main filter constructions.
        /// </summary>
        /// <value>
        /// The allowed main filter constructions.
        /// </value>
        public ReadOnlyCollection<string> AllowedMainFilterConstructions => _business.AllowedMainFilterConstructions;
        #endregion

        #region Methods
         /// <summary>
        /// Updates the pre filter.
        /// </summary>
        /// <param name="index">The index.</param>
        /// <param name="series">The series.</param>
        /// <param name="filterClasses">The filter classes.</param>
        /// <param name="constructions">The constructions.</param>
        public void UpdatePreFilter(int index, List<string> series, List<string> filterClasses, List<string> constructions)
        {
            // The last argument is passed as false here, while ReCalc passes true.
            _business.UpdatePreFilter(index, series, filterClasses, constructions, false);
        }

        /// <summary>
        /// Updates the main filter.
        /// </summary>
        /// <param name="index">The index.</param>
        /// <param name="series">The series.</param>
        /// <param name="filterClasses">The filter classes.</param>
        /// <param name="constructions">The constructions.</param>
        public void UpdateMainFilter(int index, List<string> series, List<string> filterClasses, List<string> constructions)
        {
            _business.UpdateMainFilter(index, series, filterClasses, constructions, false);
        }

        /// <summary>
        /// Re calculates the list.
        /// </summary>
        /// <param name="preFilterIndex">Index of the pre filter.</param>
        /// <param name="preFilterSeries">The pre filter series.</param>
        /// <param name="preFilterFilterClasses">The pre filter filter classes.</param>
        /// <param name="preFilterConstructions">The pre filter constructions.</param>
        /// <param name="mainFilterIndex">Index of the main filter.</param>
        /// <param name="mainFilterSeries">The main filter series.</param>
        /// <param name="mainFilterFilterClasses">The main filter filter classes.</param>
        /// <param name="mainFilterConstructions">The main filter constructions.</param>
        public void ReCalc(int preFilterIndex, List<string> preFilterSeries, List<string> preFilterFilterClasses, List<string> preFilterConstructions, int mainFilterIndex, List<string> mainFilterSeries, List<string> mainFilterFilterClasses, List<string> mainFilterConstructions)
        {
            // Every pre filter and main filter setting is passed in one call with the last
            // argument true.
            _business.RecalculateList(preFilterIndex, preFilterSeries, preFilterFilterClasses, preFilterConstructions, mainFilterIndex, mainFilterSeries, mainFilterFilterClasses, mainFilterConstructions, true);
        }
        #endregion

        #region Events
        /// <summary>
        /// Forwards the event under the business property name, so that name must match a property
        /// on this class for a binding to react.
        /// </summary>
        private void _business_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            NotifyPropertyChanged(e.PropertyName);
        }
        #endregion

        #region INotifyPropertyChanged Members

        /// <summary>
        /// Occurs when a property value changes.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// OnPropertyChanged.
        /// </summary>
        /// <param name="propertyName">The name of the property which has changed.</param>
        protected void NotifyPropertyChanged(string propertyName)
        {
            // The handler is read twice, so an unsubscribe between the check and the call can
            // leave it null.
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
        }
        #endregion
    }
}
