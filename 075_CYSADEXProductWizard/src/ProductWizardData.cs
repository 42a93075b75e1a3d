/*
 * Keeps the data a product wizard works with in one mutable object: several record collections and
 * a lookup from string pairs to string lists. Each property reads or writes a private field
 * directly, with no checks, copying or logic. Each setter stores the reference it is given and
 * each getter returns that same reference, so the caller and the holder share the data.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Core;
using NLog;
using CYSADEX.Core.Extensions;


namespace CYSADEX.ProductWizard
{
    /// <summary>
    /// There is no constructor, so every property returns null until a setter has run.
    /// </summary>
    public class ProductWizardData
    {
        private IEnumerable<ProductWizardSelectionCriteriaLegacy> _selectionCriteriaData;
        private IEnumerable<ProductWizardSearchTypesLegacy> _searchTypesData;
        private IEnumerable<ProductWizardSearchOptionsLegacy> _searchOptionsData;
        private IEnumerable<ProductWizardSearchOCstructureLegacy> _SearchOCstructureData;

        /// <summary>
        /// Tuple keys compare their two strings by value, so a key built separately, such as
        /// Tuple.Create("a", "b"), finds the entry stored under another Tuple.Create("a", "b").
        /// </summary>
        private Dictionary<Tuple<string, string>, List<string>> _resultOfTypesAndOptions;
        private IEnumerable<ProductWizardSearch_1_TypesLegacy> _productWizardSearch_1_Types;
        private IEnumerable<ProductWizardSearch_2_UnitVariantsLegacy> _productWizardSearch_2_UnitVariants;
        private IEnumerable<ProductWizardSearch_3_ControlComponentsLegacy> _productWizardSearch_3_ControlComponents;
        private IEnumerable<ProductWizardSearch_1_SilencerTypesLegacy> _productWizardSearch_SilencerTypes;
        private IEnumerable<ProductWizardSearch_2_SilencerVariantsLegacy> _productWizardSearch_SilencerVariants;

        /// <summary>
        /// If a deferred LINQ query is assigned, each enumeration by a reader runs that query
        /// again.
        /// </summary>
        public IEnumerable<ProductWizardSelectionCriteriaLegacy> SelectionCriteriaData
        {
            get => _selectionCriteriaData;
            set => _selectionCriteriaData = value;
        }

        public IEnumerable<ProductWizardSearchTypesLegacy> SearchTypesData
        {
            get => _searchTypesData;
            set => _searchTypesData = value;
        }

        public IEnumerable<ProductWizardSearchOptionsLegacy> SearchOptionsData
        {
            get => _searchOptionsData;
            set => _searchOptionsData = value;
        }
        public IEnumerable<ProductWizardSearchOCstructureLegacy> SearchOCstructureData
        {
            get => _SearchOCstructureData;
            set => _SearchOCstructureData = value;
        }
        /// <summary>
        /// Changing the returned dictionary changes it for every holder of the reference, while the
        /// setter swaps in a whole new one.
        /// </summary>
        public Dictionary<Tuple<string, string>, List<string>> ResultOfTypesAndOptions
        {
            get => _resultOfTypesAndOptions;
            set => _resultOfTypesAndOptions = value;
        }

        public IEnumerable<ProductWizardSearch_1_TypesLegacy> Search_1_TypesData
        {
            get => _productWizardSearch_1_Types;
            set => _productWizardSearch_1_Types = value;
        }

        public IEnumerable<ProductWizardSearch_2_UnitVariantsLegacy> Search_2_UnitVariantsData
        {
            get => _productWizardSearch_2_UnitVariants;
            set => _productWizardSearch_2_UnitVariants = value;
        }

        public IEnumerable<ProductWizardSearch_3_ControlComponentsLegacy> Search_3_ControlComponentsData
        {
            get => _productWizardSearch_3_ControlComponents;
            set => _productWizardSearch_3_ControlComponents = value;
        }

        /// <summary>
        /// The silencer collections are kept apart from the unit and control ones, and setting one
        /// leaves the others unchanged.
        /// </summary>
        public IEnumerable<ProductWizardSearch_1_SilencerTypesLegacy> Search_1_SilencerTypesData
        {
            get => _productWizardSearch_SilencerTypes;
            set => _productWizardSearch_SilencerTypes = value;
        }

        public IEnumerable<ProductWizardSearch_2_SilencerVariantsLegacy> Search_2_SilencerVariantsData
        {
            get => _productWizardSearch_SilencerVariants;
            set => _productWizardSearch_SilencerVariants = value;
        }
    }


}
