/*
 * Shows all technical properties of a product's business object in a captioned list view, and
 * keeps that view current. SetData moves the PropertyChanged subscription to the new business
 * object, builds a TechnicalPropertyListViewModel for it, and translates the group caption. A
 * later StrategyId change rebuilds the view model. Cleanup releases the view model and the
 * subscription once, through a disposer held in the component container.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CommonServiceLocator;
using DevExpress.XtraEditors;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.Forms;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Presentation.Product;
using CYSADEX.Presentation.Product.ViewModels;
using CYSADEX.Productgroup.GenericAdapter;
using CYSADEX.Productgroup.GenericAdapter.Data;

namespace CYSADEX.Productgroup.GenericAdapter.Pages.Controls
{
    public partial class GenericDebugOutput : XtraUserControl
    {
        #region private members

        /// <summary>
        /// Used both as the view model caption and as the key passed to the translating service.
        /// </summary>
        private static readonly string CAPTION = "All Properties";

        private IProduct _business;
        private TechnicalPropertyListViewModel _viewModel;
        #endregion

        public GenericDebugOutput()
        {
            // The designer code leaves components null, so the container is created here before
            // the disposer is added.
            InitializeComponent();

            //134751+138374 => Dispose for Designer and Controls
            if (components == null) components = new System.ComponentModel.Container();
            // OnDisposing is handed to a DisposerComponent kept in components, so it is tied to
            // the components.Dispose call in Dispose below.
            components.Add(new DisposerComponent(OnDisposing));

        }

        #region public functions
        public void AdaptWidth(Size minSize)
        {
            GenericOutputTechnicalPropertyListView.SetControlSizeMin(minSize);
        }

        public Size GetMinSize()
        {
            return GenericOutputTechnicalPropertyListView.GetControlSizeMin();
        }

        /// <summary>
        /// data and data.Business must be non-null, because the handler is attached without a
        /// check.
        /// </summary>
        public void SetData(GenericProductData data)
        {
            // Detaching from the previous business object first stops a replaced object from still
            // triggering rebuilds of this view.
            if (_business != null)
            {
                _business.PropertyChanged -= Business_PropertyChanged;
            }
            _business = data.Business;
            _business.PropertyChanged += Business_PropertyChanged;
            SetViewModel();
            InitControls();
        }
        #endregion public functions

        #region private functions

        private void SetViewModel()
        {
            _viewModel = new TechnicalPropertyListViewModel(_business, CAPTION);
            GenericOutputTechnicalPropertyListView.SetViewModel(_viewModel, true);
        }

        private void InitControls()
        {
            ITranslatingService ts = ServiceLocator.Current.GetInstance<ITranslatingService>();
            OutputGrpCtrl.Text = ts.Translate(CAPTION);
        }

        /// <summary>
        /// Only a StrategyId change rebuilds the view model; every other property change is ignored
        /// here.
        /// </summary>
        private void Business_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == "StrategyId")
            {
                SetViewModel();
            }
        }

        private bool _Disposed;

        private void OnDisposing(bool disposing)
        {
            // The flag makes the cleanup run at most once, even if disposal is reached more than
            // once.
            if (_Disposed)
                return;
            if (disposing)
            {
                if (_viewModel != null)
                {
                    _viewModel.Dispose();
                    _viewModel = null;
                }
                if (_business != null)
                {
                    _business.PropertyChanged -= Business_PropertyChanged;
                    _business = null;
                }
            }
            _Disposed = true;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion private functions
    }
}
