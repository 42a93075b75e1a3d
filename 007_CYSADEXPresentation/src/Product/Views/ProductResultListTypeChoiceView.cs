/*
 * Shows a three-way radio choice (without, with, with and without) and keeps its index in one of
 * two view models, picked by the FilterType given to Init. An internal Init overload stores the
 * view model and type, then the private Init reads the current index from the matching property,
 * translates the captions and selects that radio item. Each user change flows through
 * SelectedIndexChanged into the SelectedIndex setter, which writes the view model property. Init
 * must come first: until then both view models are null and the setter returns without storing
 * anything.
 */
using System;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using CYSADEX.Core;
using CYSADEX.Presentation.Product.ViewModels;

namespace CYSADEX.Presentation.Product.Views
{
    public partial class ProductResultListTypeChoiceView : XtraUserControl
    {
        /// <summary>
        /// Silencer and Cladding read and write the silencers view model; PreFilter and MainFilter
        /// use the filters view model.
        /// </summary>
        public enum FilterType
        {
            Silencer,
            Cladding,
            PreFilter,
            MainFilter
        }

        /// <summary>
        /// Selection index of the cladding choice; 0 is the choice without cladding.
        /// </summary>
        public static class CladdingType
        {
            public const int NoCladding = 0;
        }

        private ProductResultListFilterSilencersViewModel _viewModelSilencers;
        private ProductResultListFilterFilterViewModel _viewModelFilters;
        /// <summary>
        /// Defaults to Silencer before Init, so an early setter call finds the silencers view model
        /// null and does nothing.
        /// </summary>
        private FilterType _filterType;

        public ProductResultListTypeChoiceView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Requires the view model for _filterType to be set: a silencers view model paired with
        /// PreFilter or MainFilter, for example, leaves _viewModelFilters null and the read fails.
        /// </summary>
        private void Init(ITranslatingService translationService)
        {
            int index;
            switch (_filterType)
            {
                case FilterType.Silencer:
                    index = _viewModelSilencers.SilencerSelectedIndex;
                    break;
                case FilterType.Cladding:
                    index = _viewModelSilencers.CladdingSelectedIndex;
                    break;
                case FilterType.PreFilter:
                    index = _viewModelFilters.PreFilterSelectedIndex;
                    break;
                case FilterType.MainFilter:
                    index = _viewModelFilters.MainFilterSelectedIndex;
                    break;
                default:
                    throw new InvalidOperationException();
            }

            groupControlAppliance.Text = translationService.Translate("");
            // Indexes 0 to 2 rely on the three items the designer adds; index 0 is
            // CladdingType.NoCladding.
            radioGroupApplication.Properties.Items[0].Description = translationService.Translate("without");
            radioGroupApplication.Properties.Items[1].Description = translationService.Translate("with");
            radioGroupApplication.Properties.Items[2].Description = translationService.Translate("with and without");

            // Any SelectedIndexChanged raised here writes the same index back to the view model.
            radioGroupApplication.SelectedIndex = index;
        }


        internal void Init(ProductResultListFilterSilencersViewModel viewModel, FilterType filterType)
        {
            _viewModelSilencers = viewModel;
            _filterType = filterType;
            this.Init(viewModel.TranslationService);
        }

        internal void Init(ProductResultListFilterFilterViewModel viewModel, FilterType filterType)
        {
            _viewModelFilters = viewModel;
            _filterType = filterType;
            this.Init(viewModel.TranslationService);
        }

        /// <summary>
        /// The getter reports the radio group, while the setter writes only the view model and does
        /// not move the radio selection.
        /// </summary>
        public int SelectedIndex
        {
            get
            {
                return radioGroupApplication.SelectedIndex;
            }

            set
            {
                switch (_filterType)
                {
                    case FilterType.Cladding:
                        if (_viewModelSilencers == null)
                        {
                            return;
                        }
                        _viewModelSilencers.CladdingSelectedIndex = value;
                        break;
                    case FilterType.Silencer:
                        if (_viewModelSilencers == null)
                        {
                            return;
                        }
                        _viewModelSilencers.SilencerSelectedIndex = value;
                        break;
                    case FilterType.PreFilter:
                        if (_viewModelFilters == null)
                        {
                            return;
                        }
                        _viewModelFilters.PreFilterSelectedIndex = value;

                        break;
                    case FilterType.MainFilter:
                        if (_viewModelFilters == null)
                        {
                            return;
                        }
                        _viewModelFilters.MainFilterSelectedIndex = value;

                        break;
                }
            }
        }

        /// <summary>
        /// Repaints the parent control when focus leaves this one.
        /// </summary>
        private void ProductResultListTypeChoiceView_Leave(object sender, EventArgs e)
        {
            this.Parent.Refresh();
        }

        private void radioGroupApplication_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.SelectedIndex = radioGroupApplication.SelectedIndex;
        }
    }
}
