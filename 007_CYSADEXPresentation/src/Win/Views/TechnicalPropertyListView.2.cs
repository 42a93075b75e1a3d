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
    /// Affiche un ensemble de propriété technique ainsi que son titre
    /// </summary>
    public partial class TechnicalPropertyListView : DevExpress.XtraEditors.XtraUserControl
    {
        private static readonly Logger Log = LogManager.GetLogger(typeof(TechnicalPropertyListView).FullName);

        private TechnicalPropertyListViewModel _viewModel = null;
        private BindingSource _source;
        private SizeF _txtLabelSizeMin = new SizeF(30, 0);

        /// <summary>
        /// Indique si les PT sont en lecture seule
        /// </summary>
        private bool _readOnly = false;


        public TechnicalPropertyListView()
        {
            InitializeComponent();
            // Same as the other views: components may be null after InitializeComponent, and the
            // disposer needs a container to be called on disposal.
            if (this.components == null)
            {
                this.components = new System.ComponentModel.Container();
            }
            this.components.Add(new DisposerComponent(OnDisposing));
        }

        #region Binding

        /// <summary>
        /// Affecte une view model
        /// </summary>
        /// <param name="viewModel">le view model des propriétés techniques</param>
        /// <param name="readOnly">indique si les PT sont en lecture seule</param>
        public void SetViewModel(TechnicalPropertyListViewModel viewModel, bool readOnly)
        {
            // On détruit les anciens binding
            _source?.Dispose();


            if (_viewModel != null)
            {
                _viewModel.TechnicalPropertyViewModels.CollectionChanged -= TechnicalPropertyViewModels_CollectionChanged;
                _viewModel.Dispose();
            }


            _viewModel = viewModel;
            _viewModel.TechnicalPropertyViewModels.CollectionChanged += TechnicalPropertyViewModels_CollectionChanged;
            _source = new BindingSource
            {
                DataSource = _viewModel
            };
            _readOnly = readOnly;
            InitDataBinding();
        }
        /// <summary>
        /// Initialise le data binding.
        /// </summary>
        private void InitDataBinding()
        {
            // Clearing first keeps repeated SetViewModel calls from adding a second Text binding,
            // which would throw.
            DataBindings.Clear();

            this.DataBindings.Add("Text", this._source, nameof(TechnicalPropertyListViewModel.Caption), false, DefaultDataSourceUpdateMode.Default);
            // calcul la taille min du label pour pouvoir les aligner entre eux
            CalculateLabelMinSize();
            foreach (var oldControl in this.flowLayoutPanelTechnicalPropertyList.Controls.Cast<Control>().ToList())
            {
                oldControl.Dispose();
            }
            this.flowLayoutPanelTechnicalPropertyList.Controls.Clear();
            foreach (var vm in _viewModel.TechnicalPropertyViewModels)
            {
                // Every property gets the same minimum label width so the labels line up, for
                // example labels of 40 and 72 pixels both get 72.
                vm.LabelSizeMin = _txtLabelSizeMin;

                

                Control control;
                // A property with choices always gets a choice list, even when the view is
                // read-only.
                if (vm.ValueChoices.Count > 0)
                {
                    // afficher un combobox
                    control = new TechnicalPropertyChoiceView(vm);
                }
                else
                {
                    if (_readOnly)
                    {
                        //affichage en lecture seule
                        control = new TechnicalPropertyViewReadonly(vm);
                    }
                    else
                    {
                        control = new TechnicalPropertyView(vm);
                    }
                }
                this.flowLayoutPanelTechnicalPropertyList.Controls.Add(control);
            }
        }

        /// <summary>
        /// calcul la taille du lab à afficher afin d'aligner tous les libellés des controles TechnicalPropertyView
        /// </summary>
        private void CalculateLabelMinSize()
        {


            _txtLabelSizeMin = new SizeF(30, 0);
            //pour la taille seulement on utilise un txTitle
            using (var txTitle = new Controls.txLabel())
            {
                foreach (var item in _viewModel.TechnicalPropertyViewModels)
                {
                    txTitle.Text = item.DisplayLabelText;
                    // Each CreateGraphics call returns a new Graphics object for the measuring label.
                    using (Graphics graphics = txTitle.CreateGraphics())
                    {
                        SizeF sizeText = graphics.MeasureString(txTitle.Text, txTitle.Font);

                        _txtLabelSizeMin = (sizeText.Width > _txtLabelSizeMin.Width) ? sizeText : _txtLabelSizeMin;
                    }
                }
            }
        }

        /// <summary>
        /// Gives the min size of the control pxTechnicalProperty..., to align it with other control of same kind
        /// </summary>
        public Size GetControlSizeMin()
        {
            Size controlSizeMin = new Size();

            //calcul in view
            foreach (TechnicalPropertyChoiceView item in this.flowLayoutPanelTechnicalPropertyList.Controls.OfType<TechnicalPropertyChoiceView>())
            {
                var sizeControl = item.SizeTechPropGroup;

                controlSizeMin = (sizeControl.Width > controlSizeMin.Width)? sizeControl : controlSizeMin;
            }

            return controlSizeMin;
        }

        /// <summary>
        /// Set the min size of the control pxTechnicalProperty..., to align it with other control of same kind
        /// </summary>
        public void SetControlSizeMin(Size sizeMin)
        {
            //affectation in view
            foreach (TechnicalPropertyChoiceView item in this.flowLayoutPanelTechnicalPropertyList.Controls.OfType<TechnicalPropertyChoiceView>())
            {
                item.MinimumSize = sizeMin;
            }
        }
        /// <summary>
        /// Prise en compte des changements de la liste des ensembles de propriétés techniques
        /// </summary>
        private void TechnicalPropertyViewModels_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            Log.Debug("{0}", Enum.GetName(typeof(NotifyCollectionChangedAction), e.Action));

            CalculateLabelMinSize();
            this.flowLayoutPanelTechnicalPropertyList.Controls.Clear();
            foreach (var vm in _viewModel.TechnicalPropertyViewModels)
            {
                vm.LabelSizeMin = _txtLabelSizeMin;
                Control control;
                if (vm.ValueChoices.Count > 0)
                {
                    // afficher une combox
                    control = new TechnicalPropertyChoiceView(vm);
                }
                else
                {
                    if (_readOnly)
                    {
                        //affichage en lecture seule
                        control = new TechnicalPropertyViewReadonly(vm);
                    }
                    else
                    {
                        control = new TechnicalPropertyView(vm);
                    }
                }
                this.flowLayoutPanelTechnicalPropertyList.Controls.Add(control);
            }
        }
        /// <summary>
        /// Disposes the view model this view was given ownership of in SetViewModel.
        /// </summary>
        private void OnDisposing(bool disposing)
        {
            if (disposing)
            {
                if (_viewModel != null)
                {
                    _viewModel.TechnicalPropertyViewModels.CollectionChanged -= TechnicalPropertyViewModels_CollectionChanged;
                    _viewModel.Dispose();
                    _viewModel = null;
                }
                _source?.Dispose();
                _source = null;
            }
        }
        #endregion
    }
}
