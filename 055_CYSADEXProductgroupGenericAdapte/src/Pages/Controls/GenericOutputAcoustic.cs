/*
 * Hosts an acoustic result list inside a single tab of a borderless group control and drives it
 * from a view model built for the product handed to SetData. SetData must run before
 * HasGridContent or HasDiagramm, because both read the view model. Each SetData call swaps in a
 * new AcousticResultListViewModel, moves the Calculated subscription to it and re-raises that
 * event as this control's Calculated. A DisposerComponent in the components container runs
 * OnDisposing when the container is disposed, which detaches and disposes the current view model.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraCharts;
using DevExpress.XtraEditors;
using CYSADEX.Core;
using CYSADEX.Core.Forms;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Productgroup.GenericAdapter.Data;
using DevExpress.XtraLayout;
using DevExpress.XtraLayout.Utils;
using CommonServiceLocator;
using CYSADEX.Common.Enums;
using DevExpress.XtraCharts.Designer;
using CYSADEX.Presentation.Product.ViewModels;


namespace CYSADEX.Productgroup.GenericAdapter.Pages.Controls
{
    public partial class GenericOutputAcoustic : XtraUserControl
    {
        private static readonly string CAPTION = "Acoustic results";
        /// <summary>
        /// Strategy ids, compared with the ToString form of the product's StrategyId, for which
        /// HasDiagramm reports false whatever the view model says.
        /// </summary>
        private List<string> _noDiagramList = new List<string>()
        {
            "e8e5cfa4-bc32-4fc4-a95c-fac3d5c85873"
            ,"947a6dde-93bc-475e-b6ea-a30aeebf1742"
            ,"d436cdd0-4529-4830-9120-f6582179ad09"
        };
        private IProduct _business;
        private AcousticResultListViewModel _viewModel;

        bool _Disposed;
        public event EventHandler<EventArgs> Calculated;
        public GenericOutputAcoustic()
        {
            InitializeComponent();
			// InitializeComponent never creates the container, so it is built here; the designer's
			// Dispose then disposes it, which invokes OnDisposing through the registered
			// DisposerComponent.
			if (components == null)
			{
				components = new System.ComponentModel.Container();
			}
			// Disposable Objects
			components.Add(new DisposerComponent(OnDisposing));
        }
        /// <summary>
        /// data and data.Business must be non-null; the product is stored first because
        /// SetViewModel builds the new view model from it.
        /// </summary>
        public void SetData(GenericProductData data)
        {
            _business = data.Business;
            SetViewModel();
            InitControls();
        }
        private void SetViewModel()
        {
            // The previous model is disposed only after the list view has been switched to the new
            // one, so the view is not left holding a disposed model during the swap.
            var oldViewModel = _viewModel;
            if (_viewModel != null)
            {
                // Unsubscribing first keeps the old model from raising Calculated through this
                // control after it is replaced.
                _viewModel.Calculated -= _viewModel_Calculated;
            }
            _viewModel = new AcousticResultListViewModel(_business, CAPTION);
            _viewModel.Calculated += _viewModel_Calculated;
            GenericOutputAcousticAcousticResultListView.SetViewModel(_viewModel);
            oldViewModel?.Dispose();
        }
        private void _viewModel_Calculated(object sender, EventArgs e)
        {
            Calculated?.Invoke(this, e);
        }
        private void InitControls()
        {
            var langSvc = ServiceLocator.Current.GetInstance<ITranslatingService>();

            groupControl1.Text = langSvc.Translate(CAPTION);

            // The tab caption depends on the view model's HasPressureDrop; both possible strings
            // go through the translator.
            xtraTabPageAcousticData.Text = langSvc.Translate(_viewModel.HasPressureDrop ? "Sound power level/Pressure drop" : "Acoustic Data");
        }
        public bool HasGridContent()
        {
            // Requires SetData to have run, since _viewModel is null until then.
            return _viewModel.HasRowItems;
        }
        public bool HasDiagramm()
        {
            // Both checks must pass: the view model must report a diagram and the product's
            // strategy must not be in _noDiagramList.
            return _viewModel.HasDiagramm && !_noDiagramList.Contains(_business.StrategyId.ToString());
        }
        private void OnDisposing(bool disposing)
        {
            if (_Disposed)
            {
                return;
            }
            if (disposing)
            {
                // Dispose managed objects
                if (_viewModel != null)
                {
                    _viewModel.Calculated -= _viewModel_Calculated;
                    _viewModel.Dispose();
                    _viewModel = null;
                }
                if (_business != null)
                {
                    _business = null;
                }

            }
            _Disposed = true;
        }
        public void RemoveChartControl()
        {
            // Removes the first tab page whose Tag equals the chart marker; the designer's only
            // page has no Tag set.
            xtraTabControlAcoustics.TabPages.Remove(xtraTabControlAcoustics.TabPages.FirstOrDefault(x => x.Tag == "chartControl"));
        }

    }
}
