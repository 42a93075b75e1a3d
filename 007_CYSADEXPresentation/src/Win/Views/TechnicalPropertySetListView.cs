/*
 * Lists technical property sets as a top-down stack of set views, optionally headed by a strategy
 * switch. SetViewModel stores the set-list view model and the strategy view model, binds Text to
 * Caption and builds the stack; every change to the set collection rebuilds it. The label width is
 * measured across the properties of all sets, so labels line up from one set to the next. The
 * strategy row is added only when a strategy view model is present and allows switching.
 * GetControlSizeMin and SetControlSizeMin read and apply a common minimum size over the set views.
 */
namespace CYSADEX.Presentation.Win.Views
{
    using System;
    using System.Collections.Specialized;
    using System.Linq;
    using System.Windows.Forms;
    using System.Drawing;

    using DevExpress.XtraEditors;
    using NLog;

    using Core.Forms;
    using Presentation.Product;
    using Presentation.Product.ViewModels;
    using Controls;

    public partial class TechnicalPropertySetListView : XtraUserControl
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(TechnicalPropertySetListView).FullName);
        TechnicalPropertySetListViewModel _viewModel;
        BindingSource _source;
        /// <summary>
        /// May be null; then, as when CanSwitchStrategy is false, no strategy row is shown.
        /// </summary>
        StrategyChoiceViewModel _strategyChoiceViewModel;
        private System.Drawing.SizeF _txtLabelSizeMin = new System.Drawing.SizeF(30, 0);

        public TechnicalPropertySetListView()
        {
            // This InitializeComponent never assigns components, so the check below creates the
            // container that the DisposerComponent is added to.
            InitializeComponent();

            if (components == null)
                components = new System.ComponentModel.Container();

            components.Add(new DisposerComponent(OnDisposing));
        }

        /// <summary>
        /// This view takes ownership of both view models, and the previous ones are disposed when
        /// replaced. viewModel must not be null; strategyChoiceViewModel may be.
        /// </summary>
        public void SetViewModel(TechnicalPropertySetListViewModel viewModel, StrategyChoiceViewModel strategyChoiceViewModel)
        {
            if (_source != null)
                _source.Dispose();
            if (_viewModel != null)
            {
                _viewModel.TechnicalPropertySetViewModels.CollectionChanged -= TechnicalPropertySetViewModels_CollectionChanged;
                _viewModel.Dispose();
            }
            if (_strategyChoiceViewModel != null)
                _strategyChoiceViewModel.Dispose();

            _viewModel = viewModel;
            _viewModel.TechnicalPropertySetViewModels.CollectionChanged += TechnicalPropertySetViewModels_CollectionChanged;
            _source = new BindingSource { DataSource = _viewModel };

            _strategyChoiceViewModel = strategyChoiceViewModel;

            InitDataBinding();
        }

        private void InitDataBinding()
        {
            // 
            // Data Bindings.
            // 
            this.DataBindings.Clear();
            this.DataBindings.Add("Text", _source, "Caption", false, DefaultDataSourceUpdateMode.Default);
            // Measured before the set views exist, since each set view model receives the width
            // first.
            CalculateLabelMinSize();
            ClearTechnicalPropertySetList();
            // Added before the sets, so it sits at the top of the stack. In a top-down
            // FlowLayoutPanel, DockStyle.Fill stretches it to the width of the widest control in
            // the column.
            if (_strategyChoiceViewModel != null && _strategyChoiceViewModel.CanSwitchStrategy)
            {
                flowLayoutPanelTechnicalPropertySetList.Controls.Add(new StrategyChoiceView(_strategyChoiceViewModel) { Dock = DockStyle.Fill });
            }
            foreach (TechnicalPropertySetViewModel tps in _viewModel.TechnicalPropertySetViewModels)
            {
                tps.LabelSizeMin = _txtLabelSizeMin;
                flowLayoutPanelTechnicalPropertySetList.Controls.Add(new TechnicalPropertySetView(tps));
            }
        }

        /// <summary>
        /// Starts again from (30, 0) and keeps the size of the widest label across every property
        /// of every set; one label serves each set, and a new Graphics is made for each
        /// measurement. Example: labels 40, 55 and 52 wide spread over two sets yield a 55-wide
        /// size.
        /// </summary>
        private void CalculateLabelMinSize()
        {
            _txtLabelSizeMin = new System.Drawing.SizeF(30, 0);
            foreach (TechnicalPropertySetViewModel tps in _viewModel.TechnicalPropertySetViewModels)
            {
                using (txLabel lbl = new txLabel())
                foreach (TechnicalPropertyViewModel tp in tps.TechnicalPropertyViewModels)
                {
                    lbl.Text = tp.DisplayLabelText;
                    SizeF temp;
                    using (Graphics g = lbl.CreateGraphics())
                        temp = g.MeasureString(lbl.Text, lbl.Font);

                    // Only a strictly wider label replaces the size, so on equal widths the
                    // earlier measurement and its height are kept.
                    _txtLabelSizeMin = (temp.Width > _txtLabelSizeMin.Width) ? temp : _txtLabelSizeMin; ;
                }
            }
        }


        public Size GetControlSizeMin()
        {
            Size result = default(Size);
            foreach (TechnicalPropertySetView tpsView in this.flowLayoutPanelTechnicalPropertySetList.Controls.OfType<TechnicalPropertySetView>())
            {
                Size rect = tpsView.SizeTechPropSetGroup;
                // Hidden set views are skipped even when wider. Example: visible widths 200 and
                // 240 with a hidden 300 give 240; no set views give 0×0. The strategy row is never
                // counted.
                result = (rect.Width > result.Width) && tpsView.Visible ? rect : result;
            }
            return result;
        }

        public void SetControlSizeMin(System.Drawing.Size sizeMin)
        {
            // Applies to every set view, hidden ones included; the strategy row keeps its own
            // size.
            foreach (TechnicalPropertySetView tpsView in this.flowLayoutPanelTechnicalPropertySetList.Controls.OfType<TechnicalPropertySetView>())
            {
                tpsView.MinimumSize = sizeMin;
            }
        }

        private void TechnicalPropertySetViewModels_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            Log.Debug(Enum.GetName(typeof(NotifyCollectionChangedAction), e.Action));

            // Every notification, a reset included, rebuilds the panel from the current collection.
            CalculateLabelMinSize();

            flowLayoutPanelTechnicalPropertySetList.Controls.Clear();
            // The strategy row is added again first so it stays on top after a rebuild.
            if (_strategyChoiceViewModel != null && _strategyChoiceViewModel.CanSwitchStrategy)
            {
                flowLayoutPanelTechnicalPropertySetList.Controls.Add(new StrategyChoiceView(_strategyChoiceViewModel) { Dock = DockStyle.Fill });
            }
            foreach (TechnicalPropertySetViewModel tps in _viewModel.TechnicalPropertySetViewModels)
            {
                tps.LabelSizeMin = _txtLabelSizeMin;
                flowLayoutPanelTechnicalPropertySetList.Controls.Add(new TechnicalPropertySetView(tps));
            }
        }

        /// <summary>
        /// The list is copied first because disposing a control removes it from the panel's
        /// Controls, which would change the collection while it is being walked.
        /// </summary>
        private void ClearTechnicalPropertySetList()
        {
            var oldControls = flowLayoutPanelTechnicalPropertySetList.Controls.Cast<Control>().ToList();
            flowLayoutPanelTechnicalPropertySetList.Controls.Clear();
            foreach (Control c in oldControls)
                c.Dispose();
        }

        private void OnDisposing(bool disposing)
        {
            if (disposing)
            {
                if (_viewModel != null)
                {
                    // Unsubscribing before disposing keeps the collection from calling back into
                    // this control once it is torn down.
                    _viewModel.TechnicalPropertySetViewModels.CollectionChanged -= TechnicalPropertySetViewModels_CollectionChanged;
                    _viewModel.Dispose();
                    _viewModel = null;
                }
                if (_source != null)
                {
                    _source.Dispose();
                    _source = null;
                }
                // The strategy view model is only released here; SetViewModel is where a replaced
                // one gets disposed.
                _strategyChoiceViewModel = null;
            }
        }
    }
}
