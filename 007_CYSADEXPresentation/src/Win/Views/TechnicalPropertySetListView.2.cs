using CYSADEX.Core.Forms;
using CYSADEX.Presentation.Product;
using CYSADEX.Presentation.Product.ViewModels;
using CYSADEX.Presentation.Win.Controls;
using NLog;
using System;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace CYSADEX.Presentation.Win.Views
{
    /// <summary>
    /// Affiche les ensembles de propriétés techniques ainsi que leur titre
    /// </summary>
    public partial class TechnicalPropertySetListView : DevExpress.XtraEditors.XtraUserControl
    {
        private static readonly Logger Log = LogManager.GetLogger(typeof(TechnicalPropertySetListView).FullName);

        private TechnicalPropertySetListViewModel _viewModel = null;
        private BindingSource _source;
        private StrategyChoiceViewModel _strategyChoiceViewModel = null;

        private SizeF _txtLabelSizeMin = new SizeF(30, 0);

        public TechnicalPropertySetListView()
        {
            InitializeComponent();
            // The designer may leave components null, so a container is created to hold the
            // disposer that calls OnDisposing.
            if (this.components == null)
            {
                this.components = new System.ComponentModel.Container();
            }
            this.components.Add(new DisposerComponent(OnDisposing));
        }

        #region Binding

        /// <summary>
        /// Affecte un view model
        /// </summary>
        public void SetViewModel(TechnicalPropertySetListViewModel viewModel, StrategyChoiceViewModel strategyChoiceViewModel)
        {
            // On détruit les anciens binding
            _source?.Dispose();

            if (_viewModel != null)
            {
                _viewModel.TechnicalPropertySetViewModels.CollectionChanged -= TechnicalPropertySetViewModels_CollectionChanged;
                _viewModel.Dispose();
            }
            _strategyChoiceViewModel?.Dispose();


            _viewModel = viewModel;
            _viewModel.TechnicalPropertySetViewModels.CollectionChanged += TechnicalPropertySetViewModels_CollectionChanged;
            _source = new BindingSource
            {
                DataSource = _viewModel
            };
            _strategyChoiceViewModel = strategyChoiceViewModel;
            InitDataBinding();
        }
        /// <summary>
        /// Initialise le data binding.
        /// </summary>
        private void InitDataBinding()
        {
            // Clearing first keeps repeated calls from adding a second Text binding, which would
            // throw.
            DataBindings.Clear();
            this.DataBindings.Add("Text", this._source, nameof(TechnicalPropertySetListViewModel.Caption), false, DefaultDataSourceUpdateMode.Default);

            // calcul la taille min du label pour pouvoir les aligner entre eux
            CalculateLabelMinSize();

            foreach (var oldControl in this.flowLayoutPanelTechnicalPropertySetList.Controls.Cast<Control>().ToList())
            {
                oldControl.Dispose();
            }
            this.flowLayoutPanelTechnicalPropertySetList.Controls.Clear();

            // la strategie de calcul (si la zone est affichée avant les groupes de PT)
            if (_strategyChoiceViewModel != null && _strategyChoiceViewModel.CanSwitchStrategy)
            {
                StrategyChoiceView strategyChoiceView = new StrategyChoiceView(_strategyChoiceViewModel);
                strategyChoiceView.Dock = DockStyle.Fill;
                this.flowLayoutPanelTechnicalPropertySetList.Controls.Add(strategyChoiceView);
            }

            // les groupes de PT
            foreach (var vm in _viewModel.TechnicalPropertySetViewModels)
            {
                // Each group gets the widest label width across all groups, so labels line up from
                // one group to the next.
                vm.LabelSizeMin = _txtLabelSizeMin;

                TechnicalPropertySetView pst = new TechnicalPropertySetView(vm);
                this.flowLayoutPanelTechnicalPropertySetList.Controls.Add(pst);
            }
        }

        /// <summary>
        /// calcul la taille du lab à afficher afin d'aligner tous les libellés des controls pxTechnicalPropertyView
        /// </summary>
        private void CalculateLabelMinSize()
        {
            _txtLabelSizeMin = new SizeF(30, 0);
            //pour la taille seulement on utilise un txTitle
            foreach (var tp in _viewModel.TechnicalPropertySetViewModels)
            {
                using (var txTitle = new Controls.txLabel())
                foreach (var item in tp.TechnicalPropertyViewModels)
                {
                    txTitle.Text = item.DisplayLabelText;
                    SizeF sizeText;
                    using (Graphics graphics = txTitle.CreateGraphics())
                        sizeText = graphics.MeasureString(txTitle.Text, txTitle.Font);

                    _txtLabelSizeMin = (sizeText.Width > _txtLabelSizeMin.Width) ? sizeText : _txtLabelSizeMin;

                }
            }
        }

        /// <summary>
        /// Gives the min size of the control, to align it with other control of same kind
        /// </summary>
        public Size GetControlSizeMin()
        {
            Size controlSizeMin = new Size();
            
            //calcul in view
            foreach (TechnicalPropertySetView item in this.flowLayoutPanelTechnicalPropertySetList.Controls.OfType<TechnicalPropertySetView>())
            {
                var sizeControl = item.SizeTechPropSetGroup;

                // Hidden groups are ignored, so they do not widen the visible ones; an empty size
                // is returned when none are visible.
                controlSizeMin = (sizeControl.Width > controlSizeMin.Width && item.Visible)? sizeControl : controlSizeMin;
            }

            return controlSizeMin;
        }

        /// <summary>
        /// Set the min size of the control, to align it with other control of same kind
        /// </summary>
        public void SetControlSizeMin(Size sizeMin)
        {
            //affectation in view
            foreach (TechnicalPropertySetView item in this.flowLayoutPanelTechnicalPropertySetList.Controls.OfType<TechnicalPropertySetView>())
            {
                item.MinimumSize = sizeMin;
            }
        }

        /// <summary>
        /// Prise en compte des changements de la liste des ensembles de propriétés techniques
        /// </summary>
        private void TechnicalPropertySetViewModels_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            Log.Debug("{0}", Enum.GetName(typeof(NotifyCollectionChangedAction), e.Action));
            if (e.Action == NotifyCollectionChangedAction.Reset)
            {
                return;
            }

            flowLayoutPanelTechnicalPropertySetList.Controls.Clear();

            // la strategie de calcul (si la zone est affichée avant les groupes de PT)
            if (_strategyChoiceViewModel != null && _strategyChoiceViewModel.CanSwitchStrategy)
            {
                StrategyChoiceView strategyChoiceView = new StrategyChoiceView(_strategyChoiceViewModel);
                strategyChoiceView.Dock = DockStyle.Fill;
                this.flowLayoutPanelTechnicalPropertySetList.Controls.Add(strategyChoiceView);
            }
            foreach (var vm in _viewModel.TechnicalPropertySetViewModels)
            {
                TechnicalPropertySetView pst = new TechnicalPropertySetView(vm);
                flowLayoutPanelTechnicalPropertySetList.Controls.Add(pst);
            }
            
        }
        /// <summary>
        /// The strategy view model is only released, not disposed, on disposal; it is disposed when
        /// SetViewModel replaces it.
        /// </summary>
        private void OnDisposing(bool disposing)
        {
            if (disposing)
            {
                if (_viewModel != null)
                {
                    _viewModel.TechnicalPropertySetViewModels.CollectionChanged -= TechnicalPropertySetViewModels_CollectionChanged;
                    _viewModel.Dispose();
                    _viewModel = null;
                }
                _source?.Dispose();
                _source = null;

                _strategyChoiceViewModel = null;
            }
        }
        #endregion
    }
}
