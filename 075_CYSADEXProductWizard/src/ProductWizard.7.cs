/*
 * Loads the wizard's lookup tables from repositories resolved through the service locator, then
 * narrows them into the series and order-code option structures that fit the current order code.
 * StartCalculation sets Helper from WizardOrderCode and then runs Evaluate, which must find Helper
 * already set. Evaluate reloads every table on each call, derives relevant signatures from the
 * selection criteria and feeds them to the helper. The results are left in SuitableSeriesList and
 * PartOptionVariance. StopCalculation asks the helper and the background worker to cancel.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Threading;
using CommonServiceLocator;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.ProductWizard
{
    public partial class ProductWizard
    {
        #region private members
        private ProductWizardHelper _helper;
        private ProductWizardData _productWizardData;
        private IOrderCode _wizardOrderCode;

        private List<SearchOCStructure> _partOptionVariance;
        private List<string> _suitableSeriesList;

        /// <summary>
        /// Static, so one list is shared by every ProductWizard instance.
        /// </summary>
        private static List<ResultData> resultTempSaved;
        #endregion

        public List<Thread> _threadList;
        private List<SearchData> _search1Data2calculate;
        private List<SearchData> typesResultList;
        private BackgroundWorker _worker;


        #region public members

        public ProductWizardData ProductWizardData { get => _productWizardData; set => _productWizardData = value; }

        public IOrderCode WizardOrderCode { get => _wizardOrderCode; set => _wizardOrderCode = value; }
        public ProductWizardHelper Helper { get { return _helper; } set { _helper = value; } }
        public List<SearchOCStructure> PartOptionVariance { get => _partOptionVariance; set => _partOptionVariance = value; }
        public List<string> SuitableSeriesList { get => _suitableSeriesList; set => _suitableSeriesList = value; }
        public List<Thread> ThreadList { get => _threadList; set => _threadList = value; }



        #endregion

        public event EventHandler<DataTable> CalculationCompleted;

        public event EventHandler<DataTable> CalculationCancelled;

        public ConcurrentDictionary<string, IProduct> Evaluate(IOrderCode currentOrderCode)
        {
            // The setter is public, so the data holder may have been replaced with null since
            // construction.
            if (ProductWizardData == null) ProductWizardData = new ProductWizardData();
            // Each call overwrites all eight datasets, so every evaluation works on freshly loaded
            // data.
            GetDataFromRepository();
            // Only a second reference to the caller's object; nothing is copied.
            var deserializedOrderCode = currentOrderCode;
            Helper.CurrentWizardOrderCode = deserializedOrderCode;
            // Computed first because both the series intersection and the option-structure build
            // below depend on these signatures.
            var relevantSignatures = Helper.GetRelevantSignatures(ProductWizardData.SelectionCriteriaData);
            List<string> candidatesSeriesList = new List<string>();
            // Starts at index 0 with an empty candidate list passed by ref. The helper may fill or
            // replace that list, but this method does not read it afterwards.
            SuitableSeriesList = Helper.BuildSeriesIntersection(0, relevantSignatures, ProductWizardData.SearchTypesData, ref candidatesSeriesList);
            PartOptionVariance = Helper.BuildTargetOCStructure(relevantSignatures, ProductWizardData.SearchOCstructureData, ProductWizardData.SearchOptionsData);
            return null;
        }


        /// <summary>
        /// Helper is not created here, so Evaluate cannot run until Helper is assigned, as
        /// StartCalculation does.
        /// </summary>
        public ProductWizard()
        {
            ProductWizardData = new ProductWizardData();
            this.ThreadList = new List<Thread>();
        }

        /// <summary>
        /// ServiceLocator.Current must be configured with all eight repository types before this
        /// runs, or resolution fails.
        /// </summary>
        private void GetDataFromRepository()
        {
            IProductWizardSelectionCriteriaRepository productWizardSelectionCriteriaRepository = ServiceLocator.Current.GetInstance<IProductWizardSelectionCriteriaRepository>();
            ProductWizardData.SelectionCriteriaData = productWizardSelectionCriteriaRepository.GetAll();

            var productWizardSearchOptionsRepository = ServiceLocator.Current.GetInstance<IProductWizardSearchOptionsRepository>();
            ProductWizardData.SearchOptionsData = productWizardSearchOptionsRepository.GetAll();

            var productWizardSearchOCstructureRepository = ServiceLocator.Current.GetInstance<IProductWizardSearchOCstructureRepository>();
            ProductWizardData.SearchOCstructureData = productWizardSearchOCstructureRepository.GetAll();
            var productWizardSearchTypesRepository = ServiceLocator.Current.GetInstance<IProductWizardSearchTypesRepository>();
            ProductWizardData.SearchTypesData = productWizardSearchTypesRepository.GetAll();

            var productWizardSearch_1_TypesRepository = ServiceLocator.Current.GetInstance<IProductWizardSearch_1_TypesRepository>();
            ProductWizardData.Search_1_TypesData = productWizardSearch_1_TypesRepository.GetAll();

            var productWizardSearch_2_UnitVariantsRepository = ServiceLocator.Current.GetInstance<IProductWizardSearch_2_UnitVariantsRepository>();
            ProductWizardData.Search_2_UnitVariantsData = productWizardSearch_2_UnitVariantsRepository.GetAll();


            var productWizardSearch_3_ControlComponentsRepository = ServiceLocator.Current.GetInstance<IProductWizardSearch_3_ControlComponentsRepository>();
            ProductWizardData.Search_3_ControlComponentsData = productWizardSearch_3_ControlComponentsRepository.GetAll();

            var productWizardSearch_SilencerVariantsRepository = ServiceLocator.Current.GetInstance<IProductWizardSearch_SilencerVariantsRepository>();
            ProductWizardData.SilencerVariantsData = productWizardSearch_SilencerVariantsRepository.GetAll();

        }

        /// <summary>
        /// The object parameter fits a thread-start delegate. Passing anything other than a
        /// ProductWizard throws InvalidCastException at the cast.
        /// </summary>
        public static void StartCalculation(object wizardObject)
        {
            ProductWizard productWizard = (ProductWizard)wizardObject;
            // A new helper is built before Evaluate on every start, so state from an earlier run
            // does not carry over.
            productWizard.Helper = new ProductWizardHelper(productWizard.WizardOrderCode);
            productWizard.Evaluate(productWizard.WizardOrderCode);
        }

        /// <summary>
        /// The helper is told to stop before the worker's cancellation is requested. CancelAsync
        /// throws unless the worker supports cancellation.
        /// </summary>
        public void StopCalculation()
        {
            _helper.StopCalculation();
            _worker.CancelAsync();
        }



    }
}
