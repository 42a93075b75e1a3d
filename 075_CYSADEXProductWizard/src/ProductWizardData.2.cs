/*
 * Holds the legacy product-wizard data sets (selection criteria, search types and options, the OC
 * structure, and the results of the numbered and silencer searches) together with a lookup from
 * string pairs to string lists. Each property only reads or replaces its backing field, with no
 * copying or validation, so every value stays null until something assigns it.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.Models;

namespace CYSADEX.ProductWizard
{
    /// <summary>
    /// Has no behaviour of its own: callers fill the properties a wizard step needs and read them
    /// back later. An assigned collection is the caller's own instance, so later changes to it show
    /// through here, and an assigned deferred query runs again each time it is enumerated.
    /// </summary>
    public class ProductWizardData
    {
        private IEnumerable<ProductWizardSelectionCriteriaLegacy> _selectionCriteriaData;
        private IEnumerable<ProductWizardSearchTypesLegacy> _searchTypesData;
        private IEnumerable<ProductWizardSearchOptionsLegacy> _searchOptionsData;
        private IEnumerable<ProductWizardSearchOCstructureLegacy> _SearchOCstructureData;
        /// <summary>
        /// Tuple keys compare by value, so a new tuple holding the same two strings finds an
        /// existing entry. The strings inside are compared ordinally and case-sensitively.
        /// </summary>
        private Dictionary<Tuple<string, string>,List<string>> _resultOfTypesAndOptions;

        /// <summary>
        /// Result rows of the numbered search steps and the silencer search, kept alongside the
        /// lookup data above.
        /// </summary>
        private IEnumerable<ProductWizardSearch_1_TypesLegacy> _productWizardSearch_1_Types;
        private IEnumerable<ProductWizardSearch_2_UnitVariantsLegacy> _productWizardSearch_2_UnitVariants;
        private IEnumerable<ProductWizardSearch_3_ControlComponentsLegacy> _productWizardSearch_3_ControlComponents;
        private IEnumerable<ProductWizardSearch_SilencerVariantsLegacy> _productWizardSearch_SilencerVariants;
        public IEnumerable<ProductWizardSelectionCriteriaLegacy> SelectionCriteriaData
        {
            get { return _selectionCriteriaData; }
            set { _selectionCriteriaData = value; }
        }
        public IEnumerable<ProductWizardSearchTypesLegacy> SearchTypesData
        {
            get { return _searchTypesData; }
            set { _searchTypesData = value; }
        }
        public IEnumerable<ProductWizardSearchOptionsLegacy> SearchOptionsData
        {
            get { return _searchOptionsData; }
            set { _searchOptionsData = value; }
        }
        public IEnumerable<ProductWizardSearchOCstructureLegacy> SearchOCstructureData
        {
            get { return _SearchOCstructureData; }
            set { _SearchOCstructureData = value; }
        }
        /// <summary>
        /// Returns the dictionary itself rather than a copy, so a caller that adds or removes
        /// entries changes the instance held here.
        /// </summary>
        public Dictionary<Tuple<string, string>, List<string>> ResultOfTypesAndOptions
        {
            get { return _resultOfTypesAndOptions; }
            set { _resultOfTypesAndOptions = value; }
        }

        public IEnumerable<ProductWizardSearch_1_TypesLegacy> Search_1_TypesData
        {
            get { return _productWizardSearch_1_Types; }
            set { _productWizardSearch_1_Types = value; }
        }
        public IEnumerable<ProductWizardSearch_2_UnitVariantsLegacy> Search_2_UnitVariantsData
        {
            get { return _productWizardSearch_2_UnitVariants; }
            set { _productWizardSearch_2_UnitVariants = value; }
        }
        public IEnumerable<ProductWizardSearch_3_ControlComponentsLegacy> Search_3_ControlComponentsData
        {
            get { return _productWizardSearch_3_ControlComponents; }
            set { _productWizardSearch_3_ControlComponents = value; }
        }
        public IEnumerable<ProductWizardSearch_SilencerVariantsLegacy> SilencerVariantsData
        {
            get { return _productWizardSearch_SilencerVariants; }
            set { _productWizardSearch_SilencerVariants = value; }
        }
    }
}
