/*
 * Loads the product-wizard reference tables through service-located repositories. From them it
 * derives the series that suit an order code and the part/option structure to search.
 * StartCalculation is the entry point: it creates a helper bound to the wizard's order code and
 * runs Evaluate. Evaluate first refreshes every table in ProductWizardData, then asks the helper
 * for the relevant signatures, the series intersection and the target structure, keeping these on
 * SuitableSeriesList and PartOptionVariance. StopCalculation forwards a stop to the helper and
 * then requests cancellation of the background worker.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading;
using NLog;
using System.Collections.Concurrent;
using System.ComponentModel;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Settings;
using CYSADEX.Data.DataAccess.Interfaces;
using CommonServiceLocator;

namespace CYSADEX.ProductWizard
{
    public partial class ProductWizard
    {
        private ProductWizardHelper _helper;

        private ProductWizardData _productWizardData;

        private IOrderCode _wizardOrderCode;

        private List<SearchOCStructure> _partOptionVariance;

        private List<string> _suitableSeriesList;

        /// <summary>
        /// Static, so one list is shared by every ProductWizard instance in the process.
        /// </summary>
        private static List<ResultData> resultTempSaved = new List<ResultData>();

        public List<Thread> _threadList;

        private List<SearchData> _search1Data2calculate;

        private List<SearchData> typesResultList = new List<SearchData>();

        private BackgroundWorker _worker;

        public ProductWizardData ProductWizardData
        {
            get
            {
                return _productWizardData;
            }
            set
            {
                _productWizardData = value;
            }
        }

        public IOrderCode WizardOrderCode
        {
            get
            {
                return _wizardOrderCode;
            }
            set
            {
                _wizardOrderCode = value;
            }
        }

        public ProductWizardHelper Helper
        {
            get
            {
                return _helper;
            }

            set
            {
                _helper = value;
            }
        }

        public List<SearchOCStructure> PartOptionVariance
        {
            get
            {
                return _partOptionVariance;
            }

            set
            {
                _partOptionVariance = value;
            }
        }

        public List<string> SuitableSeriesList
        {
            get
            {
                return _suitableSeriesList;
            }

            set
            {
                _suitableSeriesList = value;
            }
        }

        public List<Thread> ThreadList
        {
            get
            {
                return _threadList;
            }

            set
            {
                _threadList = value;
            }
        }

        /// <summary>
        /// The variant filter code: unit variants whose filter is this code (or lists it) are
        /// searched beside those for all types, the code it starts with ("04.012.A").
        /// </summary>
        public string SelectedFilter { get; set; } = "04.012.A";

        /// <summary>
        /// Creates an empty data container and an empty thread list, but Helper stays null, so
        /// Evaluate fails until Helper is assigned, as StartCalculation does.
        /// </summary>
        public ProductWizard()
        {
            this.ProductWizardData = new ProductWizardData();
            ThreadList = new List<Thread>();
        }

        public event EventHandler<DataTable> CalculationCompleted;

        public event EventHandler<DataTable> CalculationCancelled;

        /**
		 * Service method to evaluate data needed for the ProductWizard:
		 * get data from DB, build the suitable series and the part/option structure
		 */
        public ConcurrentDictionary<string, IProduct> Evaluate(IOrderCode currentOrderCode)
        {
            // ProductWizardData has a public setter and may have been set to null, while the
            // loader writes into it directly, so it is recreated here.
            if (this.ProductWizardData == null)
            {
                this.ProductWizardData = new ProductWizardData();
            }

            // Tables are reloaded on every call, so each evaluation uses the current database
            // state and overwrites the tables of the previous run.
            GetDataFromRepository();

            IOrderCode orderCode = currentOrderCode;
            // The helper needs the order code before the signature and structure steps run.
            this.Helper.CurrentWizardOrderCode = orderCode;
            List<string> sa1SignatureList = this.Helper.GetRelevantSignatures(this.ProductWizardData.SelectionCriteriaData); // step SA1 do not change the name, it is used to debug!!!
            // The series step receives this list by ref; nothing keeps it after Evaluate returns.
            List<string> sa1bSignatureList = new List<string>(); // step SA1b helper list
            // Uses the SA1 signatures and the search-types table, and its result replaces
            // SuitableSeriesList.
            this.SuitableSeriesList = this.Helper.BuildSeriesIntersection(0, sa1SignatureList, this.ProductWizardData.SearchTypesData, ref sa1bSignatureList); // step SA2 - do not change the name, it is used to debug!!!
            // Works from the same SA1 signatures, not the SA1b list, together with the structure
            // and options tables; the result replaces PartOptionVariance.
            this.PartOptionVariance = this.Helper.BuildTargetOCStructure(sa1SignatureList, this.ProductWizardData.SearchOCstructureData, this.ProductWizardData.SearchOptionsData);

            return null;
        }

        /**
		 * Read data from the database
		 */
         private void GetDataFromRepository()
        {
            // Wizard selection criteria data
            IProductWizardSelectionCriteriaRepository selectionCriteriaRepository = ServiceLocator.Current.GetInstance<IProductWizardSelectionCriteriaRepository>();
            // ServiceLocator.Current needs a locator provider set before the first call. Each
            // repository's GetAll result then replaces the matching property on ProductWizardData.
            this.ProductWizardData.SelectionCriteriaData = selectionCriteriaRepository.GetAll();

            // Inputs (attributes) to evaluate (search options)
            IProductWizardSearchOptionsRepository searchOptionsRepository = ServiceLocator.Current.GetInstance<IProductWizardSearchOptionsRepository>();
            this.ProductWizardData.SearchOptionsData = searchOptionsRepository.GetAll();

            // Part/options structure
            IProductWizardSearchOCstructureRepository searchOCstructureRepository = ServiceLocator.Current.GetInstance<IProductWizardSearchOCstructureRepository>();
            this.ProductWizardData.SearchOCstructureData = searchOCstructureRepository.GetAll();

            IProductWizardSearchTypesRepository searchTypesRepository = ServiceLocator.Current.GetInstance<IProductWizardSearchTypesRepository>();
            this.ProductWizardData.SearchTypesData = searchTypesRepository.GetAll();

            // The search-step tables for types, unit variants, control components and silencers
            // are loaded as well, although Evaluate passes only selection criteria, types,
            // structure and options to the helper; these stay on ProductWizardData.
            IProductWizardSearch_1_TypesRepository search_1_typesRepository = ServiceLocator.Current.GetInstance<IProductWizardSearch_1_TypesRepository>();
            this.ProductWizardData.Search_1_TypesData = search_1_typesRepository.GetAll();

            IProductWizardSearch_2_UnitVariantsRepository search_2_UnitVariantsRepository = ServiceLocator.Current.GetInstance<IProductWizardSearch_2_UnitVariantsRepository>();
            this.ProductWizardData.Search_2_UnitVariantsData = search_2_UnitVariantsRepository.GetAll();

            IProductWizardSearch_3_ControlComponentsRepository search_3_ControlComponentsRepository = ServiceLocator.Current.GetInstance<IProductWizardSearch_3_ControlComponentsRepository>();
            this.ProductWizardData.Search_3_ControlComponentsData = search_3_ControlComponentsRepository.GetAll();

            IProductWizardSearch_1_SilencerTypesRepository search_1_SilencerTypesRepository = ServiceLocator.Current.GetInstance<IProductWizardSearch_1_SilencerTypesRepository>();
            this.ProductWizardData.Search_1_SilencerTypesData = search_1_SilencerTypesRepository.GetAll();

            IProductWizardSearch_2_SilencerVariantsRepository search_2_SilencerVariantsRepository = ServiceLocator.Current.GetInstance<IProductWizardSearch_2_SilencerVariantsRepository>();
            this.ProductWizardData.Search_2_SilencerVariantsData = search_2_SilencerVariantsRepository.GetAll();
        }

        public static void StartCalculation(object wizardObject)
        {
            // The object parameter matches the ParameterizedThreadStart delegate, so this method
            // can serve as a thread entry point. Any argument that is not a ProductWizard throws
            // InvalidCastException on this cast.
            ProductWizard pw = (ProductWizard)wizardObject;
            // A fresh helper is built for every run and bound to WizardOrderCode, which must be
            // set before this call.
            pw.Helper = new ProductWizardHelper(pw.WizardOrderCode);
            pw.Evaluate(pw.WizardOrderCode);
        }

        public void StopCalculation()
        {
            // The helper is told to stop first, then the worker gets a cancellation request.
            // CancelAsync only sets CancellationPending, so worker code ends when it next checks
            // that flag.
            _helper.StopCalculation();
            _worker.CancelAsync();
        }
    }
}
