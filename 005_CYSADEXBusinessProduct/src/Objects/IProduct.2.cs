using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Data.Product.Models;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using CYSADEX.Business.Product.Calculation;

namespace CYSADEX.Business.Product.Objects
{
    /// <summary>
    /// Configured product: order code, technical property sets grouped by role, calculation
    /// strategies and accessories keyed by Guid.
    /// </summary>
    public interface IProduct : IBusinessObjectBase
    {
        /// <summary>
        /// Gets the data.
        /// </summary>
        ProductData Data { get; }

        /// <summary>
        /// Gets or sets the ordercode.
        /// </summary>
        IOrderCode Ordercode { get; set; }

        ITranslatingService TranslationService { get; set; }

        /// <summary>
        /// Properties are grouped into five collections by role: input, input filter, internal,
        /// output and acoustic output. ObservableCollection lets views follow changes.
        /// </summary>
        ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsInput { get; }

        ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsInputFilter { get; }

        ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsInternal { get; }

        ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsOutput { get; }

        ObservableCollection<ITechnicalPropertySet> TechnicalPropertySetsOutputAcoustic { get; }

        /// <summary>
        /// Flat and id-keyed views over the technical properties.
        /// </summary>
        IList<ITechnicalProperty> AllTechnicalProperties { get; }

        IDictionary<Guid, ITechnicalProperty> TechnicalPropertiesByIdDict { get; }

        IList<CalculatorItem> AllCalculatorItems { get; }

        ObservableCollection<IStrategy> Strategies { get; }

        Guid StrategyId { get; set; }

        /// <summary>
        /// Accessories and their selection data are read-only from outside; change them through
        /// AddOrUpdateAccessory, AddOrUpdateAccessoryForRestore, RemoveAccessory and
        /// RemoveAllAccessories.
        /// </summary>
        ReadOnlyDictionary<Guid, IProduct> Accessories { get; }

        ReadOnlyDictionary<Guid, AccessorySelectionData> AccessorySelection { get; }

        string ListFilterData { get; set; }

        /// <summary>
        /// Nullable, unlike IMatrixProductSelector.ReduceView, so a product can hold no choice at
        /// all.
        /// </summary>
        bool? ReduceView { get; set; }

        /// <summary>
        /// occurs after the ordercode was changed
        /// </summary>
        event EventHandler<OrderCodeChangedEventArgs> OrdercodeChanged;

        /// <summary>
        /// occurs after the input has changed
        /// </summary>
        event EventHandler<ProductInputChangedEventArgs> InputChanged;

        /// <summary>
        /// occurs after the strategy had changed
        /// </summary>
        event EventHandler<ProductStrategyChangedEventArgs> StrategyChanged;

        /// <summary>
        /// occurs after the calculation of the product
        /// </summary>
        event EventHandler<EventArgs> Calculated;

        event EventHandler<EventArgs> AccessoryChanged;

        void Ordercode_Changed(IOrderCode sender, List<OrdercodeChangeInfo> changes);

        string CurrentStrategyName { get; }

        /// <summary>
        /// Gets a value that indicates whether the product can be calculated.
        /// </summary>
        bool CanCalculate { get; }

        bool CanSwitchStrategy { get; }

        /// <summary>
        /// Gets the calculation state.
        /// </summary>
        CalculationState CalculationState { get; }

        /// <summary>
        /// Sets the calculation state.
        /// </summary>
        void SetCalculationState(CalculationState state);

        void ResetInputs();

        /// <summary>
        /// update of the external validations if required
        /// </summary>
        void UpdateExternalValidations();

        /// <summary>
        /// Copies the accessories.
        /// </summary>
        void CopyAccessories(IProduct target, bool silent = false);

        /// <summary>
        /// Adds the accessory.
        /// </summary>
        void AddOrUpdateAccessory(AccessorySelectionData accessoryData, IProduct accessory, bool silent = false);

        /// <summary>
        /// Restore variant that takes the accessory group id instead of AccessorySelectionData.
        /// </summary>
        void AddOrUpdateAccessoryForRestore(Guid accessoryGroupId, IProduct accessory, bool silent = false);

        /// <summary>
        /// silent has no default here, unlike the add and copy methods, so callers must pass it.
        /// </summary>
        void RemoveAccessory(Guid id, bool silent);

        void RemoveAllAccessories(bool silent);

        void PropagateAccessories();

        /// <summary>
        /// Gets the split info.
        /// </summary>
        IOCSplitInfo GetSplitInfo(IOrderCode ordercode);

        IList<ITechnicalProperty> GetRelevantTechnicalPropertiesInput(TechnicalPropertyRelevance relevance);

        IList<ITechnicalProperty> GetRelevantTechnicalPropertiesOutput(TechnicalPropertyRelevance relevance);

        IList<ITechnicalProperty> GetRelevantTechnicalPropertiesOutputAcoustic(TechnicalPropertyRelevance relevance);
    }

    /// <summary>
    /// Activated is 0, so an unset state is Activated. ActivatedWithoutSolvers is a separate state,
    /// not a flag combined with the others.
    /// </summary>
    public enum CalculationState
    {
        Activated = 0,
        ActivatedWithoutSolvers = 1,
        Deactivated = 2,
    }
}
