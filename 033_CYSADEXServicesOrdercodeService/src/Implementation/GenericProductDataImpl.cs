/*
 * Wraps one product business object as product data for the "GENERIC_ADAPTER" plug-in and keeps
 * its accessory choices consistent in three places: the accessory selection model shown to the
 * user, the business object's AccessorySelection, and a dictionary of child product data with one
 * entry per accessory group. The constructor and OnDeserialized follow the same order: subscribe
 * to the business events, load the accessory definitions, build the selection model, hook its
 * PropertyChanged event, then call RestoreAccessories. Business events and user edits rebuild or
 * re-sync that state, then publish a DataChangedMessage and set IsDirty. _ignoreAccessoryChanges
 * stops programmatic selection changes from being written back into the business object.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Text.RegularExpressions;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.UI;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product;
using CYSADEX.Data.Product.Models;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Services.DataContracts;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.Model.IState;
using CYSADEX.Core.Model.Enumeration;

namespace CYSADEX.Services.OrdercodeService.Implementation
{
    /// <summary>
    /// Holds one generic-adapter product and, for each accessory group, a child product data built
    /// from the selected accessory. The accessory fields marked NonSerialized are rebuilt in
    /// OnDeserialized from the serialized product data.
    /// </summary>
    [Serializable]
    [DataContract]
    public class GenericProductDataImpl : GenericProductDataBase, IDeserializationCallback, ISerializationCallback
    {
        /// <summary>
        /// For accessories of these series, ordercodes are matched only on their first two
        /// '/'-separated segments (see BuildOrderCodePartsToCompare), not on the full string.
        /// </summary>
        [NonSerialized] private static readonly int[] FILTER_SERIES_IDS = new[] { (int)Series.MFP_A_SERIES_FKP1_1239, (int)Series.MFP_A_SERIES_FKP1_1240 };
        /// <summary>
        /// Accessory definitions keyed by group id and loaded for the serie. They are read with the
        /// indexer, so every group id looked up must be present. They supply SynchronizeProduct,
        /// SynchronizeOrdercode, AdaptOrdercode and quantity factors.
        /// </summary>
        [NonSerialized] private IDictionary<Guid, AccessoryGroupDefinition> _accessoryGroups;
        /// <summary>
        /// Cached selection model. GetAccessoryData returns it while it is non-null, so the
        /// handlers detach and null it first when they need a fresh one.
        /// </summary>
        [NonSerialized] private IAccessoryData _accessoryData;
        /// <summary>
        /// Child product data per accessory group id. RestoreAccessories replaces it with a new
        /// dictionary on every call, and stores a null value for a stored selection whose accessory
        /// has no ordercode.
        /// </summary>
        [NonSerialized] private IDictionary<Guid, IProductData> _accessories;

        /// <summary>
        /// Resolved from the service locator on every access; it is not cached.
        /// </summary>
        private static IProductFactory _factory => ServiceLocator.Current.GetInstance<IProductFactory>();
        private static readonly Guid BLANKING_PLATES_GROUP_ID = Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60");
        /// <summary>
        /// Optional callback that children also receive. FindAccessoryVariantThroughStateApply
        /// calls it to try a stored option state on a variant ordercode; a false result means no
        /// match.
        /// </summary>
        private Func<IOrderCode, IList<OrdercodeOptionState>, bool> _applyStateFunc;
        /// <summary>
        /// True while code sets group selections itself. It keeps _accessoryData_PropertyChanged
        /// from writing those changes back into Business.
        /// </summary>
        private bool _ignoreAccessoryChanges;
        private bool _disposed;

        #region Constructor

        /// <summary>
        /// Used when deserializing. The business object and accessory state are built later, in
        /// OnDeserialized.
        /// </summary>
        public GenericProductDataImpl()
            : base("GENERIC_ADAPTER")
        {
        }

        /// <summary>
        /// Every step below depends on the business object, so a null argument throws before any
        /// event is hooked.
        /// </summary>
        public GenericProductDataImpl(IProduct Business, Func<IOrderCode, IList<OrdercodeOptionState>, bool> applyStateFunc = null)
            : base("GENERIC_ADAPTER")
        {
            _applyStateFunc = applyStateFunc;
            _translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();
            _business = Business ?? throw new ArgumentNullException(nameof(Business), "Can't be null");
            _Data = Business.Data;
            OrderCode = Business.Ordercode;
            // Split info comes from the business object and is stored on this ordercode.
            // _Business_Calculated refreshes it after each calculation.
            OrderCode.SetSplitInfo(Business.GetSplitInfo(OrderCode));
            _business.OrdercodeChanged += _Business_OrdercodeChanged;
            _business.StrategyChanged += _Business_StrategyChanged;
            _business.InputChanged += _Business_InputChanged;
            _business.Calculated += _Business_Calculated;

            // Definitions must be loaded before GetAccessoryData runs, because it indexes
            // _accessoryGroups by group id.
            _accessoryGroups = _factory.GetAccessoryDefinitions(OrderCode.SerieId);

            // _accessoryData is still null at this point, so a new model is built and aligned with
            // the stored selections.
            _accessoryData = GetAccessoryData();

            _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;

            _PreliminaryText = BuildPreliminaryText();

            UpdateQuantity();

            // do this after another accessory quantity update has been done because of blanking plates - otherwise the restore may work on non actual quantities
            RestoreAccessories();
        }

        #endregion

        #region Eventhandling

        /// <summary>
        /// After the business ordercode changes, copies its state into this OrderCode if the
        /// ordercode string differs. It then rebuilds the selection model and re-selects the
        /// accessories chosen before, matching them by ordercode string.
        /// </summary>
        private void _Business_OrdercodeChanged(object sender, OrderCodeChangedEventArgs e)
        {
            // The state copy below runs only when these two strings differ, and only then is the
            // change published.
            var ocOld = OCService.GetInstance().GetOrdercodeString(OrderCode);
            var ocNew = OCService.GetInstance().GetOrdercodeString(Business.Ordercode);

            // Records, per group Index, the selected index and ordercode string. Groups at index 0
            // and accessories whose ordercode uses the GENERIC_ADAPTER plug-in are skipped.
            // Example: a group with Index 2, SelectedIndex 3 and ordercode "X/Y" records 2 -> (3,
            // "X/Y").
            var selectedAccessory = _accessoryData.Groups.Where(acd => acd.SelectedIndex > 0 && acd.SelectedAccessory.Ordercode.PlugInName != "GENERIC_ADAPTER")
                .ToDictionary(accessoryGroup => accessoryGroup.Index, accessoryGroup =>
                                        new Tuple<int, string>(accessoryGroup.SelectedIndex, accessoryGroup.SelectedAccessory.Ordercode.OrderCodeAsString));

            if (ocOld.ToString() != ocNew.ToString())
            { 
                IOrdercodeState state = OCService.GetInstance().GetState(Business.Ordercode, null);

                OCService.GetInstance().SetState(OrderCode, state, null);

                ServiceLocator.Current.GetInstance<INotificationService>().Publish(new DataChangedMessage(this));
                IsDirty = true;
            }

            // Detaching and nulling the cache makes GetAccessoryData build a new model instead of
            // returning the old one.
            if (_accessoryData != null)
            {
                _accessoryData.PropertyChanged -= _accessoryData_PropertyChanged;
                _accessoryData = null;
            }

            _accessoryData = GetAccessoryData();

            _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;

            foreach (var group in _accessoryData.Groups)
            {
                // When the group had no recorded selection, TryGetValue leaves the tuple null and
                // the group keeps the selection the new model gave it.
                selectedAccessory.TryGetValue(group.Index, out Tuple<int, string> selectedDataToSet);
                if (selectedDataToSet != null)
                {
                    // Substring match, so an accessory in the new model whose ordercode string
                    // contains the remembered one is chosen, even if its string is longer.
                    var accessoryForSelection = group.Accessories.Where(oc => oc.Ordercode != null && oc.Ordercode.OrderCodeAsString.Contains(selectedDataToSet.Item2)).FirstOrDefault();
                    if (accessoryForSelection != null)
                    {           
                        group.SelectedIndex = accessoryForSelection.Index;
                    }
                }                  

                // Runs the change handler for every group, even unchanged ones. This writes each
                // group's selection into Business and into _accessories, and sets the
                // blanking-plates multiplier.
                _accessoryData_PropertyChanged(group, new PropertyChangedEventArgs(string.Empty));
            }
        }

        /// <summary>
        /// Builds child product data for an accessory ordercode. It looks up the serie row by name
        /// (Single needs exactly one row), asks the factory for the product and rule set, installs
        /// the ordercode and wraps the product in a new instance. That instance's constructor loads
        /// its own accessories. Returns null when the factory yields no product.
        /// </summary>
        IProductData CreateProductData(IOrderCode ordercode)
        {
            SerieLegacy serie = ServiceLocator.Current.GetInstance<ISerieRepository>().Where(new EqualCondition(SerieLegacy.Column.Serie, ordercode.Serie)).Single();
            IProduct business = ServiceLocator.Current.GetInstance<IProductFactory>().GetProduct(serie.SerieID, ordercode?.RuleSetName);

            if (business == null)
            {
                return null;
            }

            // Must be read before the assignment below; after it, both sides are the same object.
            bool wasNotPresentationTransition = ordercode.CurrentPresentation == business.Ordercode.CurrentPresentation;

            business.Ordercode = ordercode;

            // Init rules run only for the product with this id, and only when the presentation was
            // the same on both sides.
            if (wasNotPresentationTransition && business.Id == Guid.Parse("721ca0e4-3491-4802-a3ac-0a02f31532f7"))
            {
                business.Ordercode.ApplyInitRules();
            }

            // Additional infos are copied from the given ordercode only when the installed
            // ordercode has no info titled "Unit".
            if (!business.Ordercode.GetAdditionalInfos().Where(ai => ai.Title == "Unit").ToList().Any())
            {
                foreach(IOrderCodeAdditionalInfo orderCodeAdditionalInfo in ordercode.GetAdditionalInfos())
                {
                    business.Ordercode.AddOrderCodeAdditionalInfo(orderCodeAdditionalInfo.Title, 
                        orderCodeAdditionalInfo.Value, orderCodeAdditionalInfo.Unit);
                }
            }

            // The child gets the same state-apply callback, so its own accessories can use variant
            // matching too.
            return new GenericProductDataImpl(business, _applyStateFunc);
        }

        /// <summary>
        /// After a strategy change, sets the blanking-plates multiplier on the current model and
        /// publishes the change. It then rebuilds the model, restores the accessories and replays a
        /// change event for each group so Business gets the restored selections.
        /// </summary>
        private void _Business_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
            #region - multiplier

            if (_accessoryData != null)
            {
                foreach (var group in _accessoryData.Groups)
                {
                    // try to set the multiplier for blanking plates
                    if (IfBlankingPlatesGroupSetQuantityMultiplierByIndex(group))
                    {
                        // IfBlankingPlatesGroupSetQuantityMultiplierByIndex returns true only for
                        // the blanking-plates group, so the loop stops once that group is handled.
                        break;
                    }
                }
            }

            #endregion

            ServiceLocator.Current.GetInstance<INotificationService>().Publish(new DataChangedMessage(this));
            IsDirty = true;

            if (_accessoryData != null)
            {
                _accessoryData.PropertyChanged -= _accessoryData_PropertyChanged;
                _accessoryData = null;
            }

            _accessoryData = GetAccessoryData();

            _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;

            // Restoring before the replay loop below means _accessories already holds the rebuilt
            // children when each group's change is pushed into Business.
            RestoreAccessories();

            foreach (var group in _accessoryData.Groups)
            {
                _accessoryData_PropertyChanged(group, new PropertyChangedEventArgs(string.Empty));
            }
        }

        /// <summary>
        /// Input changes that arrive before the selection model exists are ignored.
        /// </summary>
        private void _Business_InputChanged(object sender, ProductInputChangedEventArgs e)
        {
            if (_accessoryData == null)
            {
                return;
            }

            UpdateQuantity();

            // try to set the multiplier for blanking plates
            foreach (var group in _accessoryData.Groups)
            {
                // try to set the multiplier for blanking plates
                if (IfBlankingPlatesGroupSetQuantityMultiplierByIndex(group))
                {
                    // Only one group can be the blanking-plates group, so there is no need to
                    // check further.
                    break;
                }
            }

            #region - accessory update

            // cascaded update of accessories inputs
            foreach (IProductData entry in _accessories.Values)
            {
                // First throws if the stored accessory id is no longer in its group's definition.
                Action<IProduct, IProduct> accessorySynchronization =
                    _accessoryGroups[entry.AccessoryGroupId].Accessories.First(
                        a => a.Id == entry.AccessoryId).SynchronizeProduct;

                // Only generic-adapter children carry a business object, so only they can be
                // synchronized with the parent's inputs.
                if (accessorySynchronization != null && entry is GenericProductDataImpl)
                    accessorySynchronization(Business, ((GenericProductDataImpl)entry).Business);
            }

            #endregion

            ServiceLocator.Current.GetInstance<INotificationService>().Publish(new DataChangedMessage(this));
            IsDirty = true;
        }

        private void _Business_Calculated(object sender, EventArgs e)
        {
            // The calculation may change the split, so the split info is recomputed before
            // observers are notified.
            OrderCode.SetSplitInfo(Business.GetSplitInfo(OrderCode));
            ServiceLocator.Current.GetInstance<INotificationService>().Publish(new DataChangedMessage(this));
            IsDirty = true;
        }

        /// <summary>
        /// Sets each group's selected index from Business.AccessorySelection and rebuilds the
        /// matching child data. The flag stays set throughout so that these selections are not
        /// echoed back into Business.
        /// </summary>
        private void _Business_AccessoryChanged(object sender, EventArgs e)
        {
            _ignoreAccessoryChanges = true;

            foreach (var group in _accessoryData.Groups)
            {
                AccessorySelectionData selection;
                if (Business.AccessorySelection.TryGetValue(group.GroupId, out selection))
                {
                    // we do also create accessories with a differnt presentation so first only check for the same presentation
                    var selectedAccessory = group.Accessories.Where(a => a.Id == selection.AccessoryId && a.Ordercode?.OrderCodeAsString == selection.Ordercode);

                    //fallback for FilterPullerBox, if no match is found:   
                    if (!selectedAccessory.Any() && FILTER_SERIES_IDS.Contains(selection.SerieId))
                    {
                        // Example: "MFP_ALN-500/30-O-S/NA/U8" becomes "MFP_ALN-500/30-O-S", so any
                        // accessory with the same id whose ordercode starts with that prefix is a
                        // candidate.
                        string orderCodePartsToCompare = BuildOrderCodePartsToCompare(selection.Ordercode);

                        selectedAccessory = group.Accessories.Where(a => a.Id == selection.AccessoryId && (a.Ordercode?.OrderCodeAsString.StartsWith(orderCodePartsToCompare) ?? false));

                        // The candidate's original ordercode is replaced with one rebuilt from the
                        // stored state, so the stored option choices carry over to it.
                        IOrderCode orderCodeFilter = OCService.GetInstance().GetOrdercode(selection.OrdercodeState);
                        if (selectedAccessory.Any())
                        {
                            selectedAccessory.First().Ordercode.OriginalOrderCode = orderCodeFilter;
                        }

                    }

                    // A single candidate is taken directly. Several candidates are told apart by
                    // their quantity factor. With none, the group falls back to index 0, or to -1
                    // if it is empty.
                    if (selectedAccessory.Count() == 1)
                    {
                        group.SelectedIndex = selectedAccessory.First().Index;
                    }
                    else if (selectedAccessory.Any(a => a.QuantityFactor == selection.QuantityFactor))
                    {
                        // necessary to differ between e.g. two instances with the same order code
                        group.SelectedIndex = selectedAccessory.First(a =>
                            a.QuantityFactor == selection.QuantityFactor).Index;
                    }
                    else
                    {
                        group.SelectedIndex = group.Accessories.Any() ? 0 : -1;
                    }

                    // A child is built only for an accessory that has an ordercode. Groups whose
                    // selection lacks one keep any child already stored.
                    if (group.SelectedAccessory?.Ordercode != null)
                    {
                        IProductData accessoryData = CreateAccessoryData(group.SelectedAccessory);

                        if (!Business.AccessorySelection.ContainsKey(group.GroupId))
                        {
                            _accessories.Add(group.GroupId, accessoryData);
                        }
                        else
                        {
                            _accessories[group.GroupId] = accessoryData;
                        }
                    }
                }
                else
                {
                    // With no stored selection, the group is reset and its child data is dropped.
                    group.SelectedIndex = group.Accessories.Any() ? 0 : -1;
                    _accessories.Remove(group.GroupId);
                }
            }

            _ignoreAccessoryChanges = false;
        }

        /// <summary>
        /// Responds to changes in a group's selection. Unless suppressed, it writes the choice to
        /// Business: a missing accessory or ordercode removes the group's accessory, otherwise new
        /// selection data and a new child are stored and passed on. The multiplier update and the
        /// notification run even while suppressed.
        /// </summary>
        private void _accessoryData_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (sender is IAccessoryGroup group)
            {
                if (!_ignoreAccessoryChanges)
                {
                    if (group.SelectedAccessory == null || group.SelectedAccessory.Ordercode == null)
                    {
                        if (_accessories.ContainsKey(group.GroupId))
                        {
                            _accessories.Remove(group.GroupId);
                        }
                        Business.RemoveAccessory(group.GroupId, false);
                    }
                    else
                    {
                        AccessorySelectionData accessorySelection = CreateAccessorySelectionData(@group);
                        IProductData accessoryData = CreateAccessoryData(group.SelectedAccessory);

                        if (!_accessories.ContainsKey(group.GroupId))
                        {
                            // A placeholder is added so that the indexer assignment below works
                            // whether or not the key existed.
                            _accessories.Add(group.GroupId, null);
                        }

                        _accessories[group.GroupId] = accessoryData;

                        if (accessoryData is GenericProductDataImpl)
                        {
                            // Only generic-adapter children can hand their business object to the
                            // parent; any other kind registers the selection with a null product.
                            Business.AddOrUpdateAccessory(accessorySelection, ((GenericProductDataImpl)accessoryData).Business);
                        }
                        else
                        {
                            Business.AddOrUpdateAccessory(accessorySelection, null);
                        }
                    }
                }

                #region - multiplier

                // try to set the multiplier for blanking plates
                IfBlankingPlatesGroupSetQuantityMultiplierByIndex(group);

                #endregion

                ServiceLocator.Current.GetInstance<INotificationService>().Publish(new DataChangedMessage(this));
                IsDirty = true;
            }
        }

        #endregion

        #region Properties

        public IProduct Business => _business;

        public bool BusinessCreationFailed => _businessCreationFailed;

        public Guid ProductId => _Data.ProductId;

        public int SerieId => _Data.SerieId;

        /// <summary>
        /// The getter passes _Data through CloneDataContract; the setter stores the given
        /// reference.
        /// </summary>
        internal CYSADEX.Data.Product.Models.ProductData Data
        {
            get => _Data.CloneDataContract();
            set => _Data = value;
        }

        public override bool HasPreliminaryText => !string.IsNullOrEmpty(_PreliminaryText);

        /// <summary>
        /// "ELAB" whenever the current presentation contains that text anywhere; otherwise empty.
        /// </summary>
        public override string PreliminaryTextType =>
            Business.Ordercode.CurrentPresentation.Contains("ELAB") ? "ELAB" : string.Empty;

        public override string PreliminaryText => _PreliminaryText;

        #endregion

        #region Methods

        /// <summary>
        /// Returns the accessory subitems of the tsr.
        /// </summary>
        /// <returns>The current volatile subitems.</returns>
        public override Dictionary<string, IProductData> GetCurrentVolatileProductSubItems()
        {
            // Without children, the base class decides the result.
            if (_accessories == null || _accessories.Count == 0)
            {
                return base.GetCurrentVolatileProductSubItems();
            }

            Dictionary<string, IProductData> result = new Dictionary<string, IProductData>();

            foreach (KeyValuePair<Guid, IProductData> entry in _accessories)
            {
                // Each child's ordercode is given this product's serie and unmodified presentation
                // as its parent before it is handed out.
                if (entry.Value is AbstractProductData)
                {
                    ((AbstractProductData)entry.Value).OrderCode.ParentSeries = OrderCode.Serie;
                    ((AbstractProductData)entry.Value).OrderCode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;
                }
                else if (entry.Value is CYSADEX.Core.ProductData.ProductData)
                {
                    ((CYSADEX.Core.ProductData.ProductData)entry.Value).OrderCode.ParentSeries = OrderCode.Serie;
                    ((CYSADEX.Core.ProductData.ProductData)entry.Value).OrderCode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;
                }

                // Keys are the translated group titles and Add needs them to be distinct. The
                // title lookup needs every child's group id to be present in _accessoryGroups.
                result.Add(_translationService.Translate(_accessoryGroups[entry.Key].Title), entry.Value);
            }

            return result;
        }

        /// <summary>
        /// Creates or updates the accessory subitems of the tsr.
        /// </summary>
        /// <param name="itm"></param>
        public override void CreateOrUpdateProductSubItems(AbstractItem itm)
        {
            // Sub-items are fully rebuilt each time: all existing children are deleted first, then
            // one is created per current accessory.
            var projectService = ServiceLocator.Current.GetInstance<IProjectService>();

            DeleteProductSubItems(projectService);
            CreateProductSubItems(projectService);
        }

        private void DeleteProductSubItems(IProjectService projectService)
        {
            // An empty Id means this product is not a project item yet, so it has no sub-items to
            // delete.
            if (Id != System.Guid.Empty)
            {
                // The loop deletes the first remaining child until the item's Items sequence
                // yields none.
                IEnumerable<AbstractItem> oldItems = projectService.GetItemById(Id).Items.Cast<AbstractItem>();

                while (oldItems.Any())
                {
                    projectService.DeleteItem(oldItems.First().Id);
                }
            }
        }

        private void CreateProductSubItems(IProjectService projectService)
        {
            // Before RestoreAccessories has run there are no children, so no sub-items are
            // created.
            if (_accessories == null)
            {
                return;
            }

            try
            {
                foreach (IProductData accessoryData in _accessories.Values)
                {
                    AccessoryDefinition def = _accessoryGroups[accessoryData.AccessoryGroupId].Accessories.First(a =>
                        a.Id == accessoryData.AccessoryId);

                    if (accessoryData is AbstractProductData)
                    {
                        ((AbstractProductData)accessoryData).OrderCode.ParentSeries = OrderCode.Serie;
                        ((AbstractProductData)accessoryData).OrderCode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;
                    }
                    else if (accessoryData is CYSADEX.Core.ProductData.ProductData)
                    {
                        ((CYSADEX.Core.ProductData.ProductData)accessoryData).OrderCode.ParentSeries = OrderCode.Serie;
                        ((CYSADEX.Core.ProductData.ProductData)accessoryData).OrderCode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;
                    }

                    // Each sub-item uses this product's quantity and the factor its definition
                    // derives from the parent business, e.g. a factor of 2 for two blanking
                    // plates.
                    projectService.CreateSubItem(Id, null, Quantity, accessoryData, def.GetQuantityFactor(Business));

                }
            }
            catch (Exception e)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(e, "{0}.{1}: EXCEPTION", LogTypeName, MethodBase.GetCurrentMethod());
                }

                throw;
            }

        }

        /// <summary>
        /// Restores the accessories.
        /// </summary>
        internal void RestoreAccessories()
        {
            // Rebuilds a group's child only when the group has none yet or the child's
            // presentation differs from the stored ordercode string. The rebuilt business is then
            // registered through the restore variant of the add call.
            void addToGroupWithAccessoryDataRestore(IAccessoryGroup group, KeyValuePair<Guid, AccessorySelectionData> @as)
            {
                if (!_accessories.ContainsKey(group.GroupId)
                    || _accessories[group.GroupId].OrderCodePresentation != @as.Value.Ordercode)
                {
                    IProductData accessoryData = CreateAccessoryData(group.SelectedAccessory);

                    _accessories.AddOrUpdate(group.GroupId, accessoryData);

                    if (accessoryData is GenericProductDataImpl by)
                        Business.AddOrUpdateAccessoryForRestore(group.GroupId, by.Business, true);
                }
            }

            // All selection changes in this method come from stored data, so they must not be
            // echoed back into Business.
            _ignoreAccessoryChanges = true;

            _accessories = new Dictionary<Guid, IProductData>();

            foreach (var selection in Business.AccessorySelection)
            {
                // Single needs each stored selection to match exactly one group. GetAccessoryData
                // removes selections for groups that a newly built model lacks.
                IAccessoryGroup group = _accessoryData.Groups.Single(g => g.GroupId == selection.Key);

                IAccessory accessory = null;
                string orderCodePartsToCompare = selection.Value.Ordercode;
                // Filter series match by substring on the first two ordercode segments. Other
                // series need an exact ordercode string, and SingleOrDefault throws if two
                // accessories with the same id share it.
                if (FILTER_SERIES_IDS.Contains(selection.Value.SerieId))
                {
                    orderCodePartsToCompare = BuildOrderCodePartsToCompare(selection.Value.Ordercode);

                    accessory = group.Accessories.FirstOrDefault(a => a.Id == selection.Value.AccessoryId && (a.Ordercode?.OrderCodeAsString).Contains(orderCodePartsToCompare));
                }
                else
                {
                    accessory = group.Accessories.SingleOrDefault(a => a.Id == selection.Value.AccessoryId && a.Ordercode?.OrderCodeAsString == selection.Value.Ordercode);
                }
                if (accessory == null)
                {
                    //now try to find one variant, which fits the selection.State and apply it.
                    accessory = FindAccessoryVariantThroughStateApply(group, selection);
                }
                // When no accessory matches, the group falls back to index 0.
                group.SelectedIndex = accessory != null ? accessory.Index : 0;

                IAccessory selectedAccessory = group.SelectedAccessory;
                if (selectedAccessory != null && selectedAccessory.Ordercode != null)
                {
                    addToGroupWithAccessoryDataRestore(group, selection);
                }
                else
                {
                    // A null entry records that the group has a stored selection but no accessory
                    // with an ordercode.
                    _accessories.AddOrUpdate(group.GroupId, null);
                }
            }

            // propagate the single product accessories that the data consistent (update to latest revision)
            if (_accessories.Count > 0)
            {
                // Skipped when nothing was restored.
                Business.PropagateAccessories();
            }

            // synchronize the accessories with the presentations of the ordercodes, 
            // because the ordercode of an accessory can change e.g. by presentation changing (not serialized)
            foreach (IAccessoryGroup group in _accessoryData.Groups)
            {
                // Groups selected in the model that have no child yet, such as a group defaulted
                // to its first accessory, get a new selection entry and child here. Groups without
                // an ordercode are removed from Business.
                if (group.SelectedAccessory != null && group.SelectedAccessory.Ordercode != null)
                {
                    if (!_accessories.ContainsKey(group.GroupId))
                    {
                        AccessorySelectionData accessorySelection = CreateAccessorySelectionData(group);

                        IProductData accessoryData = CreateAccessoryData(group.SelectedAccessory);

                        _accessories.AddOrUpdate(group.GroupId, accessoryData);

                        if (accessoryData is GenericProductDataImpl dataImpl)
                            Business.AddOrUpdateAccessory(accessorySelection, dataImpl.Business, true);
                    }
                }
                else
                {
                    if (_accessories.ContainsKey(group.GroupId))
                    {
                        _accessories.Remove(group.GroupId);
                    }
                    Business.RemoveAccessory(group.GroupId, true);
                }
            }

            // From here on, selection changes are written back to Business again.
            _ignoreAccessoryChanges = false;
        }

        /// <summary>
        /// Takes the first accessory with the stored id and tries to apply the stored option states
        /// to that accessory's original ordercode through _applyStateFunc. The accessory is
        /// returned only when the callback reports success. Without a callback, the result is null.
        /// </summary>
        private IAccessory FindAccessoryVariantThroughStateApply(IAccessoryGroup group, KeyValuePair<Guid, AccessorySelectionData> selection)
        {
            IAccessory accessory = group.Accessories.FirstOrDefault(a => a.Id == selection.Value.AccessoryId);

            if (accessory == null)
            {
                return null;
            }

            IOrderCode variantOrdercode = accessory.Ordercode.GetOriginalOrderCode<IOrderCode>();

            // KeyParent must parse as an integer, and only states whose parent key is below 600
            // are passed on. KeyParent, KeyLeaf and KeySignature map to PartKey, OptionKey and
            // SignatureKey.
            List<OrdercodeOptionState> stateToApply
                = selection.Value.OrdercodeState.GetStates().Where(x => x.KeyParent != null && int.Parse(x.KeyParent) < 600).Select(x =>
                    new OrdercodeOptionState
                    {
                        PartKey = x.KeyParent,
                        OptionKey = x.KeyLeaf,
                        SignatureKey = x.KeySignature
                    }).ToList();

            if (_applyStateFunc == null || !_applyStateFunc(variantOrdercode, stateToApply))
            {
                //no match
                return null;
            }

            return accessory;
        }

        /// <summary>
        /// The state is read from the selected accessory's original ordercode. The serie id is
        /// parsed from that state, so the state's SerieId must be numeric.
        /// </summary>
        private AccessorySelectionData CreateAccessorySelectionData(IAccessoryGroup group)
        {
            IOrdercodeState state = OCService.GetInstance().GetState(group.SelectedAccessory.Ordercode.OriginalOrderCode as IOrderCode, null);

            return new AccessorySelectionData
            {
                Id = CYSADEX.Business.Product.Objects.Product.FIXED_ID,
                AccessoryGroupId = group.GroupId,
                AccessoryId = group.SelectedAccessory.Id,
                SerieId = int.Parse(state.SerieId),
                Ordercode = group.SelectedAccessory.Ordercode.OrderCodeAsString,
                OrdercodeState = state,
                QuantityFactor = group.SelectedAccessory.QuantityFactor
            };
        }

        /// <summary>
        /// The blanking-plates group lists "Without" and then one, two and three plates: the
        /// accessory chosen at index n stands for n plates, so n is its quantity factor. Tells
        /// whether the group is that group.
        /// </summary>
        private static bool IfBlankingPlatesGroupSetQuantityMultiplierByIndex(IAccessoryGroup group)
        {
            // Returns false for null and for any other group. It returns true for the
            // blanking-plates group even when index 0 is selected and no factor is set, which ends
            // the callers' loops there.
            if (group == null || group.GroupId != BLANKING_PLATES_GROUP_ID)
            {
                return false;
            }

            if (group.SelectedAccessory != null && group.SelectedIndex > 0)
            {
                group.SelectedAccessory.QuantityFactor = group.SelectedIndex;
            }

            return true;
        }

        /// <summary>
        /// The parent serie and presentation are set on the cloned original ordercode before the
        /// child is built from it. Errors are logged and rethrown.
        /// </summary>
        private IProductData CreateAccessoryData(IAccessory accessory)
        {
            try
            {
                IOrderCode ordercode = (accessory.Ordercode.OriginalOrderCode as IOrderCode).CloneDataContract();

                ordercode.ParentSeries = OrderCode.Serie;
                ordercode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;

                IProductData productData = CreateProductData(ordercode);

                if (productData != null)
                {
                    // An empty Id marks the child as not yet stored as a project item. The group
                    // and accessory ids let later lookups find its definition.
                    productData.Id = Guid.Empty;
                    productData.AccessoryGroupId = accessory.Group.GroupId;
                    productData.AccessoryId = accessory.Id;

                    // Lets the definition align the new child's business with the parent business
                    // right after it is created.
                    Action<IProduct, IProduct> accessorySynchronization =
                        _accessoryGroups[accessory.Group.GroupId].Accessories.First(a => a.Id == accessory.Id).SynchronizeProduct;

                    if (accessorySynchronization != null && productData is GenericProductDataImpl impl)
                        accessorySynchronization(Business, impl.Business);
                }

                return productData;
            }
            catch (Exception e)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(e, "{0}.{1}: EXCEPTION", LogTypeName, MethodBase.GetCurrentMethod());
                }

                throw;
            }
        }

        public override bool CanShowAccessories => _accessoryGroups != null && _accessoryGroups.Any();

        /// <summary>
        /// Returns the cached model or builds one and aligns it with Business.AccessorySelection.
        /// Groups without a stored selection get their first accessory, or -1 when empty. Stored
        /// selections are matched by ordercode string. If that fails, the first accessory whose
        /// RelevantChangeable parts all show the same presentation is chosen and adapted. Any
        /// exception is logged and null is returned.
        /// </summary>
        public override IAccessoryData GetAccessoryData()
        {
            if (_accessoryData != null)
            {
                return _accessoryData;
            }

            IAccessoryData accessoryData = _factory.GetAccessoryData(OrderCode, Business);

            try
            {
                IEnumerable<Guid> groupsIDs = accessoryData.Groups.Select(g => g.GroupId);

                // clean up
                foreach (Guid groupID in Business.AccessorySelection.Keys.Except(groupsIDs))
                {
                    Business.RemoveAccessory(groupID, true);
                }

                // adjust AccessorySelections
                foreach (IAccessoryGroup accessoryGroup in accessoryData.Groups)
                {
                    AccessorySelectionData accessorySelection = null;
                    IEnumerable<IAccessory> accessories = null;

                    if (!Business.AccessorySelection.TryGetValue(accessoryGroup.GroupId, out accessorySelection))
                    {
                        IAccessory accessory = accessoryGroup.Accessories.FirstOrDefault();

                        accessoryGroup.SelectedIndex = accessory != null ? accessory.Index : -1;
                    }
                    else
                    {
                        accessories = accessoryGroup.Accessories.Where(a => a.Id == accessorySelection.AccessoryId);

                        // Only the first accessory with the stored id is checked for an ordercode.
                        bool hasOrdercode = accessories.Any() && accessories.FirstOrDefault().Ordercode != null;

                        if (hasOrdercode)
                        {
                            // The stored state is the source for the ordercode; the definition's
                            // SynchronizeOrdercode then aligns it with the parent business before
                            // matching.
                            IOrderCode orderCode = OCService.GetInstance().GetOrdercode(accessorySelection.OrdercodeState);
                            Action<IProduct, IOrderCode> accessorySynchronization = _accessoryGroups[
                                accessoryGroup.GroupId].Accessories.Single(
                                                            a => a.Id == accessorySelection.AccessoryId).SynchronizeOrdercode;

                            IAccessory selectedAccessory = null;

                            accessorySynchronization(Business, orderCode);

                            //MFP_ALN-500/30-O-S/NA/U8/MA/DTD3/NA/X
                            var orderCodePartsToCompare = orderCode.CurrentPresentation;
                            
                            // Example: for a filter series,
                            // "MFP_ALN-500/30-O-S/NA/U8/MA/DTD3/NA/X" becomes "MFP_ALN-500/30-O-S"
                            // and is matched by substring. Other series need the exact string.
                            if (FILTER_SERIES_IDS.Contains(orderCode.SerieId))
                            {
                                orderCodePartsToCompare = BuildOrderCodePartsToCompare(orderCode.CurrentPresentation);                                

                                selectedAccessory = accessories.FirstOrDefault(a => (a.Ordercode?.OrderCodeAsString).Contains(orderCodePartsToCompare));
                            }
                            else
                            {
                                selectedAccessory = accessories.SingleOrDefault(a => a.Ordercode?.OrderCodeAsString == orderCodePartsToCompare);
                            }

                            if (selectedAccessory != null)
                            {
                                accessoryGroup.SelectedIndex = selectedAccessory.Index;
                            }
                            else
                            {

                                Action<IOrderCode, IOrderCode> accessoryAdaption = _accessoryGroups[accessoryGroup.GroupId].Accessories.Single(a => a.Id == accessorySelection.AccessoryId).AdaptOrdercode;

                                IOrderCode ordercodeToAdapt = null;

                                // Only RelevantChangeable parts are compared. If there are none,
                                // the first accessory with the stored id matches at once.
                                IEnumerable<IOrderCodePart> partsToCompare = orderCode.GetParts().Where(p => p.AccessState == AccessState.RelevantChangeable);

                                foreach (IAccessory accessory in accessories)
                                {
                                    bool allMatch = true;

                                    foreach (IOrderCodePart partToCompare in partsToCompare)
                                    {
                                        //this will throw an exception for filterpullerbox, if Generic16 is missing
                                        if (((IOrderCode)accessory.Ordercode.OriginalOrderCode).GetPart(partToCompare.Key).CurrentPresentation != partToCompare.CurrentPresentation)
                                        {
                                            allMatch = false;
                                            break;
                                        }
                                    }

                                    if (allMatch)
                                    {
                                        ordercodeToAdapt = (IOrderCode)accessory.Ordercode.OriginalOrderCode;

                                        accessoryGroup.SelectedIndex = accessory.Index;

                                        break;
                                    }
                                }

                                if (ordercodeToAdapt != null && accessoryAdaption != null)
                                {
                                    // The chosen accessory's original ordercode is adapted using
                                    // the ordercode rebuilt from the stored state.
                                    accessoryAdaption(ordercodeToAdapt, orderCode);
                                }
                            }
                        }
                        else
                        {
                            // When the stored accessory is gone or has no ordercode, the group
                            // falls back to index 0.
                            accessoryGroup.SelectedIndex = 0;
                        }

                        if (accessoryGroup.SelectedAccessory != null && accessoryGroup.SelectedAccessory.Ordercode != null)
                        {
                            // The selected accessory's ordercode records the parent serie and
                            // unmodified presentation.
                            accessoryGroup.SelectedAccessory.Ordercode.SetParent(Business.Ordercode.Serie, Business.Ordercode.CurrentPresentationUnmodified);
                        }

                        // try to set the multiplier for blanking plates
                        IfBlankingPlatesGroupSetQuantityMultiplierByIndex(accessoryGroup);                        
                    }                    
                }

                return accessoryData;
            }
            catch (Exception e)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(e, "{0}.{1}: EXCEPTION", LogTypeName, MethodBase.GetCurrentMethod());
                }

                // Failures are logged and yield null instead of throwing.
                return null;
            }
        }

        /// <summary>
        /// Keeps the first two '/'-separated segments. "A/B/C" gives "A/B". Input without a '/'
        /// throws when index 1 is read.
        /// </summary>
        private static string BuildOrderCodePartsToCompare(string currentOrderCode)
        {
            var splitOrderCodeStrings = currentOrderCode.Split('/');

            return $"{splitOrderCodeStrings[0]}/{splitOrderCodeStrings[1]}";
        }

        /// <summary>
        /// Copies option choices from a generic-adapter child into the matching accessory business
        /// held by this product. This happens only for the listed series and only when accessories
        /// are selected. Dynamic signatures are copied by value, the others by signature key. The
        /// stored selection's ordercode string and state are then refreshed to match.
        /// </summary>
        public override void SynchronizeWithChild(IData child)
        {
            if (Business.AccessorySelection.Count == 0)
            {
                return;
            }

            if (!new [] { (int)Series.DALVITOR_MFP1_A_SERIES_1228, 
                          (int)Series.DALVITOR_MFP1_A_SERIES_1229,
                          (int)Series.DALVITOR_MFP1_A_SERIES_1230,
                          (int)Series.MFP_A_SERIES_NOT_FILTERED_1189,
                          (int)Series.DALVITOR_M_SERIES_ACCESSORIES_1421,
                          (int)Series.DALVITOR_PASSWIND_600_H_ACCESSORIES_1217, 
                          (int)Series.DALVITOR_PASSWIND_600_M_ACCESSORIES_FOR_A_1218,
                          (int)Series.DALVITOR_PASSWIND_600_M_ACCESSORIES_FOR_F_1219,
                          (int)Series.DALVITOR_MFP1_A_SERIES_SPLIT_INSPECTION_DOOR_1817}                                        
                .Contains(Business.Ordercode.SerieId))
            {
                return;
            }

            var generic16Child = child as GenericProductDataImpl;

            // Only generic-adapter children that belong to an accessory group are synchronized.
            if (generic16Child == null || generic16Child.AccessoryGroupId == Guid.Empty)
            {
                return;
            }

            // Options are collected only from RelevantNotChangeable parts, and only those options
            // that are themselves RelevantNotChangeable.
            var optionsWithNonDefaultSignature = generic16Child.OrderCode.GetParts(AccessState.RelevantNotChangeable).SelectMany(p => p.GetOptions(AccessState.RelevantNotChangeable));
            // The indexer throws if Business holds no accessory for the child's group.
            var updatedBusiness = Business.Accessories[generic16Child.AccessoryGroupId];

            foreach (IOrderCodeOption option in optionsWithNonDefaultSignature)
            {
                var optionToUpdate = updatedBusiness.Ordercode.GetOptionByReference(option.Parent.Key, option.Key);

                if (option.CurrentSignature.IsDynamic)
                {
                    optionToUpdate.SetCurrentSignatureValue(option.CurrentSignature.Presentation, true);
                }
                else
                { 
                    optionToUpdate.SetCurrent(option.CurrentSignature.SignaturKey);
                }               
            }

            // Keeps the persisted selection in step with the updated accessory ordercode, so a
            // later restore matches it.
            var accessorySelectionToUpdate = Business.AccessorySelection[generic16Child.AccessoryGroupId];

            accessorySelectionToUpdate.Ordercode = updatedBusiness.Ordercode.CurrentPresentation;
            accessorySelectionToUpdate.OrdercodeState = 
                OCService.GetInstance().GetState(updatedBusiness.Ordercode, null);
        }

        /// <summary>
        /// Only the stored reference changes; no event handlers or accessory state are touched
        /// here.
        /// </summary>
        public void SetBusiness(IProduct currentBusiness)
        {
            _business = currentBusiness;
        }

        /// <summary>
        /// Serialization is refused when there is no product data to write.
        /// </summary>
        public void OnSerialization()
        {
            if (_Data == null)
            {
                throw new ArgumentNullException();
            }
        }

        /// <summary>
        /// Rebuilds the runtime state from _Data: the business object, this ordercode and split
        /// info, then events, definitions, selection model and accessories. Any exception is logged
        /// and sets _businessCreationFailed instead of being rethrown.
        /// </summary>
        private void OnDeserialized()
        {
            if (_Data == null)
            {
                throw new ArgumentNullException();
            }

            try
            {
                _translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();
                _business = _factory.GetProduct(_Data); // do this first since OrderCode is a product data internal object
                OrderCode = _business.Ordercode; // to fix the communication between outside and inside when deserialization occurs
                OrderCode.SetSplitInfo(_business.GetSplitInfo(OrderCode));

                //in case of an mfp filter variant, update partially empty ordercode presentation because
                //ordercode state is the master - and also set by supplier 
                var selectionFirst = Business.Data.AccessorySelection?.FirstOrDefault();

                // Trace: a null selection dictionary gives -1 for the serie id, and an empty one
                // gives Guid.Empty for the key, so both skip this block. Only a first selection
                // from a filter series enters it.
                if (selectionFirst?.Key != Guid.Empty && FILTER_SERIES_IDS.Contains(selectionFirst?.Value.SerieId ?? -1))
                {

                    foreach (var selection in Business.Data.AccessorySelection)
                    {
                        // Each stored ordercode string is replaced by the presentation rebuilt
                        // from its state whenever the two differ.
                        var orderCode = OCService.GetInstance().GetOrdercode(selection.Value.OrdercodeState);
                        if (orderCode.CurrentPresentation != selection.Value.Ordercode)
                        {
                            selection.Value.Ordercode = orderCode.CurrentPresentation;
                        }
                    }

                    //check also for tsr-variants of accessories - because wind does not have split ordercodes
                    var mfpPassWindRegex = new Regex(@"MFP-.*-(ALN|ALU|ALV|ALY|ALZ)");
                    var match = mfpPassWindRegex.Match(Business.Data.AccessorySelection.FirstOrDefault().Value.Ordercode);
                    // This early return comes before the event subscriptions, so such instances
                    // have no handlers, no selection model and no restored accessories.
                    if (OrderCode.Serie.StartsWith("<") || match.Success)
                    {
                        //tsr accessory with ordercode - no serieselection - so do nothing
                        return;
                    }
                }

                _business.OrdercodeChanged += _Business_OrdercodeChanged;
                _business.StrategyChanged += _Business_StrategyChanged;
                _business.InputChanged += _Business_InputChanged;
                _business.Calculated += _Business_Calculated;

                // SerieId is read from _Data, which is already set at this point.
                _accessoryGroups = _factory.GetAccessoryDefinitions(SerieId);
                _accessoryData = GetAccessoryData();

                if (_accessoryData != null)
                {
                    _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;
                }

                // Ensures the stored selection dictionary exists before accessories are restored.
                if (_Data.AccessorySelection == null)
                {
                    _Data.AccessorySelection = new Dictionary<Guid, AccessorySelectionData>();
                }

                RestoreAccessories();

                _businessCreationFailed = false;
            }
            catch (Exception e)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(e, "{0}.{1}: EXCEPTION", LogTypeName, MethodBase.GetCurrentMethod());
                }

                _businessCreationFailed = true;
            }
        }

        #region IDisposable implementation

        /// <summary>
        /// Detaches every handler from the business object and the selection model and drops the
        /// cached data, all at most once. base.Dispose is still called on every call.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!_disposed)
            {
                if (disposing)
                {
                    // Dispose managed state (managed objects).
                    _business.OrdercodeChanged -= _Business_OrdercodeChanged;
                    _business.StrategyChanged -= _Business_StrategyChanged;
                    _business.InputChanged -= _Business_InputChanged;
                    _business.Calculated -= _Business_Calculated;
                    _business = null;

                    _accessoryGroups?.Clear();
                    _accessoryGroups = null;

                    if (_accessoryData != null)
                    {
                        _accessoryData.PropertyChanged -= _accessoryData_PropertyChanged;
                        _accessoryData = null;
                    }

                    _accessories?.Clear();
                    _accessories = null;

                    _translationService = null;
                }

                _disposed = true;
            }

            base.Dispose();
        }

        #endregion

        #endregion

        #region IDeserializationCallback implementation

        /// <summary>
        /// Deserialization callback; all rebuilding happens in OnDeserialized.
        /// </summary>
        public void OnDeserialization(object sender)
        {
            OnDeserialized();
        }

        #endregion
    }
}
