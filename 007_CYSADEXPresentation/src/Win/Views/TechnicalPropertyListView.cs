/*
 * Builds a top-down list of row controls, one for each technical property view model, and keeps it
 * matched to that collection. SetViewModel stores the view model and read-only flag, binds the
 * control's Text to its Caption and builds the rows; any later change to the collection rebuilds
 * them all. Before a build, the widest label text is measured and the same size is handed to every
 * property so the labels line up. A property with value choices gets a choice view; otherwise the
 * flag picks a read-only or editable view. GetControlSizeMin and SetControlSizeMin let a caller
 * read the widest choice row and give choice rows a common minimum size.
 */
namespace CYSADEX.Presentation.Win.Views
{
    using System;
    using System.Collections.Specialized;
    using System.Drawing;
    using System.Linq;
    using System.Windows.Forms;

    using DevExpress.XtraEditors;
    using NLog;

    using Core.Forms;
    using Presentation.Product;
    using Presentation.Product.ViewModels;
    using Controls;

    public partial class TechnicalPropertyListView : XtraUserControl
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(TechnicalPropertyListView).FullName);
        TechnicalPropertyListViewModel _viewModel;
        BindingSource _source;
        /// <summary>
        /// Only decides between read-only and editable rows; a property with value choices gets a
        /// choice row either way.
        /// </summary>
        bool _readOnly;
        /// <summary>
        /// The label width starts at 30 on each measurement and grows to the widest label.
        /// </summary>
        private System.Drawing.SizeF _txtLabelSizeMin = new System.Drawing.SizeF(30, 0);

        public TechnicalPropertyListView()
        {
            // This InitializeComponent never assigns components, so the check below creates the
            // container that the DisposerComponent is added to.
            InitializeComponent();

            if (components == null)
                components = new System.ComponentModel.Container();

            components.Add(new DisposerComponent(OnDisposing));
        }

        /// <summary>
        /// The view owns the view model it is given: the previous one is unsubscribed and disposed
        /// here, and the current one in OnDisposing. viewModel must not be null.
        /// </summary>
        public void SetViewModel(TechnicalPropertyListViewModel viewModel, bool readOnly)
        {
            if (_source != null)
                _source.Dispose();
            if (_viewModel != null)
            {
                _viewModel.TechnicalPropertyViewModels.CollectionChanged -= TechnicalPropertyViewModels_CollectionChanged;
                _viewModel.Dispose();
            }

            _viewModel = viewModel;
            _viewModel.TechnicalPropertyViewModels.CollectionChanged += TechnicalPropertyViewModels_CollectionChanged;

            _source = new BindingSource { DataSource = _viewModel };

            // Set before InitDataBinding, which reads it when picking row types.
            _readOnly = readOnly;
            InitDataBinding();
        }

        private void InitDataBinding()
        {
            // 
            // Data Bindings.
            // 
            this.DataBindings.Clear();
            // Binds this control's Text to the view model's Caption, without formatting.
            this.DataBindings.Add("Text", _source, "Caption", false, DefaultDataSourceUpdateMode.Default);
            // Measured first because each property's view model receives the result before its row
            // is created.
            CalculateLabelMinSize();
            DisposeRows();
            flowLayoutPanelTechnicalPropertyList.Controls.Clear();
            foreach (TechnicalPropertyViewModel tp in _viewModel.TechnicalPropertyViewModels)
            {
                // Every row gets the same SizeF. Example: labels measuring 42.5, 61.0 and 18.3
                // wide leave a 61.0-wide size, used by all three rows.
                tp.LabelSizeMin = _txtLabelSizeMin;
                Control view;
                if (tp.ValueChoices.Count > 0)
                {
                    view = new TechnicalPropertyChoiceView(tp);
                }
                else if (_readOnly)
                {
                    view = new TechnicalPropertyViewReadonly(tp);
                }
                else
                {
                    view = new TechnicalPropertyView(tp);
                }
                flowLayoutPanelTechnicalPropertyList.Controls.Add(view);
            }
        }

        private void CalculateLabelMinSize()
        {
            _txtLabelSizeMin = new System.Drawing.SizeF(30, 0);
            // The throwaway label supplies the font and a Graphics to measure with; both are
            // disposed when the loop ends, the Graphics first.
            using (txLabel lbl = new txLabel())
            using (Graphics g = lbl.CreateGraphics())
            foreach (TechnicalPropertyViewModel tp in _viewModel.TechnicalPropertyViewModels)
            {
                lbl.Text = tp.DisplayLabelText;
                var temp = g.MeasureString(lbl.Text, lbl.Font);

                // Only a strictly wider text replaces the size, and its height comes with it: from
                // (30, 0), a 25-wide label leaves (30, 0) and a 48×15 one gives (48, 15). An empty
                // collection keeps (30, 0).
                _txtLabelSizeMin = (temp.Width > _txtLabelSizeMin.Width) ? temp : _txtLabelSizeMin;
            }
        }

        public Size GetControlSizeMin()
        {
            Size result = default(Size);
            // Returns the size of the widest choice row; on equal widths the first row is kept. A
            // panel without choice rows gives a 0×0 size.
            foreach (TechnicalPropertyChoiceView tpView in flowLayoutPanelTechnicalPropertyList.Controls.OfType<TechnicalPropertyChoiceView>())
            {
                // Only widths are compared, so the height returned is that of the widest row, not
                // the tallest.
                Size rect = tpView.SizeTechPropGroup;
                result = (rect.Width > result.Width) ? rect : result;
            }
            return result;
        }

        /// <summary>
        /// Rows are rebuilt as new controls on each SetViewModel or collection change, so a minimum
        /// set here must be applied again after those.
        /// </summary>
        public void SetControlSizeMin(System.Drawing.Size sizeMin)
        {
            foreach (TechnicalPropertyChoiceView tpView in this.flowLayoutPanelTechnicalPropertyList.Controls.OfType<TechnicalPropertyChoiceView>())
            {
                tpView.MinimumSize = sizeMin;
            }
        }

        private void DisposeRows()
        {
            // Disposing a control removes it from its parent's Controls, so the loop walks
            // backwards to avoid skipping rows.
            for (int i = flowLayoutPanelTechnicalPropertyList.Controls.Count - 1; i >= 0; i--)
                flowLayoutPanelTechnicalPropertyList.Controls[i].Dispose();
        }

        private void TechnicalPropertyViewModels_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            Log.Debug(Enum.GetName(typeof(NotifyCollectionChangedAction), e.Action));

            // Every action, whether Add, Remove or Reset, remeasures the labels and rebuilds all
            // rows from the current collection.
            CalculateLabelMinSize();
            flowLayoutPanelTechnicalPropertyList.Controls.Clear();
            foreach (TechnicalPropertyViewModel tp in _viewModel.TechnicalPropertyViewModels)
            {
                tp.LabelSizeMin = _txtLabelSizeMin;
                Control view;
                if (tp.ValueChoices.Count > 0)
                {
                    view = new TechnicalPropertyChoiceView(tp);
                }
                else if (_readOnly)
                {
                    view = new TechnicalPropertyViewReadonly(tp);
                }
                else
                {
                    view = new TechnicalPropertyView(tp);
                }
                flowLayoutPanelTechnicalPropertyList.Controls.Add(view);
            }
        }

        private void OnDisposing(bool disposing)
        {
            if (disposing)
            {
                if (_viewModel != null)
                {
                    // Unsubscribing first keeps the collection from calling back into this control
                    // once it is torn down.
                    _viewModel.TechnicalPropertyViewModels.CollectionChanged -= TechnicalPropertyViewModels_CollectionChanged;
                    _viewModel.Dispose();
                    _viewModel = null;
                }
                if (_source != null)
                {
                    _source.Dispose();
                    _source = null;
                }
            }
        }
    }
}
