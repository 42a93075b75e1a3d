/*
 * Wraps one configured product object and keeps three views of its accessories in step: the
 * accessory selections stored on the product, a selectable accessory model built per group, and a
 * dictionary of child product data per accessory group. The product's events (order code,
 * strategy, input, calculation and accessory changes) rebuild or resynchronise these views.
 * Changes made in the accessory model flow back into the product through the property-changed
 * handler. After deserialization the non-serialized fields are rebuilt in a fixed order: product,
 * order code, handlers, accessory definitions, accessory model, then restored selections. Project
 * sub-items, print objects and ERP/price values are derived from this state.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Business.Product.ObjLists;
using CYSADEX.Business.Product.Printing;
using CYSADEX.Business.Service;
using CYSADEX.Business.Units;
using CYSADEX.Common;
using CYSADEX.Core;
using CYSADEX.Core.Converter;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.GenericProduct;
using CYSADEX.Core.Messenger;
using CYSADEX.Core.Model;
using CYSADEX.Core.Model.Accessory;
using CYSADEX.Core.Model.Accessory.StaticProductGroups;
using CYSADEX.Core.Model.Data.Products;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.IState;
using CYSADEX.Core.Model.Operating;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Services.UI;
using CYSADEX.Core.Settings;
using CYSADEX.Core.UI;
using CYSADEX.Data;
using CYSADEX.Data.Product.Models;
using CYSADEX.Productgroup.GenericAdapter.Module;
using CYSADEX.Productgroup.GenericAdapter.Presentation.Settings;
using NLog;
using Tools;

namespace CYSADEX.Productgroup.GenericAdapter.Data;

[Serializable]
[DataContract]
public class GenericProductData
    : GenericProductDataBase, IDeserializationCallback, ISerializationCallback
{
    #region fields

    /// <summary>
    /// Accessory definitions for the product's serie, keyed by group id; their SynchronizeProduct,
    /// SynchronizeOrdercode and AdaptOrdercode delegates are looked up here by accessory id.
    /// </summary>
    [NonSerialized]
    private IDictionary<Guid, AccessoryGroupDefinition> _accessoryGroups;
    /// <summary>
    /// Selectable accessory model whose groups carry SelectedIndex. It is cached by
    /// GetAccessoryData, so it must be set to null before a rebuild.
    /// </summary>
    [NonSerialized]
    private IAccessoryData _accessoryData;
    /// <summary>
    /// Child product data for each accessory group that has a selection with an order code, keyed
    /// by group id; it feeds sub-item creation and volatile sub-items.
    /// </summary>
    [NonSerialized]
    private IDictionary<Guid, IProductData> _accessories;
    /// <summary>
    /// Set while selections are applied in bulk, so the property-changed handler does not write
    /// each intermediate selection back into the product.
    /// </summary>
    private bool _ignoreAccessoryChanges = false;

    private bool _disposed;

    #endregion fields

    #region constructors

    public GenericProductData()
        : base(GenericModule.PLUGIN_NAME)
    {
    }

    /// <summary>
    /// The order is required here: the product and OrderCode must exist before the accessory
    /// definitions and model are built. The model must exist before RestoreAccessories applies the
    /// stored selections to it.
    /// </summary>
    public GenericProductData(IProduct Business)
        : this()
    {
        _translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();

        // Keeps the product's data object as the backing state that ProductId, SerieId and Data
        // read from.
        _business = Business ?? throw new ArgumentNullException("Business", "Can't be null"); _Data = Business.Data;
        OrderCode = Business.Ordercode;
        // Split info is derived from the product for the current order code and is refreshed again
        // on every Calculated event.
        OrderCode.SetSplitInfo(Business.GetSplitInfo(OrderCode));
        _business.OrdercodeChanged += _Business_OrdercodeChanged;
        _business.StrategyChanged += _Business_StrategyChanged;
        _business.InputChanged += _Business_InputChanged;
        _business.Calculated += _Business_Calculated;
        _business.AccessoryChanged += _Business_AccessoryChanged;
        // The definitions are loaded before GetAccessoryData, because that method reads them for
        // groups that already have a stored selection.
        _accessoryGroups = ProductFactory.GetAccessoryDefinitions(OrderCode.SerieId);
        _accessoryData = GetAccessoryData();
        _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;
        _PreliminaryText = BuildPreliminaryText();
        UpdateQuantity();

        RestoreAccessories();
    }

    #endregion constructors

    #region event handling

    #region Business

    /// <summary>
    /// Rebuilds the accessory model after the product's order code changed. Earlier non-default
    /// selections are carried over by matching order-code text.
    /// </summary>
    private void _Business_OrdercodeChanged(object sender, OrderCodeChangedEventArgs e)
    {
        // Parents are computed from the stored OrderCode, which still holds the previous code, and
        // from the product's new order code.
        IOrderCodeString currentParent = OCService.GetInstance().GetOrdercodeString(OrderCode);
        IOrderCodeString newParent = OCService.GetInstance().GetOrdercodeString(Business.Ordercode);

        // store changed and configured accessories groups
        Dictionary<int, Tuple<int, string>> accessories = new Dictionary<int, Tuple<int, string>>();
        // Only groups with an index above 0 are remembered, and selections whose plug-in name
        // equals the literal are skipped. Each entry is keyed by group Index and holds the
        // selected index and order-code text.
        foreach (var acg in _accessoryData.Groups.Where(acd => acd.SelectedIndex > 0 && acd.SelectedAccessory.Ordercode.PlugInName != "GENERIC_ADAPTER"))
        {
            accessories.Add(acg.Index, new Tuple<int, string>(acg.SelectedIndex, acg.SelectedAccessory.Ordercode.OrderCodeAsString));
        }
                
        // compare parents as string
        if (currentParent.ToString() != newParent.ToString())
        {
            // When the parent strings differ, the new code's state is copied onto the stored
            // OrderCode, and a change is announced and flagged as dirty.
            IOrdercodeState test = OCService.GetInstance().GetState(Business.Ordercode);
            OCService.GetInstance().SetState(OrderCode, test);
            ServiceLocator.Current.GetInstance<INotificationService>().Publish(new DataChangedMessage(this));
            IsDirty = true;
        }

        // reset Accessories
        if (_accessoryData != null)
        {
            _accessoryData.PropertyChanged -= _accessoryData_PropertyChanged;
            // Clearing the field is required: GetAccessoryData returns the cached model when the
            // field is not null, so no rebuild would happen otherwise.
            _accessoryData = null;
        }

        _accessoryData = GetAccessoryData();
        _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;

        // set accessory-data to already known values
        foreach (IAccessoryGroup grp in _accessoryData.Groups)
        {
            Tuple<int, string> selectedDataToSet = null;
            accessories.TryGetValue(grp.Index, out selectedDataToSet);
            if (selectedDataToSet != null)
            {
                // The match uses substring containment rather than equality. For example, stored
                // text "ABC-1" selects the first accessory whose code text contains "ABC-1".
                IAccessory selectedAccessory = grp.Accessories.Where(oc => oc.Ordercode != null && oc.Ordercode.OrderCodeAsString.Contains(selectedDataToSet.Item2)).FirstOrDefault();
                if (selectedAccessory != null)
                {
                    grp.SelectedIndex = selectedAccessory.Index;
                }
            }

            // The handler is replayed for every group, not only the matched ones, so each group's
            // current selection is pushed into the product and into _accessories.
            _accessoryData_PropertyChanged(grp, new PropertyChangedEventArgs(String.Empty));
        }
    }

    /// <summary>
    /// Handles a strategy change. It aligns the colorGroup selection with the product's property
    /// value, rebuilds the accessory model, and restores and replays the selections.
    /// </summary>
    private void _Business_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
    {
        Guid colorGroupId = Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60");
        // SingleOrDefault yields null when the group is absent, which skips the alignment; two
        // groups with this id would throw.
        IAccessoryGroup colorGroup = _accessoryData.Groups.SingleOrDefault(g => g.GroupId == colorGroupId);
        if (colorGroup != null)
        {
            // correct Accessory-Group-Color on Modelchange
            Guid sideTopBottom = Guid.Parse("ab9169ee-2b44-44d9-81aa-82d6a750456b");
            // The property's value is cast to int and used directly as the accessory index. For
            // example, a value of 2 selects the accessory at index 2.
            if (_business.TechnicalPropertiesByIdDict.TryGetValue(sideTopBottom, out ITechnicalProperty techProp))
            {
                if (colorGroup.SelectedIndex != (int)techProp.Value)
                {
                    colorGroup.SelectedIndex = (int)techProp.Value;
                }
            }
        }

        ServiceLocator.Current.GetInstance<INotificationService>().Publish(new DataChangedMessage(this));
        IsDirty = true;

        // reset Accessories
        if (_accessoryData != null)
        {
            _accessoryData.PropertyChanged -= _accessoryData_PropertyChanged;
            _accessoryData = null;
        }

        _accessoryData = GetAccessoryData();
        _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;

        // RestoreAccessories reapplies the product's stored selections to the new model before the
        // replay below writes each group back.
        RestoreAccessories();

        // set accessory-data to already known values
        foreach (IAccessoryGroup grp in _accessoryData.Groups)
        {
            _accessoryData_PropertyChanged(grp, new PropertyChangedEventArgs(String.Empty));
        }
    }

    /// <summary>
    /// Handles input changes. It refreshes the quantity, realigns colorGroup, and reruns each
    /// child's SynchronizeProduct delegate so the child products follow the parent's new input.
    /// </summary>
    private void _Business_InputChanged(object sender, ProductInputChangedEventArgs e)
    {
        UpdateQuantity();

        Guid colorGroupId = Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60");
        IAccessoryGroup colorGroup = _accessoryData.Groups.SingleOrDefault(g => g.GroupId == colorGroupId);
        if (colorGroup != null)
        {
            // correct Accessory-Group-Color on Inputchange
            Guid sideTopBottom = Guid.Parse("ab9169ee-2b44-44d9-81aa-82d6a750456b");
            if (_business.TechnicalPropertiesByIdDict.TryGetValue(sideTopBottom, out ITechnicalProperty techProp))
            {
                if (colorGroup.SelectedIndex != (int)techProp.Value)
                {
                    colorGroup.SelectedIndex = (int)techProp.Value;
                }
            }
        }

        foreach (IProductData entry in _accessories.Values)
        {
            // The definition lookup uses the child's AccessoryGroupId and AccessoryId; First
            // throws when the definition no longer lists that accessory.
            var action = _accessoryGroups[entry.AccessoryGroupId].Accessories.First(a => a.Id == entry.AccessoryId).SynchronizeProduct;

            if (action != null && entry is GenericProductData gpd)
            {
                action(Business, gpd.Business);
            }
        }

        ServiceLocator.Current.GetInstance<INotificationService>().Publish(new DataChangedMessage(this));
        IsDirty = true;
    }

    /// <summary>
    /// A recalculation only refreshes the split info of the current order code and announces the
    /// change.
    /// </summary>
    private void _Business_Calculated(object sender, EventArgs e)
    {
        OrderCode.SetSplitInfo(Business.GetSplitInfo(OrderCode));

        ServiceLocator.Current.GetInstance<INotificationService>().Publish(new DataChangedMessage(this));
        IsDirty = true;
    }

    /// <summary>
    /// Mirrors the product's stored accessory selections into the accessory model. The guard flag
    /// keeps these assignments from being written back through the property-changed handler.
    /// </summary>
    private void _Business_AccessoryChanged(object sender, EventArgs e)
    {
        _ignoreAccessoryChanges = true;

        foreach (var group in _accessoryData.Groups)
        {
            // find stored selection in Data
            if (Business.AccessorySelection.TryGetValue(group.GroupId, out var selection))
            {
                // apply selection
                var selectedAccessories = group.Accessories.Where(a => a.Id == selection.AccessoryId
                                                                       && a.Ordercode?.OrderCodeAsString == selection.Ordercode);

                // An exact id plus order-code match wins when it is unique. Otherwise the quantity
                // factor decides. For example, two matches with factors 1 and 2 and a stored
                // factor of 2 select the second one. When nothing is left, the first accessory is
                // used, or -1 for an empty group.
                if (selectedAccessories.Count() == 1)
                {
                    group.SelectedIndex = selectedAccessories.First().Index;
                }
                else
                {
                    var tmp = selectedAccessories.Where(a => a.QuantityFactor == selection.QuantityFactor);

                    if (tmp.Any())
                    {
                        group.SelectedIndex = tmp.First().Index;
                    }
                    else
                    {
                        group.SelectedIndex = group.Accessories.Any() ? 0 : -1;
                    }
                }

                // Child data is rebuilt only for a selected accessory that carries an order code.
                // In this branch the group key is present in the product's selection, so the entry
                // is overwritten.
                if (group.SelectedAccessory?.Ordercode != null)
                {
                    IProductData data = CreateAccessoryData(group.SelectedAccessory);

                    if (!Business.AccessorySelection.ContainsKey(group.GroupId))
                    {
                        _accessories.Add(group.GroupId, data);
                    }
                    else
                    {
                        _accessories[group.GroupId] = data;
                    }
                }
            }
            else
            {
                // otherwise set to first accessory
                group.SelectedIndex = group.Accessories.Any() ? 0 : -1;
                // Groups without a stored selection fall back to their first accessory, and their
                // child data is dropped.
                _accessories.Remove(group.GroupId);
            }
        }

        _ignoreAccessoryChanges = false;
    }

    #endregion Business

    #region Accessories

    /// <summary>
    /// Called for changes in the accessory model. Only group senders are handled. Unless the guard
    /// flag is set, the group's selection is written into _accessories and into the product.
    /// </summary>
    private void _accessoryData_PropertyChanged(object sender, PropertyChangedEventArgs e)
    {
        if (sender is IAccessoryGroup componentGroup)
        {
            if (!_ignoreAccessoryChanges)
            {
                // No selection, or a selection without an order code, means "no accessory": the
                // child data and the product's accessory for the group are both removed.
                if ((componentGroup.SelectedAccessory == null) || (componentGroup.SelectedAccessory.Ordercode == null))
                {
                    if (_accessories.ContainsKey(componentGroup.GroupId))
                    {
                        _accessories.Remove(componentGroup.GroupId);
                    }

                    Business.RemoveAccessory(componentGroup.GroupId, false);
                }
                else
                {
                    var selectionData = CreateAccessorySelectionData(componentGroup);
                    IProductData accessoryData = CreateAccessoryData(componentGroup.SelectedAccessory);

                    if (!_accessories.ContainsKey(componentGroup.GroupId))
                    {
                        // A null placeholder is added first so that the indexer assignment below
                        // also works when the key is new.
                        _accessories.Add(componentGroup.GroupId, null);
                    }

                    _accessories[componentGroup.GroupId] = accessoryData;

                    if (accessoryData is GenericProductData gpd)
                    {
                        // The child's own product object is passed only when the child data is of
                        // this class; other data types register the selection without a product.
                        Business.AddOrUpdateAccessory(selectionData, gpd.Business, false);
                    }
                    else
                    {
                        Business.AddOrUpdateAccessory(selectionData, null, false);
                    }
                }
            }

            // sync ModelChange Color with colorGroup
            if (Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60") == componentGroup.GroupId)
            {
                Guid techPropId = Guid.Parse("ab9169ee-2b44-44d9-81aa-82d6a750456b");
                // The indexer throws KeyNotFoundException if the product has no property with this
                // id.
                ITechnicalProperty techProp = Business.TechnicalPropertiesByIdDict[techPropId];

                if (techProp.Value != componentGroup.SelectedAccessory.Index)
                {
                    techProp.Value = componentGroup.SelectedAccessory.Index;
                }
            }

            // Every group notification announces a data change and marks the object dirty, whether
            // or not it was written back.
            ServiceLocator.Current.GetInstance<INotificationService>().Publish(new DataChangedMessage(this));
            IsDirty = true;
        }
    }

    #endregion Accessories

    #endregion event handling

    #region properties

    public IProduct Business
    {
        get
        {
            return _business;
        }
    }

    public bool BusinessCreationFailed
    {
        get
        {
            return _businessCreationFailed;
        }
    }

    public Guid ProductId
    {
        get
        {
            return _Data.ProductId;
        }
    }

    /// <summary>
    /// Return the SerieId of the GenericProductData
    /// </summary>
    public int SerieId
    {
        get
        {
            return _Data.SerieId;
        }
    }

    internal CYSADEX.Data.Product.Models.ProductData Data
    {
        // Reads go through CloneDataContract, while writes store the given instance as the backing
        // data.
        get => _Data.CloneDataContract();
        set => _Data = value;
    }

    public CYSADEX.Data.Product.Models.ProductData GetData
    {
        get
        {
            return Data;
        }
    }

    public object CloneMe()
    {
        // MemberwiseClone is shallow: the copy shares the product, dictionaries, accessory model
        // and every other reference field with this instance.
        return MemberwiseClone();
    }

    public override bool HasPreliminaryText
    {
        get
        {
            // True for any non-empty text built in the constructor; null or empty text counts as
            // none.
            return !string.IsNullOrEmpty(_PreliminaryText);
        }
    }

    public override string PreliminaryTextType
    {
        get
        {
            // The type is "ELAB" when the product's current presentation contains that literal
            // anywhere, and empty otherwise.
            if (Business.Ordercode.CurrentPresentation.Contains("ELAB"))
            {
                return "ELAB";
            }
            else
            {
                return string.Empty;
            }
        }
    }

    public override string PreliminaryText
    {
        get
        {
            return _PreliminaryText;
        }
    }

    #endregion properties

    #region methods

    /// <summary>
    /// Builds rows of title, presentation, long text and 0 from every editable or partly editable
    /// option of an editable or partly editable part. The option needs an allowed signature with a
    /// non-empty presentation. The size option named by the two keys is handed to SplitSizeOption
    /// instead.
    /// </summary>
    public override DataTable CreateOptionsTable(string sizePartKey, string sizeOptionKey)
    {
        var translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();

        DataTable optiontable = CreateEmptyOptionsTable();
        foreach (IOrderCodePart ocp in OrderCode.GetParts())
        {
            if (ocp.AccessState == AccessState.Editable || ocp.AccessState == AccessState.PartlyEditable)
            {
                foreach (IOrderCodeOption o in ocp.GetOptions())
                {
                    if (o.AccessState == AccessState.Editable || o.AccessState == AccessState.PartlyEditable)
                    {
                        if (o.CurrentSignature != null && o.CurrentSignature.State == AccessStateSignature.Allowed && !string.IsNullOrEmpty(o.CurrentSignature.Presentation))
                        {
                            string title = translationService.Translate(o.Title);
                            string presentation = translationService.Translate(o.CurrentSignature.Presentation);
                            string longText = translationService.Translate(o.CurrentSignature.Title);

                            if (ocp.Key == sizePartKey && o.Key == sizeOptionKey)
                            {
                                SplitSizeOption(translationService, optiontable, ocp, title, presentation);
                            }
                            else
                            {
                                // The long text is blanked when it repeats the presentation. For
                                // example, translated title "DN50" and presentation "DN50" give an
                                // empty third column.
                                if (longText == presentation)
                                {
                                    longText = string.Empty;
                                }

                                optiontable.Rows.Add(title, presentation, longText, 0);
                            }
                        }
                    }
                }
            }
        }

        return optiontable;
    }

    public override object GetPrintObject()
    {
        var settingsService = ServiceLocator.Current.GetInstance<ISettingsService>();
        var translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();

        return new GenericProductDataReport(this, settingsService, translationService);
    }

    /// <summary>
    /// Without child data, the base result is returned. Otherwise each child is keyed by the
    /// translated title of its group, after its order code has been given this product's serie and
    /// presentation as parent.
    /// </summary>
    public override Dictionary<string, IProductData> GetCurrentVolatileProductSubItems()
    {
        if (_accessories == null || _accessories.Count == 0)
        {
            return base.GetCurrentVolatileProductSubItems();
        }
        else
        {
            Dictionary<string, IProductData> results = new Dictionary<string, IProductData>();
            foreach (var accessory in _accessories)
            {
                if (accessory.Value is AbstractProductData apData)
                {
                    apData.OrderCode.ParentSeries = OrderCode.Serie;
                    apData.OrderCode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;
                }
                else if (accessory.Value is CYSADEX.Core.ProductData.ProductData pData)
                {
                    pData.OrderCode.ParentSeries = OrderCode.Serie;
                    pData.OrderCode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;
                }

                // Dictionary.Add throws ArgumentException if two groups translate to the same
                // title.
                results.Add(_translationService.Translate(_accessoryGroups[accessory.Key].Title), accessory.Value);
            }

            return results;
        }
    }

    /// <summary>
    /// Sub-items are replaced rather than merged: all existing children of this item are deleted,
    /// then one is created per entry in _accessories.
    /// </summary>
    public override void CreateOrUpdateProductSubItems(AbstractItem itm)
    {
        var projectService = ServiceLocator.Current.GetInstance<IProjectService>();

        DeleteProductSubItems(projectService);

        CreateProductSubItems(projectService);
    }

    private void DeleteProductSubItems(IProjectService projectService)
    {
        // Without an Id there is no project item to look up, so nothing is deleted.
        if (this.Id != Guid.Empty)
        {
            var items = projectService.GetItemById(Id).Items.Cast<AbstractItem>();

            // The first remaining child is deleted repeatedly until the item reports no children.
            while (items.Any())
            {
                projectService.DeleteItem(items.First().Id);
            }
        }
    }

    private void CreateProductSubItems(IProjectService projectService)
    {
        if (_accessories == null)
        {
            return;
        }

        try
        {
            foreach (var accessoryData in _accessories.Values)
            {
                // This looks up the accessory definition, not a group; its GetQuantityFactor,
                // evaluated against the parent product, is passed on to the new sub-item.
                var accessoryGroup = _accessoryGroups[accessoryData.AccessoryGroupId].Accessories.First(a => a.Id == accessoryData.AccessoryId);

                if (accessoryData is AbstractProductData apData)
                {
                    apData.OrderCode.ParentSeries = OrderCode.Serie;
                    apData.OrderCode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;
                }
                else if (accessoryData is CYSADEX.Core.ProductData.ProductData pData)
                {
                    pData.OrderCode.ParentSeries = OrderCode.Serie;
                    pData.OrderCode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;
                }

                // Each sub-item is created under this item's Id with the parent's Quantity; the
                // quantity factor scales it per accessory.
                projectService.CreateSubItem(Id, null, Quantity, accessoryData, accessoryGroup.GetQuantityFactor(Business));
            }
        }
        catch (Exception ex)
        {
            if (Log.IsErrorEnabled)
            {
                Log.Error(ex, "{0}.{1}: EXCEPTION", LogTypeName, MethodBase.GetCurrentMethod());
            }

            // The exception is logged and then rethrown, so the caller sees the failure after any
            // sub-items already created.
            throw;
        }
    }

    /// <summary>
    /// Restores the accessories from the accessory-selection-data of the business-data.
    /// </summary>
    internal void RestoreAccessories()
    {
        // Two passes follow. The first applies the product's stored selections and creates their
        // child data. The second adds children for groups that show an accessory but have no
        // stored selection, and removes the product's accessory for groups with none. The guard
        // flag suppresses write-back throughout.
        _ignoreAccessoryChanges = true;
        _accessories = new Dictionary<Guid, IProductData>();

        foreach (var selection in Business.AccessorySelection)
        {
            // Single requires the stored group to exist in the model. GetAccessoryData removes
            // selections for groups it does not build, which keeps this lookup from finding none
            // when the model is freshly built.
            var accessoryGroup = _accessoryData.Groups.Single(g => g.GroupId == selection.Key);
            var accessory = accessoryGroup.Accessories.SingleOrDefault(a =>
                a.Id == selection.Value.AccessoryId && a.Ordercode.OrderCodeAsString == selection.Value.Ordercode);

            // An accessory that matches neither by id nor by order-code text falls back to index
            // 0.
            accessoryGroup.SelectedIndex = accessory?.Index ?? 0;

            if (accessoryGroup.SelectedAccessory != null && accessoryGroup.SelectedAccessory.Ordercode != null)
            {
                // A child is created only when none exists for the group yet, or when its
                // presentation differs from the stored order code.
                if (!_accessories.ContainsKey(accessoryGroup.GroupId) || _accessories[accessoryGroup.GroupId].OrderCodePresentation != selection.Value.Ordercode)
                {
                    var accessoryData = CreateAccessoryData(accessoryGroup.SelectedAccessory);
                    _accessories.AddOrUpdate(accessoryGroup.GroupId, accessoryData);

                    if (accessoryData is GenericProductData gpd)
                    {
                        Business.AddOrUpdateAccessoryForRestore(accessoryGroup.GroupId, gpd.Business, true);
                    }
                }
            }
        }

        if (_accessories.Count > 0)
        {
            // The product is asked to propagate accessories only when at least one child was
            // restored.
            Business.PropagateAccessories();
        }

        foreach (var accessoryGroup in _accessoryData.Groups)
        {
            if (accessoryGroup.SelectedAccessory != null && accessoryGroup.SelectedAccessory.Ordercode != null)
            {
                if (!_accessories.ContainsKey(accessoryGroup.GroupId))
                {
                    var selectionData = CreateAccessorySelectionData(accessoryGroup);
                    var accessoryData = CreateAccessoryData(accessoryGroup.SelectedAccessory);

                    _accessories.AddOrUpdate(accessoryGroup.GroupId, accessoryData);

                    if (accessoryData is GenericProductData gpd)
                    {
                        // Defaults picked by the model are registered on the product here, in
                        // contrast to the first pass, which only restores stored selections.
                        Business.AddOrUpdateAccessory(selectionData, gpd.Business, true);
                    }
                }
            }
            else
            {
                if (_accessories.ContainsKey(accessoryGroup.GroupId))
                {
                    _accessories.Remove(accessoryGroup.GroupId);
                }

                // Groups with no usable selection have their product accessory removed even when
                // none was stored.
                Business.RemoveAccessory(accessoryGroup.GroupId, true);
            }
        }

        _ignoreAccessoryChanges = false;
    }

    /// <summary>
    /// Packs the group's current selection into the form the product stores. SerieId comes from the
    /// order-code state text through int.Parse, which throws FormatException for non-numeric text.
    /// </summary>
    private AccessorySelectionData CreateAccessorySelectionData(IAccessoryGroup group)
    {
        IOrdercodeState state = OCService.GetInstance().GetState((group.SelectedAccessory.Ordercode.OriginalOrderCode as IOrderCode));

        return new AccessorySelectionData()
        {
            Id = Product.FIXED_ID,
            AccessoryGroupId = group.GroupId,
            AccessoryId = group.SelectedAccessory.Id,
            SerieId = int.Parse(state.SerieId),
            Ordercode = group.SelectedAccessory.Ordercode.OrderCodeAsString,
            OrdercodeState = state,
            QuantityFactor = group.SelectedAccessory.QuantityFactor
        };
    }

    private IProductData CreateAccessoryData(IAccessory accessory)
    {
        try
        {
            // The accessory's original order code is cloned and given this product's serie and
            // unmodified presentation as parent before the data service builds the child from it.
            IOrderCode newOrderCode = (accessory.Ordercode.OriginalOrderCode as IOrderCode).CloneDataContract();
            newOrderCode.ParentSeries = OrderCode.Serie;
            newOrderCode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;

            var accessoryData = ServiceLocator.Current.GetInstance<IDataService>()
                .GetDataByOrderCode<IProductData>(new OrderCodeWrapper(newOrderCode), newOrderCode.PlugInName);

            // The ids tie the child back to its definition; InputChanged, CreateProductSubItems
            // and SynchronizeWithChild rely on them.
            accessoryData.AccessoryGroupId = accessory.Group.GroupId;
            accessoryData.AccessoryId = accessory.Id;

            var action = _accessoryGroups[accessory.Group.GroupId].Accessories.First(a => a.Id == accessory.Id).SynchronizeProduct;

            // SynchronizeProduct is optional and only runs for children of this class, copying
            // from the parent product into the child product.
            if (action != null && accessoryData is GenericProductData gpd)
            {
                action(Business, gpd.Business);
            }

            return accessoryData;
        }
        catch (Exception ex)
        {
            if (Log.IsErrorEnabled)
            {
                Log.Error(ex, "{0}.{1}: EXCEPTION", LogTypeName, MethodBase.GetCurrentMethod());
            }

            throw;
        }
    }

    public override bool CanShowAccessories
    {
        get
        {
            // True when the serie defines at least one accessory group.
            return _accessoryGroups.Any();
        }
    }

    /// <summary>
    /// Returns the cached model when present. Otherwise it builds one from the factory, drops
    /// stored selections for groups the model does not contain, and selects one accessory per
    /// group, either from the stored selection or the first accessory. Any failure is logged and
    /// returns null rather than a partial model.
    /// </summary>
    public override IAccessoryData GetAccessoryData()
    {
        if (_accessoryData != null)
        {
            return _accessoryData;
        }

        var results = ProductFactory.GetAccessoryData(OrderCode, Business);

        try
        {
            IEnumerable<Guid> groupGuids = results.Groups.Select(g => g.GroupId);
            foreach (Guid groupId in Business.AccessorySelection.Keys.Except(groupGuids))
            {
                Business.RemoveAccessory(groupId, true);
            }

            foreach (var group in results.Groups)
            {
                // A group without a stored selection starts at its first accessory, or at -1 when
                // it has none.
                if (!Business.AccessorySelection.TryGetValue(group.GroupId, out var accessorySelection))
                {
                    IAccessory defaultAccessory = group.Accessories.FirstOrDefault();
                    group.SelectedIndex = (defaultAccessory == null) ? -1 : defaultAccessory.Index;
                }
                else
                {
                    var accessories = group.Accessories.Where(a => a.Id == accessorySelection.AccessoryId);
                    if (accessories.Any())
                    {
                        var selectionOrdercode = OCService.GetInstance().GetOrdercode(accessorySelection.OrdercodeState);

                        // SynchronizeOrdercode adjusts the stored order code to the parent product
                        // before it is compared; Single throws if the definition is missing or
                        // duplicated.
                        _accessoryGroups[group.GroupId].Accessories.Single(a => a.Id == accessorySelection.AccessoryId)
                            .SynchronizeOrdercode.Invoke(Business, selectionOrdercode);

                        // First an exact match is tried between an accessory's order-code text and
                        // the synchronised presentation.
                        var currentAccessory = accessories.SingleOrDefault(a => a.Ordercode?.OrderCodeAsString == selectionOrdercode.CurrentPresentation);
                        if (currentAccessory != null)
                        {
                            group.SelectedIndex = currentAccessory.Index;
                        }
                        else
                        {
                            var adaptOrdercodeAction = _accessoryGroups[group.GroupId].Accessories.Single(a => a.Id == accessorySelection.AccessoryId).AdaptOrdercode;

                            IOrderCode equivalentOrdercode = null;
                            // Without an exact match, the first candidate whose parts agree with
                            // every partly editable part of the stored code is chosen. For
                            // example, stored parts A="X" and B="Y" reject a candidate with A="X",
                            // B="Z" and accept one with A="X", B="Y".
                            IEnumerable<IOrderCodePart> fits = selectionOrdercode.GetParts().Where(f => f.AccessState == AccessState.PartlyEditable);
                            foreach (var availableOrdercode in accessories)
                            {
                                bool found = true;
                                foreach (var fit in fits)
                                {
                                    if ((availableOrdercode.Ordercode.OriginalOrderCode as IOrderCode).GetPart(fit.Key).CurrentPresentation != fit.CurrentPresentation)
                                    {
                                        found = false;
                                        break;
                                    }
                                }

                                if (found)
                                {
                                    equivalentOrdercode = availableOrdercode.Ordercode.OriginalOrderCode as IOrderCode;
                                    group.SelectedIndex = availableOrdercode.Index;
                                    break;
                                }
                            }

                            if (equivalentOrdercode != null)
                            {
                                // AdaptOrdercode then receives the chosen candidate's code
                                // together with the stored code; without a candidate no selection
                                // is set here.
                                adaptOrdercodeAction(equivalentOrdercode, selectionOrdercode);
                            }
                        }
                    }
                    else
                    {
                        // A stored selection whose accessory id no longer exists in the group
                        // falls back to index 0.
                        group.SelectedIndex = 0;
                    }

                    if (group.SelectedAccessory != null && group.SelectedAccessory.Ordercode != null)
                    {
                        // The selected accessory's order code gets this product's serie and
                        // unmodified presentation as its parent.
                        group.SelectedAccessory.Ordercode.SetParent(Business.Ordercode.Serie,
                            Business.Ordercode.CurrentPresentationUnmodified);
                    }

                    // sync ModelChange Color with colorGroup
                    if (Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60") == group.GroupId)
                    {
                        Guid techPropId = Guid.Parse("ab9169ee-2b44-44d9-81aa-82d6a750456b");
                        ITechnicalProperty techProp = Business.TechnicalPropertiesByIdDict[techPropId];

                        // As in the property-changed handler, the colorGroup selection index is
                        // written into the product's property when they differ; only groups with a
                        // stored selection reach this step.
                        if (techProp.Value != group.SelectedAccessory.Index)
                        {
                            techProp.Value = group.SelectedAccessory.Index;
                        }
                    }
                }
            }
        }
        catch (Exception ex)
        {
            if (Log.IsErrorEnabled)
            {
                Log.Error(ex, "{0}.{1}: EXCEPTION", LogTypeName, MethodBase.GetCurrentMethod());
            }

            return null;
        }

        return results;
    }

    /// <summary>
    /// Allows to synchronize parent data from child data, if there is e.g. a silencers-accessory.
    /// </summary>
    public override void SynchronizeWithChild(IData child)
    {
        // Nothing is synchronised without stored selections or for a serie outside the listed ids.
        if (Business.AccessorySelection.Count == 0)
        {
            return;
        }

        if (!(new[] { 1228, 1229, 1230, 1189, 1421 }).Contains(Business.Ordercode.SerieId))
        {
            return;
        }

        // Only children of this class that carry an accessory group id are copied back into the
        // parent's stored accessory for that group.
        if (child is GenericProductData childData && childData.AccessoryGroupId != Guid.Empty)
        {
            var optionsToSet = childData.OrderCode.GetParts(AccessState.Editable)
                .SelectMany(p => p.GetOptions(AccessState.Editable));

            var parent = Business.Accessories[childData.AccessoryGroupId];
            foreach (var childOption in optionsToSet)
            {
                var parentOption = parent.Ordercode.GetOptionByReference(childOption.Parent.Key, childOption.Key);

                // Dynamic signatures carry free values, so their presentation is copied; other
                // signatures are selected by key.
                if (childOption.CurrentSignature.IsDynamic)
                {
                    parentOption.SetCurrentSignatureValue(childOption.CurrentSignature.Presentation, true);
                }
                else
                {
                    parentOption.SetCurrent(childOption.CurrentSignature.SignaturKey);
                }
            }

            // The stored selection is updated to the accessory's new presentation and state, so
            // later restores rebuild the adjusted code.
            var selectionData = Business.AccessorySelection[childData.AccessoryGroupId];
            selectionData.Ordercode = parent.Ordercode.CurrentPresentation;
            selectionData.OrdercodeState = OCService.GetInstance().GetState(parent.Ordercode);
        }
    }

    public void OnSerialization()
    {
        // Serialization needs the backing data; without it an ArgumentNullException is thrown.
        if (_Data == null)
        {
            throw new ArgumentNullException();
        }
    }

    /// <summary>
    /// Rebuilds every non-serialized field from the backing data in the same order as the
    /// constructor. A failure is logged and swallowed and only recorded in _businessCreationFailed,
    /// which BusinessCreationFailed exposes to callers.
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
            _business = ProductFactory.GetProduct(_Data, CYSADEXSystemOfUnits.SI);
            OrderCode = _business.Ordercode;
            OrderCode.SetSplitInfo(_business.GetSplitInfo(OrderCode));
            _business.OrdercodeChanged += _Business_OrdercodeChanged;
            _business.StrategyChanged += _Business_StrategyChanged;
            _business.InputChanged += _Business_InputChanged;
            _business.Calculated += _Business_Calculated;
            _business.AccessoryChanged += _Business_AccessoryChanged;
            // Definitions are keyed by SerieId, which reads from the backing data rather than from
            // the rebuilt order code.
            _accessoryGroups = ProductFactory.GetAccessoryDefinitions(SerieId);
            _accessoryData = GetAccessoryData();
            _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;

            // A missing selection dictionary is replaced by an empty one before RestoreAccessories
            // reads it.
            if (_Data.AccessorySelection == null)
            {
                _Data.AccessorySelection = new Dictionary<Guid, AccessorySelectionData>();
            }

            RestoreAccessories();
            _businessCreationFailed = false;
        }
        catch (Exception ex)
        {
            if (Log.IsErrorEnabled)
            {
                Log.Error(ex, "{0}.{1}: EXCEPTION", LogTypeName, MethodBase.GetCurrentMethod());
            }

            _businessCreationFailed = true;
        }
    }

    /// <summary>
    /// Releases unmanaged and - optionally - managed resources.
    /// </summary>
    /// <param name="disposing">
    /// <c>true</c> to release both managed and unmanaged resources;
    /// <c>false</c> to release only unmanaged resources.
    /// </param>
    protected virtual void Dispose(bool disposing)
    {
        // Managed cleanup runs once; it unsubscribes every handler from the product and the
        // accessory model so they no longer reach this instance.
        if (!this._disposed)
        {
            if (disposing)
            {
                _business.OrdercodeChanged -= _Business_OrdercodeChanged;
                _business.StrategyChanged -= _Business_StrategyChanged;
                _business.InputChanged -= _Business_InputChanged;
                _business.Calculated -= _Business_Calculated;
                _business.AccessoryChanged -= _Business_AccessoryChanged;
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

            this._disposed = true;
        }

        // The base disposal runs on every call, including calls after this instance is already
        // disposed.
        base.Dispose();
    }

    /// <summary>
    /// Restoring the non-serializable fields e.g. the 'Business'-Object
    /// </summary>
    public void OnDeserialization(object sender)
    {
        // The sender is ignored; all restoring is done by OnDeserialized.
        OnDeserialized();
    }

    #region ERP
    internal IErpData ErpData
    {
        get
        {
            // The ERP adapter is created on first access and reused; every ERP member below
            // delegates to it.
            if (_erpData == null)
            {
                _erpData = CYSADEX.Productgroup.GenericAdapter.Data.ERP.ErpDataFactory.GetErpData(this);
            }

            return _erpData;
        }
    }
    IErpData _erpData = null;

    public override bool IsExportableToErp
    {
        get
        {
            return ErpData.IsExportableToErp;
        }
    }

    public override string ErpKostenpositionsName
    {
        get
        {
            return ErpData.ErpKostenpositionsName;
        }
    }

    public override string ErpCategory
    {
        get
        {
            return ErpData.ErpCategory;
        }
    }

    public override TextRegion Region
    {
        get
        {
            return ErpData.Region;
        }
    }

    public override string ErpOrderCode
    {
        get
        {
            return ErpData.ErpOrderCode;
        }
    }

    public override List<string> ErpTechnicalHeader
    {
        get
        {
            return ErpData.ErpTechnicalHeader;
        }
    }

    public override List<string> ErpTechnicalData(string positionName)
    {
        return ErpData.ErpTechnicalData(positionName);
    }

    public override List<KeyValuePair<string, string>> ErpTechnicalLegend()
    {
        return ErpData.ErpTechnicalLegend();
    }

    /// <summary>
    /// PriceValue for ERP/CPQ
    /// </summary>
    /// <returns>PriceValue for ERP/CPQ</returns>
    public override double PriceValue
    {
        get
        {
            // NaN marks "no price" so callers can tell it apart from a real price of 0.
            if (Price == null)
            {
                return double.NaN;
            }

            return Price.GetPriceValue(CYSADEX.Core.PriceType.AKTIONSPREIS, CYSADEX.Core.PriceModification.CALCULATED, 1);
        }
    }

    /// <summary>
    /// PriceType for ERP/CPQ
    /// </summary>
    /// <returns>PriceType for ERP/CPQ</returns>
    public override string PriceGroupInternalName
    {
        get
        {
            if (Price == null)
            {
                return string.Empty;
            }

            return Price.PriceGroupName;
        }
    }

    /// <summary>
    /// SpezialPriceType for ERP/CPQ
    /// </summary>
    /// <returns>SpezialPriceType for ERP/CPQ</returns>
    public override string SpezialPriceGroup
    {
        get
        {
            // return usual price group if nothing was modified
            if (string.IsNullOrWhiteSpace(_SpezialPriceGroup))
            {
                return PriceGroupInternalName;
            }

            return _SpezialPriceGroup;
        }
        set
        {
            // Storing a value equal to the calculated group clears the override, so later changes
            // to the calculated group show through.
            if (value.Equals(PriceGroupInternalName))
            {
                // erase modified price because it's the same as calculated one
                _SpezialPriceGroup = String.Empty;
            }
            else
            {
                // set modified price
                _SpezialPriceGroup = value;
            }
        }
    }

    /// <summary>
    /// SpezialPriceValue for ERP/CPQ
    /// </summary>
    /// <returns>SpezialPriceValue for ERP/CPQ</returns>
    public override double SpezialPriceValue
    {
        get
        {
            // return usual price value if nothing was modified
            if (_SpezialPriceValue.Equals(double.NaN))
            {
                return PriceValue;
            }

            return _SpezialPriceValue;
        }
        set
        {
            // Setting the calculated price or 0 clears the override. For example, with PriceValue
            // 120, setting 120 or 0 makes the getter return 120 again, while setting 95 returns
            // 95.
            if (value.Equals(PriceValue) || value == 0)
            {
                // erase modified price because it's the same as calculated one
                _SpezialPriceValue = Double.NaN;
            }
            else
            {
                // set modified price
                _SpezialPriceValue = value;
            }
        }
    }

    /// <summary>
    /// SpezialOrderCode for ERP/CPQ
    /// </summary>
    /// <returns>SpezialOrderCode for ERP/CPQ</returns>
    public override string SpezialOrderCode
    {
        get
        {
            // return usual ordercode if nothing was modified
            if (string.IsNullOrWhiteSpace(_SpezialOrderCode))
            {
                return ErpOrderCode;
            }

            return _SpezialOrderCode;
        }
        set
        {
            // Setting the ERP order code itself clears the override rather than storing a copy of
            // it.
            if (value.Equals(ErpOrderCode))
            {
                // erase modified ordercode because it's the same as calculated one
                _SpezialOrderCode = string.Empty;
            }
            else
            {
                // set modified ordercode
                _SpezialOrderCode = value;
            }
        }
    }

    /// <summary>
    /// SpezialModificationFlag for ERP/CPQ
    /// </summary>
    /// <returns>SpezialModificationFlag for ERP/CPQ</returns>
    public override int SpezialModificationFlag
    {
        get
        {
            return _SpezialModificationFlag;
        }
        set
        {
            // The flag is stored as given, without the clearing rules that the other overrides
            // apply.
            _SpezialModificationFlag = value;
        }
    }
    #endregion ERP
    #endregion methods

}
