/*
 * Contract of a configurable product. It carries its stored data and order code, groups its
 * technical properties into input, input filter, internal, output and acoustic output sets, and
 * owns strategies, calculator items and accessories. Changes to the order code, inputs, strategy
 * and accessories are announced through events. Calculation is steered through CalculationState,
 * which is changed with SetCalculationState, and through CalculationMode, and the calculator can
 * be replaced with SetCalculator.
 */
namespace CYSADEX.Business.Product.Objects
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using CYSADEX.Business.Product.Calculation;
    using CYSADEX.Common.Enums;
    using CYSADEX.Core;
    using CYSADEX.Core.CYSADEXGlobalization;
    using CYSADEX.Core.Model.IOC;
    using CYSADEX.Core.Model.OC;
    using CYSADEX.Core.UI;
    using CYSADEX.Data.Product.Models;

    public interface IProduct : IBusinessObjectBase
    {
        ProductData Data { get; }

        IOrderCode Ordercode { get; set; }

        ITranslatingService TranslationService { get; set; }

        ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsInput { get; }

        ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsInputFilter { get; }

        ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsInternal { get; }

        ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsOutput { get; }

        ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsOutputAcoustic { get; }

        IList<ITechnicalProperty> AllTechnicalProperties { get; }

        /// <summary>
        /// Settable lookup by Guid that is kept alongside the AllTechnicalProperties list.
        /// </summary>
        IDictionary<Guid, ITechnicalProperty> TechnicalPropertiesByIdDict { get; set; }

        IList<CalculatorItem> AllCalculatorItems { get; }

        ObservableCollection<IStrategy> Strategies { get; }

        /// <summary>
        /// Settable Guid of the current strategy; CurrentStrategyName and CanSwitchStrategy report
        /// on it.
        /// </summary>
        System.Guid StrategyId { get; set; }

        /// <summary>
        /// Read-only views: accessories change only through AddOrUpdateAccessory,
        /// AddOrUpdateAccessoryForRestore, RemoveAccessory and RemoveAllAccessories.
        /// </summary>
        ReadOnlyDictionary<Guid, IProduct> Accessories { get; }

        ReadOnlyDictionary<Guid, AccessorySelectionData> AccessorySelection { get; }

        string ListFilterData { get; set; }

        bool? ReduceView { get; set; }

        event EventHandler<OrderCodeChangedEventArgs> OrdercodeChanged;

        event EventHandler<ProductInputChangedEventArgs> InputChanged;

        event EventHandler<ProductStrategyChangedEventArgs> StrategyChanged;

        event EventHandler<EventArgs> Calculated;

        event EventHandler<EventArgs> AccessoryChanged;

        /// <summary>
        /// Public handler that takes the order code and a list of change infos, so callers can pass
        /// order code changes to the product directly.
        /// </summary>
        void Ordercode_Changed(IOrderCode sender, List<OrdercodeChangeInfo> changes);

        string CurrentStrategyName { get; }

        bool CanCalculate { get; }

        bool CanSwitchStrategy { get; }

        /// <summary>
        /// Read-only here; SetCalculationState is the way to change it.
        /// </summary>
        CalculationState CalculationState { get; }

        CalculationMode CalculationMode { get; set; }

        Country Country { get; }

        void Calculate(ITechnicalProperty property);
        void SetCalculationState(CalculationState state);
        void ResetInputs();

        void UpdateExternalValidations();

        void CopyAccessories(IProduct target, bool silent = false);

        /// <summary>
        /// silent defaults to false here and in the other accessory methods except RemoveAccessory,
        /// whose silent argument must always be passed.
        /// </summary>
        void AddOrUpdateAccessory(AccessorySelectionData accessoryData, IProduct accessory, bool silent = false);

        /// <summary>
        /// Restore variant that takes an accessory group id instead of AccessorySelectionData.
        /// </summary>
        void AddOrUpdateAccessoryForRestore(Guid accessoryGroupId, IProduct accessory, bool silent = false);

        void RemoveAccessory(Guid id, bool silent);
        void RemoveAllAccessories(bool silent = false);

        void PropagateAccessories();

        void SetTechnicalPropertyDependentCalculatorItems(ITechnicalProperty technicalProperty);

        IOCSplitInfo GetSplitInfo(IOrderCode ordercode);

        /// <summary>
        /// These three methods filter by TechnicalPropertyRelevance: one for inputs, one for
        /// outputs and one for acoustic outputs.
        /// </summary>
        IList<ITechnicalProperty> GetRelevantTechnicalPropertiesInput(TechnicalPropertyRelevance relevance);

        IList<ITechnicalProperty> GetRelevantTechnicalPropertiesOutput(TechnicalPropertyRelevance relevance);

        IList<ITechnicalProperty> GetRelevantTechnicalPropertiesOutputAcoustic(TechnicalPropertyRelevance relevance);

        IProduct GetClonedProduct();
        /// <summary>
        /// Paired with GetCalculator.
        /// </summary>
        void SetCalculator(Calculator calculator);

        Calculator GetCalculator();

        void SetTechnicalPropertySetsOutput(ObservableCollection<ITechnicalPropertySet> technicalPropertySetsOutput);
    }
}
