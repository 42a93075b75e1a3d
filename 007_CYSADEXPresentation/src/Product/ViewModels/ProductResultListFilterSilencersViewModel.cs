namespace CYSADEX.Presentation.Product.ViewModels
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.ComponentModel;          
    using System.Linq;
    using System.Text;
    using CommonServiceLocator;
    using CYSADEX.Business.Product.ObjectSelectors;
    using CYSADEX.Core;
    using CYSADEX.Core.CrossPlatform;
    using CYSADEX.Core.CrossPlatform.Transporters;
    using CYSADEX.Core.CYSADEXGlobalization;


    /// <summary>
    /// Class representing the viewmodel related result list filter.
    /// </summary>
    public class ProductResultListFilterSilencersViewModel : INotifyPropertyChanged
    {
        #region Private Vars
        /// <summary>
        /// All silencer and cladding state is read from and written to this object.
        /// </summary>
        private IListFilterSilencers _business;
        #endregion

        #region Constructors
        /// <summary>
        /// Initializes a new instance of the <see cref="ProductResultListFilterSilencersViewModel"/> class.
        /// </summary>
        public ProductResultListFilterSilencersViewModel(IListFilterSilencers business)
        {
            this.TranslationService = ServiceLocator.Current.GetInstance<ITranslatingService>();

            _business = business;
            _business.PropertyChanged += new PropertyChangedEventHandler(_business_PropertyChanged);
        }
        #endregion

        #region Properties

        /// <summary>
        /// Gets the Translation service.
        /// </summary>
        public ITranslatingService TranslationService { get; }

        /// <summary>
        /// Gets a value indicating whether this instance can have a silencer.
        /// </summary>
        /// <value>
        /// <c>true</c> if this instance can have a silencer; otherwise, <c>false</c>.
        /// </value>
        public bool CanHaveSilencer => this._business.CanHaveSilencer;

        /// <summary>
        /// Gets the title of the silencer.
        /// </summary>
        /// <value>
        /// The title of the silencer.
        /// </value>
        public string SilencerTitle => TranslationService.Translate("Silencer");

        /// <summary>
        /// Gets or sets the selected index of SilencerSelection.
        /// </summary>
        /// <value>
        /// The selected index of SilencerSelection.
        /// </value>
        public int SilencerSelectedIndex
        {
            // The index is the numeric value of ListProductSelectorFilterType and must stay in
            // 0..2 for the lookup in SilencerText.
            get => (int)_business.SilencerType;
            set => _business.SilencerType = (ListProductSelectorFilterType)value;
        }

        /// <summary>
        /// Gets the silencer text.
        /// </summary>
        public string SilencerText
        {
            get
            {
                if (CanHaveSilencer == false)
                    return string.Empty;

                // The order must match the enum values behind SilencerSelectedIndex; any other
                // index throws.
                string[] silencerTypes = { "without", "with", "with and without" };
                return $"{TranslationService.Translate(silencerTypes[SilencerSelectedIndex])} {SilencerTitle} {SilencerSelectionTitle}";
            }
        }

        /// <summary>
        /// Gets a value indicating whether this instance can select a Silencer.
        /// </summary>
        /// <value>
        /// <c>true</c> if this instance can select a Silencer; otherwise, <c>false</c>.
        /// </value>
        public bool CanSelectSilencer => _business.CanHaveSilencerSelection;

        /// <summary>
        /// Gets the selection title.
        /// </summary>
        /// <value>
        /// The selection title.
        /// </value>
        public string SilencerSelectionTitle
        {
            get
            {
                string caAlias = "CA";
                // The series alias depends on the current market area: "CA" is kept for Germany
                // and Switzerland, and "CAH" is used everywhere else.
                Country czCountry = SettingsTransporter.GetCountry();
                if (!new string[] { "GERMANY", "SWITZERLAND" }.Contains(czCountry.Marketarea4Country.ToUpper()))
                    caAlias = "CAH";

                // Removes "-2014" and "_CZ" and swaps in the alias, e.g. "CA_CZ-2014" becomes
                // "CAH" outside Germany and Switzerland. Replace("CA", ...) acts on every
                // occurrence of "CA" in the name.
                IEnumerable<string> series = AllowedSeries.Select(s => s.Replace("-2014", "").Replace("_CZ", "").Replace("CA", caAlias));

                // Builds "(series|insulation thicknesses|lengths)".
                if (this.CanSelectSilencer)
                {
                    var sb = new StringBuilder();
                    sb.Append("(");
                    sb.Append(string.Join(",", series));
                    sb.Append("|");
                    sb.Append(string.Join(",", this._business.AllowedInsulationThicknessKeys.ToArray()));
                    sb.Append("|");
                    sb.Append(string.Join(",", this._business.AllowedLengthKeys.ToArray()));

                    sb.Append(")");

                    return sb.ToString();
                }
                else if (this.CanHaveSilencer)
                {
                    // Single() throws unless exactly one silencer series exists; this branch
                    // applies the same removals and alias as above.
                    return this._business.AllSeries.Single().Replace("-2014", "").Replace("_CZ", "").Replace("CA", caAlias);
                }
                else
                {
                    return string.Empty;
                }
            }
        }
        /// <summary>
        /// Gets a value indicating whether this instance can have a Cladding.
        /// </summary>
        /// <value>
        /// <c>true</c> if this instance can have a Cladding; otherwise, <c>false</c>.
        /// </value>
        public bool CanHaveCladding => _business.CanHaveCladding;

        /// <summary>
        /// Gets the title of the Cladding.
        /// </summary>
        /// <value>
        /// The title of the Cladding.
        /// </value>
        public string CladdingTitle => TranslationService.Translate("Cladding");

        /// <summary>
        /// Gets or sets the selected index of CladdingSelection.
        /// </summary>
        /// <value>
        /// The selected index of CladdingSelection.
        /// </value>
        public int CladdingSelectedIndex
        {
            get => (int)_business.CladdingType;
            set => _business.CladdingType = (ListProductSelectorFilterType)value;
        }

        /// <summary>
        /// Gets the Cladding text.
        /// </summary>
        public string CladdingText
        {
            get
            {
                // Returns early so CladdingSelectedIndex is never read when cladding is not
                // possible.
                if (CanHaveCladding == false)
                    return "";

                // The order must match the enum values; cladding text has no selection title after
                // it.
                string[] CladdingTypes = { "without", "with", "with and without" };
                return $"{TranslationService.Translate(CladdingTypes[CladdingSelectedIndex])} {CladdingTitle}";
            }
        }

        /// <summary>
        /// Gets the allowed silencer series.
        /// </summary>
        /// <value>
        /// The allowed silencer series.
        /// </value>
        public ReadOnlyCollection<string> AllowedSeries => _business.AllowedSeries;

        /// <summary>
        /// Gets the allowed insulation thickness keys.
        /// </summary>
        /// <value>
        /// The allowed insulation thickness keys.
        /// </value>
        public ReadOnlyCollection<string> AllowedInsulationThicknessKeys => _business.AllowedInsulationThicknessKeys;

        /// <summary>
        /// Gets the allowed length keys.
        /// </summary>
        /// <value>
        /// The allowed length keys.
        /// </value>
        public ReadOnlyCollection<string> AllowedLengthKeys => _business.AllowedLengthKeys;
        #endregion

        #region Methods
        /// <summary>
        /// Updates the silencer.
        /// </summary>
        /// <param name="index">The index.</param>
        /// <param name="series">The series.</param>
        /// <param name="insulationThicknesses">The insulation thicknesses.</param>
        /// <param name="lengths">The lengths.</param>
        public void UpdateSilencer(int index, List<string> series, List<string> insulationThicknesses, List<string> lengths)
        {
            _business.UpdateSilencer(index, series, insulationThicknesses, lengths, false);
        }

        /// <summary>
        /// Passes false as the final flag; ReCalc passes true.
        /// </summary>
        public void UpdateCladding(int index)
        {
            _business.UpdateCladding(index, false);
        }

        /// <summary>
        /// Re calculates the list.
        /// </summary>
        /// <param name="silencerIndex">Index of the silencer.</param>
        /// <param name="series">The silencer series.</param>
        /// <param name="insulationThicknesses">The insulation thicknesses.</param>
        /// <param name="lengths">The lengths.</param>
        /// <param name="claddingIndex">Index of the cladding.</param>
        public void ReCalc(int silencerIndex, List<string> series, List<string> insulationThicknesses,
            List<string> lengths, int claddingIndex)
        {
            _business.RecalculateList(silencerIndex, series, insulationThicknesses, lengths,
            claddingIndex, true);
        }
        #endregion

        #region Events
        /// <summary>
        /// Re-raises the business event under the same property name.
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
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
        }
        #endregion
    }
}
