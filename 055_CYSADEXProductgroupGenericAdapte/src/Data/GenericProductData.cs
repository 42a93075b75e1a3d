/*
 * Wraps a business product as serializable product data for the generic adapter plug-in and keeps
 * an accessory selection model in step with the product's stored accessory selections. Either the
 * constructor or the deserialization callback gets the product, subscribes to its five events,
 * loads the accessory definitions for the series, builds the accessory model through
 * GetAccessoryData and then rebuilds the per-group map of sub-product data in RestoreAccessories.
 * Changes flow both ways. Product events reselect groups in the model, and the model's
 * PropertyChanged handler writes selections back into the product; the _ignoreAccessoryChanges
 * flag stops that write-back while this class sets SelectedIndex itself. The map also feeds
 * project sub-items and sub-item listings, and the ERP and price export members read from a lazily
 * created ERP data object.
 */
using CommonServiceLocator;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.IState;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Core.Settings;
using CYSADEX.Core.UI;
using CYSADEX.Data;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product.Models;
using CYSADEX.Productgroup.GenericAdapter.Data.ERP;
using CYSADEX.Productgroup.GenericAdapter.Module;
using CYSADEX.Productgroup.LabControl.Data;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Text.RegularExpressions;
using AccessoryGroupDefinition = CYSADEX.Business.Product.Accessories.AccessoryGroupDefinition;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;

namespace CYSADEX.Productgroup.GenericAdapter.Data
{
    [Serializable]
    [DataContract]
    public class GenericProductData : GenericProductDataBase, IDeserializationCallback, ISerializationCallback
    {
        /// <summary>
        /// Resolved from the service locator on every access and never cached, so each use gets
        /// whatever instance the locator currently returns.
        /// </summary>
        private static CYSADEX.Business.Product.IProductFactory _factory => ServiceLocator.Current.GetInstance<CYSADEX.Business.Product.IProductFactory>();

        /// <summary>
        /// Series ids for which accessory order codes are matched only on their first two
        /// slash-separated segments (via BuildOrderCodePartsToCompare) instead of on the full
        /// string.
        /// </summary>
        [NonSerialized]
        private static readonly int[] FilterSeriesIds = [1239, 1240];

        /// <summary>
        /// Accessory definitions keyed by group id. Other methods look up SynchronizeProduct,
        /// SynchronizeOrdercode, AdaptOrdercode, quantity factors and group titles here. The field
        /// is not serialized, so it is rebuilt in the constructor or in OnDeserialized.
        /// </summary>
        [NonSerialized]
        private IDictionary<Guid, AccessoryGroupDefinition> _accessoryGroups;

        /// <summary>
        /// Selection model whose groups expose SelectedIndex and SelectedAccessory. Its
        /// PropertyChanged event is the path by which a selection made in the model reaches the
        /// business product.
        /// </summary>
        [NonSerialized]
        private IAccessoryData _accessoryData;

        /// <summary>
        /// Current sub-product data per accessory group id. A value can be null for a group that
        /// has no order-coded selection (see RestoreAccessories).
        /// </summary>
        [NonSerialized]
        private IDictionary<Guid, IProductData> _accessories;

        /// <summary>
        /// True while this class assigns SelectedIndex itself, so that the PropertyChanged events
        /// this raises do not add or remove accessories on the business product.
        /// </summary>
        private bool _ignoreAccessoryChanges;
        private bool _disposed = false;
        private IErpData _erpData;

        /// <summary>
        /// Used when deserializing; it does no setup, because the product and accessory state are
        /// built later in OnDeserialized.
        /// </summary>
        public GenericProductData() : base(GenericModule.PLUGIN_NAME)
        {
        }

        /// <summary>
        /// When noGetAccessory is true, only the events are wired. The accessory definitions, the
        /// model, the preliminary text, the quantity and the restore are skipped, so _accessoryData
        /// and _accessories stay null and the handlers that check for null return early.
        /// </summary>
        public GenericProductData(IProduct Business, bool noGetAccessory = false) : base(GenericModule.PLUGIN_NAME)
        {
            _translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance<ITranslatingService>();
            // Throws before any field other than the translation service is set and before any
            // event subscription, so a failed construction leaves no handlers attached to a
            // product.
            _business = Business ?? throw new ArgumentNullException("Business", "Can't be null");
            _Data = Business.Data;
            OrderCode = Business.Ordercode;
            // Split info comes from the business product for its own order code, which this object
            // now shares by reference.
            OrderCode.SetSplitInfo(Business.GetSplitInfo(OrderCode));

            _business.OrdercodeChanged += _Business_OrdercodeChanged;
            _business.StrategyChanged += _Business_StrategyChanged;
            _business.InputChanged += _Business_InputChanged;
            _business.Calculated += _Business_Calculated;
            _business.AccessoryChanged += _Business_AccessoryChanged;

            if (noGetAccessory)
            {
                return;
            }
            //Erzeuge alle möglichen Zubehördefinitionen für die Serie
            _accessoryGroups = _factory.GetAccessoryDefinitions(OrderCode.SerieId);

            //Erzeuge die Accessorydata mit den zu BusinessDatensatz gehörigen Accessory (Preselect). Es gibt jede Definition maximal 1x. falls nicht vorhanden also 1x None/Inactive
            _accessoryData = GetAccessoryData();
            // Subscribed only after GetAccessoryData has set its defaults, so those initial
            // SelectedIndex assignments do not reach the handler.
            _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;

            // The preliminary text is built once here; HasPreliminaryText and PreliminaryText only
            // read the stored value.
            _PreliminaryText = BuildPreliminaryText();
            UpdateQuantity();

            // Must run last, because it needs both the definitions and the model built above.
            RestoreAccessories();
        }

        private void _Business_OrdercodeChanged(object sender, OrderCodeChangedEventArgs e)
        {
            // Both order codes are rendered to strings so that the held OrderCode can be compared
            // with the product's current one.
            var currentOC = OCService.GetInstance().GetOrdercodeString(OrderCode);
            var newOC = OCService.GetInstance().GetOrdercodeString(Business.Ordercode);
            Dictionary<int, Tuple<int, string>> selectedIdnAndOrdercodeDict = [];
            // Snapshots every group whose selection is past the first entry (index 0 is the "none"
            // entry elsewhere) and whose selected accessory's plug-in name differs from the
            // literal, before the model is rebuilt below.
            var selectedIdnAndOrdercode = _accessoryData?.Groups.Where(acd => acd.SelectedIndex > 0 && acd.SelectedAccessory.Ordercode.PlugInName != "GENERIC_ADAPTER");
            foreach (var acsGroup in selectedIdnAndOrdercode ?? [])
            {
                // Keyed by group Index and holding the selected index and the order code string. A
                // second group with the same Index makes Add throw.
                selectedIdnAndOrdercodeDict.Add(acsGroup.Index, new Tuple<int, string>(acsGroup.SelectedIndex, acsGroup.SelectedAccessory.Ordercode.OrderCodeAsString));
            }

            // The held order code's state is updated from the product's only when their string
            // forms differ. Only then are the change message published and the item marked dirty.
            if (currentOC.ToString() != newOC.ToString())
            {
                IOrdercodeState currentState = OCService.GetInstance().GetState(Business.Ordercode);
                OCService.GetInstance().SetState(OrderCode, currentState);

                var messageService = CommonServiceLocator.ServiceLocator.Current.GetInstance<CYSADEX.Core.INotificationService>();
                messageService.Publish(new CYSADEX.Core.DataChangedMessage(this));
                IsDirty = true;
            }

            // A model that was never built (noGetAccessory) is not rebuilt on an order code
            // change.
            if (_accessoryData == null)
            {
                return;
            }

            if (_accessoryData != null)
            {
                _accessoryData.PropertyChanged -= _accessoryData_PropertyChanged;
                _accessoryData = null;
            }
            // Because the field was cleared just above, GetAccessoryData cannot return the cached
            // model here and builds a fresh one from the factory.
            _accessoryData = GetAccessoryData();
            _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;
            foreach (var accessoryGroup in _accessoryData.Groups)
            {
                // Reapplies the snapshot by group Index. The first accessory whose order code
                // string contains the saved string is selected. For example, a saved "AB/1" would
                // pick an accessory whose code is "AB/1-X".
                selectedIdnAndOrdercodeDict.TryGetValue(accessoryGroup.Index, out Tuple<int, string> selectedIdnAndOrdercodeToSet);
                if (selectedIdnAndOrdercodeToSet != null)
                {
                    var accessory = accessoryGroup.Accessories.Where(oc => oc.Ordercode != null && oc.Ordercode.OrderCodeAsString.Contains(selectedIdnAndOrdercodeToSet.Item2)).FirstOrDefault();
                    if (accessory != null)
                    {
                        accessoryGroup.SelectedIndex = accessory.Index;
                    }
                }
                // Invokes the handler directly with an empty property name for each group. With
                // _ignoreAccessoryChanges false, this writes every group's current selection back
                // into the product.
                _accessoryData_PropertyChanged(accessoryGroup, new PropertyChangedEventArgs(string.Empty));
            }
        }

        #region Business Events
        private void _Business_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
            // A group with this fixed id is kept equal to the technical property with the id
            // below: the group's SelectedIndex mirrors the property value cast to int.
            Guid syncGroupId = Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60");
            var syncGroup = _accessoryData?.Groups.SingleOrDefault(g => g.GroupId == syncGroupId);
            if (syncGroup != null)
            {
                Guid idTorqueModifier = Guid.Parse("ab9169ee-2b44-44d9-81aa-82d6a750456b");
                // TryGetValue skips products without that property. The index is assigned only
                // when it differs, so no needless PropertyChanged is raised.
                if (_business.TechnicalPropertiesByIdDict.TryGetValue(idTorqueModifier, out ITechnicalProperty torqueModifier) && syncGroup.SelectedIndex != (int)torqueModifier.Value)
                {
                    syncGroup.SelectedIndex = (int)torqueModifier.Value;
                }
            }

            // Unlike an order code change, a strategy change always publishes the change message
            // and marks the item dirty.
            var messageService = CommonServiceLocator.ServiceLocator.Current.GetInstance<CYSADEX.Core.INotificationService>();
            messageService.Publish(new CYSADEX.Core.DataChangedMessage(this));
            IsDirty = true;

            if (_accessoryData == null)
            {
                return;
            }

            if (_accessoryData != null)
            {
                _accessoryData.PropertyChanged -= _accessoryData_PropertyChanged;
                _accessoryData = null;
            }
            // After rebuilding the model, the selections come from RestoreAccessories, not from a
            // snapshot as in the order code handler.
            _accessoryData = GetAccessoryData();
            _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;
            RestoreAccessories();
            foreach (var accessoryGroup in _accessoryData.Groups)
            {
                // The forced handler call per group then pushes every restored selection back into
                // the product.
                _accessoryData_PropertyChanged(accessoryGroup, new PropertyChangedEventArgs(string.Empty));
            }
        }

        /// <summary>
        /// Synchronisiert Änderungen der Business-Eigenschaft. Wirft Event, das von den UI-Komponenten aufgefangen wird.
        /// </summary>
        private void _Business_InputChanged(object sender, ProductInputChangedEventArgs e)
        {
            // The quantity is recomputed before anything else reacts to the input change.
            UpdateQuantity();

            Guid syncGroupId = Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60");
            var syncGroup = _accessoryData?.Groups.SingleOrDefault(g => g.GroupId == syncGroupId);
            if (syncGroup != null)
            {
                Guid idTorqueModifier = Guid.Parse("ab9169ee-2b44-44d9-81aa-82d6a750456b");
                // Same synchronisation from the technical property into the group as in the
                // strategy handler.
                if (_business.TechnicalPropertiesByIdDict.TryGetValue(idTorqueModifier, out ITechnicalProperty torqueModifier) && syncGroup.SelectedIndex != (int)torqueModifier.Value)
                {
                    syncGroup.SelectedIndex = (int)torqueModifier.Value;
                }
            }

            //Befeuern bestimmter Ordercodeänderungen die Accessory ändern (z.B., LAB-Control-Ausführung)
            foreach (var entry in _accessories?.Values ?? [])
            {
                // First throws unless each map entry's group and accessory ids are found among the
                // loaded definitions.
                var accessoryDefinition = _accessoryGroups[entry.AccessoryGroupId].Accessories.First(a => a.Id == entry.AccessoryId);
                var synchronizeAction = accessoryDefinition.SynchronizeProduct;
                if (synchronizeAction != null)
                {
                    var subProduct = entry as GenericProductData;
                    if (subProduct != null)
                    {
                        // The definition's sync action gets the parent product and the
                        // sub-product, so child products follow the parent's input. It runs only
                        // for sub-data of this same type.
                        synchronizeAction(Business, subProduct.Business);
                    }
                }
            }

            var messageService = CommonServiceLocator.ServiceLocator.Current.GetInstance<CYSADEX.Core.INotificationService>();
            messageService.Publish(new CYSADEX.Core.DataChangedMessage(this));
            IsDirty = true;
        }

        private void _Business_Calculated(object sender, EventArgs e)
        {
            // A recalculation can change the split info, so it is read again from the product for
            // the held order code.
            OrderCode.SetSplitInfo(Business.GetSplitInfo(OrderCode));

            var messageService = CommonServiceLocator.ServiceLocator.Current.GetInstance<CYSADEX.Core.INotificationService>();
            messageService.Publish(new CYSADEX.Core.DataChangedMessage(this));
            IsDirty = true;
        }

        /// <summary>
        /// Mirrors the product's accessory selections into the model. It publishes nothing itself,
        /// because the flag below suppresses the model handler's write-back while SelectedIndex is
        /// assigned.
        /// </summary>
        private void _Business_AccessoryChanged(object sender, EventArgs e)
        {
            if (_accessoryData == null)
            {
                return;
            }

            _ignoreAccessoryChanges = true;
            foreach (var group in _accessoryData.Groups)
            {
                if (Business.AccessorySelection.TryGetValue(group.GroupId, out AccessorySelectionData selection))
                {
                    // Candidates are accessories whose id and order code string both equal the
                    // stored selection's.
                    var toSelect = group.Accessories.Where(a => a.Id == selection.AccessoryId && a.Ordercode?.OrderCodeAsString == selection.Ordercode);

                    // For the filtered series, an exact miss falls back to a prefix match on the
                    // first two order code segments. The first prefix match then gets its original
                    // order code replaced by one rebuilt from the stored state.
                    if (!toSelect.Any() && FilterSeriesIds.Contains(selection.SerieId))
                    {
                        var orderCodePartsToCompare = BuildOrderCodePartsToCompare(selection.Ordercode);
                        toSelect = group.Accessories.Where(a => a.Id == selection.AccessoryId && (a.Ordercode?.OrderCodeAsString.StartsWith(orderCodePartsToCompare) ?? false));
                        var selectedOrderCode = OCService.GetInstance().GetOrdercode(selection.OrdercodeState);
                        if (toSelect.Any())
                        {
                            toSelect.First().Ordercode.OriginalOrderCode = selectedOrderCode;
                        }
                    }

                    // Chooses the single candidate, or else the first candidate with the stored
                    // quantity factor, or else the first entry. For example, with candidates of
                    // factors 1 and 2 and a stored factor of 2, the second candidate is taken. An
                    // empty group gets -1.
                    if (toSelect.Count() == 1)
                    {
                        group.SelectedIndex = toSelect.First().Index;
                    }
                    else if (toSelect.Any(a => a.QuantityFactor == selection.QuantityFactor))
                    {
                        group.SelectedIndex = toSelect.First(a => a.QuantityFactor == selection.QuantityFactor).Index;
                    }
                    else
                    {
                        group.SelectedIndex = group.Accessories.Any() ? 0 : -1;
                    }

                    // Only an order-coded selection gets sub-product data; a "none" entry keeps
                    // whatever the map already holds for the group.
                    if (group.SelectedAccessory?.Ordercode != null)
                    {
                        var accessoryData = CreateAccessoryData(group.SelectedAccessory);
                        if (!Business.AccessorySelection.ContainsKey(group.GroupId))
                        {
                            _accessories.Add(group.GroupId, accessoryData);
                        }
                        else
                        {
                            // The indexer adds the key when it is missing and replaces the value
                            // otherwise.
                            _accessories[group.GroupId] = accessoryData;
                        }
                    }
                }
                else
                {
                    // A group with no stored selection falls back to its first entry, and its
                    // sub-data is dropped. Remove is a no-op when the key is absent.
                    group.SelectedIndex = group.Accessories.Any() ? 0 : -1;
                    _accessories.Remove(group.GroupId);
                }
            }
            _ignoreAccessoryChanges = false;
        }
        #endregion Business Events

        #region Accessory Events
        private void _accessoryData_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Only accessory-group senders are handled; changes raised by other objects are
            // ignored entirely.
            if (sender is IAccessoryGroup accessoryGroupData)
            {
                // The flag blocks only the write-back to the product. The torque synchronisation
                // and the change message below still run during programmatic selection.
                if (!_ignoreAccessoryChanges)
                {
                    // No selection, or a selection without an order code (the "none" entry),
                    // removes the accessory both locally and from the product.
                    if (accessoryGroupData.SelectedAccessory == null || accessoryGroupData.SelectedAccessory.Ordercode == null)
                    {
                        if (_accessories.ContainsKey(accessoryGroupData.GroupId))
                        {
                            _accessories.Remove(accessoryGroupData.GroupId);
                        }
                        Business.RemoveAccessory(accessoryGroupData.GroupId, false);
                    }
                    else
                    {
                        var selection = CreateAccessorySelectionData(accessoryGroupData);
                        var productData = CreateAccessoryData(accessoryGroupData.SelectedAccessory);
                        if (!_accessories.ContainsKey(accessoryGroupData.GroupId))
                        {
                            // Adding null and then assigning is equivalent to a single indexer
                            // assignment; either way the group ends up with the new data.
                            _accessories.Add(accessoryGroupData.GroupId, null);
                        }
                        _accessories[accessoryGroupData.GroupId] = productData;
                        if (productData is GenericProductData subProduct)
                        {
                            // The sub-product's business object is handed to the product so that
                            // the parent holds it as the accessory. Sub-data of any other type is
                            // registered without one.
                            Business.AddOrUpdateAccessory(selection, subProduct.Business);
                        }
                        else
                        {
                            Business.AddOrUpdateAccessory(selection, null);
                        }
                    }
                }

                // This is the reverse of the sync in the product handlers: the selected index is
                // written into the technical property. Here the property is read by indexer, so it
                // must exist for this group.
                if (Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60") == accessoryGroupData.GroupId)
                {
                    Guid idTorqueModifier = Guid.Parse("ab9169ee-2b44-44d9-81aa-82d6a750456b");
                    ITechnicalProperty TorqueModifier = Business.TechnicalPropertiesByIdDict[idTorqueModifier];
                    if (TorqueModifier.Value != accessoryGroupData.SelectedAccessory.Index)
                    {
                        TorqueModifier.Value = accessoryGroupData.SelectedAccessory.Index;
                    }
                }

                var messageService = CommonServiceLocator.ServiceLocator.Current.GetInstance<CYSADEX.Core.INotificationService>();
                messageService.Publish(new DataChangedMessage(this));
                IsDirty = true;
            }
        }
        #endregion Accessory Events

        #region Properties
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
            // Reads straight from the held data record, so it reflects whatever record the Data
            // setter last assigned.
            get { return _Data.ProductId; }
        }

        public int SerieId
        {
            get { return _Data.SerieId; }
        }

        /// <summary>
        /// The getter returns CloneDataContract of the record rather than the field itself, while
        /// the setter stores the given reference directly.
        /// </summary>
        internal CYSADEX.Data.Product.Models.ProductData Data
        {
            get
            {
                return _Data.CloneDataContract();
            }
            set
            {
                _Data = value;
            }
        }

        public CYSADEX.Data.Product.Models.ProductData GetData
        {
            get { return Data; }
        }
        #endregion Properties

        #region IDataItem
        public object CloneMe()
        {
            // MemberwiseClone is shallow, so the copy shares the business product, the accessory
            // dictionaries and the model with the original.
            return MemberwiseClone();
        }

        public override bool HasPreliminaryText
        {
            get { return !string.IsNullOrEmpty(_PreliminaryText); }
        }

        public override string PreliminaryTextType
        {
            get
            {
                // Tests the product's current presentation string and yields "ELAB" when it
                // contains that text, and an empty string otherwise.
                if (Business.Ordercode.CurrentPresentation.Contains("ELAB"))
                {
                    return "ELAB";
                }
                return string.Empty;
            }
        }

        public override string PreliminaryText
        {
            get
            {
                return _PreliminaryText;
            }
        }
        #endregion IDataItem

        #region IProductData
        /// <summary>
        /// Builds one row per visible option. The part and the option must each be editable or
        /// read-only, and the option's current signature must be releasable with a non-empty
        /// presentation. Title, presentation and signature title are translated first.
        /// </summary>
        public override DataTable CreateOptionsTable(string sizePartKey, string sizeOptionKey)
        {
            var translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();
            DataTable dt = CreateEmptyOptionsTable();

            foreach (IOrderCodePart currentPart in OrderCode.GetParts())
            {
                if (currentPart.AccessState == AccessState.Editable || currentPart.AccessState == AccessState.ReadOnly)
                {
                    foreach (IOrderCodeOption currentOption in currentPart.GetOptions())
                    {
                        if (currentOption.AccessState == AccessState.Editable || currentOption.AccessState == AccessState.ReadOnly)
                        {
                            if (currentOption.CurrentSignature != null && currentOption.CurrentSignature.State == AccessStateSignature.Releasable && !string.IsNullOrEmpty(currentOption.CurrentSignature.Presentation))
                            {
                                string tempTitle = translationService.Translate(currentOption.Title);
                                string tempPresentation = translationService.Translate(currentOption.CurrentSignature.Presentation);
                                string tempSigTitle = translationService.Translate(currentOption.CurrentSignature.Title);

                                // The option named by the two size keys is passed to
                                // SplitSizeOption instead of getting a single row.
                                if (currentPart.Key == sizePartKey && currentOption.Key == sizeOptionKey)
                                {
                                    SplitSizeOption(translationService, dt, currentPart, tempTitle, tempPresentation);
                                }
                                else
                                {
                                    // A signature title that repeats the presentation is blanked.
                                    // For example, title "DN50" with presentation "DN50" gives an
                                    // empty third column.
                                    if (tempSigTitle == tempPresentation)
                                    {
                                        tempSigTitle = string.Empty;
                                    }

                                    dt.Rows.Add(new object[] { tempTitle, tempPresentation, tempSigTitle, (int)TableContent.Common });
                                }
                            }
                        }
                    }
                }
            }
            return dt;
        }

        public override object GetPrintObject()
        {
            var settings = ServiceLocator.Current.GetInstance<ISettingsService>();
            var translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();

            // The cast throws when Business is not the concrete product class. The volume flow
            // property is adapted before the report takes its binary clone and reset afterwards,
            // so only the report sees the adapted value.
            bool vsVolumeFlowGetsBackconversion = AdaptVolumeFlowTechnicalPropertyValue((CYSADEX.Business.Product.Objects.Product)Business, out ITechnicalProperty tpVolumeFlow);
            var result = new GenericProductDataReport(this.CloneBinary(), settings, translationService);
            ResetVolumeFlowTechnicalPropertyValue(vsVolumeFlowGetsBackconversion, tpVolumeFlow);
            return result;
        }

        public override Dictionary<string, IProductData> GetCurrentVolatileProductSubItems()
        {
            // With no accessories, the base implementation decides the result.
            if (_accessories == null || _accessories.Count == 0)
            {
                return base.GetCurrentVolatileProductSubItems();
            }

            var result = new Dictionary<string, IProductData>();
            foreach (var kvpAccessory in _accessories)
            {
                //Setzt gepuffert, in Lieferbedigungen, das notwendige nach, alternativ vorher tote und damit nicht aktualisiert Bilder etc pp.
                if (kvpAccessory.Value is AbstractProductData apd)
                {
                    // The parent series and order code are set on each sub-item before it is
                    // returned, so that the sub-item is current when it is listed.
                    apd.OrderCode.ParentSeries = OrderCode.Serie;
                    apd.OrderCode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;
                }
                else if (kvpAccessory.Value is CYSADEX.Core.ProductData.ProductData pd)
                {
                    pd.OrderCode.ParentSeries = OrderCode.Serie;
                    pd.OrderCode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;
                }
                // Keys are translated group titles. Two groups whose titles translate to the same
                // text make Add throw.
                result.Add(_translationService.Translate(_accessoryGroups[kvpAccessory.Key].Title), kvpAccessory.Value);
            }
            return result;
        }

        public override void CreateOrUpdateProductSubItems(CYSADEX.Core.Model.Projects.AbstractItem itm)
        {
            //Löschen der Child Items noetig da Preview/Vorkalkulation immer maximal 1 Accessory hat, andererseits hat ein MFP immer 3 akzeote
            //auch wenn es vorher None war
            var projectService = ServiceLocator.Current.GetInstance<CYSADEX.Core.Services.IProjectService>();
            // Deleting first means that sub-items for groups that no longer have an accessory do
            // not survive an update.
            DeleteProductSubItems(projectService);
            CreateProductSubItems(projectService);
        }

        private void DeleteProductSubItems(CYSADEX.Core.Services.IProjectService projectService)
        {
            // An empty Id means the item has no project entry yet, so there are no children to
            // delete.
            if (Id != Guid.Empty)
            {
                var nestedItems = projectService.GetItemById(Id).Items.Cast<CYSADEX.Core.Model.Projects.AbstractItem>();
                // The Cast query is enumerated again on each check. The loop ends only once
                // DeleteItem has removed the child from that same Items collection.
                while (nestedItems.Any())
                {
                    projectService.DeleteItem(nestedItems.First().Id);
                }
            }
        }

        private void CreateProductSubItems(CYSADEX.Core.Services.IProjectService projectService)
        {
            // A product built without accessories (noGetAccessory) creates no sub-items.
            if (_accessories == null)
            {
                return;
            }

            try
            {
                foreach (var accessoryData in _accessories.Values)
                {
                    var accessoryDefinition = _accessoryGroups[accessoryData.AccessoryGroupId].Accessories.First(a => a.Id == accessoryData.AccessoryId);
                    //Setzt gepuffert, in Lieferbedigungen, das notwendige nach, alternativ vorher tote und damit nicht aktualisiert Bilder etc pp.
                    if (accessoryData is AbstractProductData apd)
                    {
                        apd.OrderCode.ParentSeries = OrderCode.Serie;
                        apd.OrderCode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;
                    }
                    else if (accessoryData is CYSADEX.Core.ProductData.ProductData pd)
                    {
                        pd.OrderCode.ParentSeries = OrderCode.Serie;
                        pd.OrderCode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;
                    }
                    // Each sub-item gets the parent's Quantity and the quantity factor that the
                    // accessory definition computes from the parent product.
                    projectService.CreateSubItem(Id, null, Quantity, accessoryData, accessoryDefinition.GetQuantityFactor(Business));
                }
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(ex, "{0}.{1}: EXCEPTION", LogTypeName, MethodBase.GetCurrentMethod());
                }
                // The exception is logged and rethrown, so a failure partway through leaves the
                // sub-items already created in place.
                throw;
            }
        }

        /// <summary>
        /// Restore des gespeicherten Datenstanes der AccessoryData
        /// Wird vom Typen des positionsgebundenen Accessory befeuert
        /// </summary>
        internal void RestoreAccessories()
        {
            //Restoren ignoriert temporär denn Accessorychanges da die Business in der de/Serialzierung der bereits gpw Datenbasis arbeitet. Ansonten festsetzen von derzeit gültigen Arten
            _ignoreAccessoryChanges = true;

            // The map is rebuilt from scratch. The first pass follows the product's stored
            // selections; the second pass covers the model groups that have no stored selection.
            _accessories = new Dictionary<Guid, IProductData>();
            foreach (var selection in Business.AccessorySelection)
            {
                // Single throws when a stored selection names a group the model lacks;
                // GetAccessoryData removes such orphaned selections first.
                var group = _accessoryData.Groups.Single(g => g.GroupId == selection.Key);

                IAccessory toSelect = null;
                var orderCodePartsToCompare = selection.Value.Ordercode;
                // For the filtered series the match is Contains on the first two segments (stored
                // "A/B/C" becomes "A/B"); other series need an exact string. SingleOrDefault
                // throws if more than one accessory matches.
                if (FilterSeriesIds.Contains(selection.Value.SerieId))
                {
                    orderCodePartsToCompare = BuildOrderCodePartsToCompare(selection.Value.Ordercode);
                    toSelect = group.Accessories.SingleOrDefault(a => a.Id == selection.Value.AccessoryId && a.Ordercode?.OrderCodeAsString.Contains(orderCodePartsToCompare) == true);
                }
                else
                {
                    toSelect = group.Accessories.SingleOrDefault(a => a.Id == selection.Value.AccessoryId && a.Ordercode?.OrderCodeAsString == selection.Value.Ordercode);
                }

                // A stored selection with no matching accessory falls back to the first entry.
                group.SelectedIndex = toSelect != null ? toSelect.Index : 0;

                if (group.SelectedAccessory != null && group.SelectedAccessory.Ordercode != null)
                {
                    if (!_accessories.ContainsKey(group.GroupId) || _accessories[group.GroupId].OrderCodePresentation != selection.Value.Ordercode)
                    {
                        var productData = CreateAccessoryData(group.SelectedAccessory);
                        _accessories.AddOrUpdate(group.GroupId, productData);

                        if (productData is GenericProductData subProduct)
                        {
                            // Registered through the restore variant with true as the last
                            // argument, unlike the normal AddOrUpdateAccessory path used by the
                            // model handler.
                            Business.AddOrUpdateAccessoryForRestore(group.GroupId, subProduct.Business, true);
                        }
                    }
                }
                else
                {
                    // The null placeholder is taken out again in the second pass, because such a
                    // group has no order-coded selection there.
                    _accessories.AddOrUpdate(group.GroupId, null);
                }
            }
            if (_accessories.Count > 0)
            {
                // Propagation runs once, after all restore registrations, and only when at least
                // one group was entered in the map.
                Business.PropagateAccessories();
            }

            foreach (var group in _accessoryData.Groups)
            {
                if (group.SelectedAccessory != null && group.SelectedAccessory.Ordercode != null)
                {
                    // Default selections that carry an order code but have no stored selection are
                    // added here and registered with the product.
                    if (!_accessories.ContainsKey(group.GroupId))
                    {
                        var selection = CreateAccessorySelectionData(group);
                        var productData = CreateAccessoryData(group.SelectedAccessory);
                        _accessories.AddOrUpdate(group.GroupId, productData);

                        if (productData is GenericProductData subProduct)
                        {
                            Business.AddOrUpdateAccessory(selection, subProduct.Business, true);
                        }
                    }
                }
                else
                {
                    if (_accessories.ContainsKey(group.GroupId))
                    {
                        _accessories.Remove(group.GroupId);
                    }
                    // The product's accessory for a group without an order-coded selection is
                    // removed even when the group was never in the map.
                    Business.RemoveAccessory(group.GroupId, true);
                }

            }

            _ignoreAccessoryChanges = false;
        }

        #region Accessory Creation

        private AccessorySelectionData CreateAccessorySelectionData(IAccessoryGroup group)
        {
            // The state of the selected accessory's original order code supplies both the stored
            // state and the series id below.
            var selectedAccessoryState = OCService.GetInstance().GetState(group.SelectedAccessory.Ordercode.OriginalOrderCode as IOrderCode);

            return new AccessorySelectionData
            {
                Id = CYSADEX.Business.Product.Objects.Product.FIXED_ID,
                AccessoryGroupId = group.GroupId,
                AccessoryId = group.SelectedAccessory.Id,
                SerieId = int.Parse(selectedAccessoryState.SerieId),
                Ordercode = group.SelectedAccessory.Ordercode.OrderCodeAsString,
                OrdercodeState = selectedAccessoryState,
                QuantityFactor = group.SelectedAccessory.QuantityFactor
            };
        }

        private IProductData CreateAccessoryData(IAccessory accessory)
        {
            try
            {
                // A clone of the accessory's original order code is used, so setting its parent
                // fields does not change the accessory itself.
                var orderCode = (accessory.Ordercode.OriginalOrderCode as IOrderCode).CloneDataContract();
                orderCode.ParentSeries = OrderCode.Serie; //durch verzicht auf Settereinsatz keine Triggerung des OrdercodeReplace Algorithmus kann hiernach aufgerufen werden
                orderCode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;

                // The data service chooses the product data type by the order code's plug-in name,
                // so the result need not be a GenericProductData.
                var productData = ServiceLocator.Current.GetInstance<CYSADEX.Core.Services.UI.IDataService>().GetDataByOrderCode<IProductData>(new OrderCodeWrapper(orderCode), orderCode.PlugInName);

                // These two ids let other methods find the definition again through
                // _accessoryGroups.
                productData.AccessoryGroupId = accessory.Group.GroupId;
                productData.AccessoryId = accessory.Id;

                //Erzwingung der Synchronisierung der Business,
                //z.B., Erhöhung von QElabMed von oder LAB-Control-Ausführung(IN LabControl-Modul), obliegt dem GA
                var accessoryDefinition = _accessoryGroups[accessory.Group.GroupId].Accessories.First(a => a.Id == accessory.Id);
                var synchronizeAction = accessoryDefinition.SynchronizeProduct;
                if (synchronizeAction != null && productData is GenericProductData subProduct)
                {
                    // Sync actions run only when the created data is of this type and exposes its
                    // own business product.
                    synchronizeAction(Business, subProduct.Business);
                }

                return productData;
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

        #endregion Accessory Creation

        /// <summary>
        /// False until the definitions are loaded, and when the series has none.
        /// </summary>
        public override bool CanShowAccessories => _accessoryGroups != null && _accessoryGroups.Any();

        public override IAccessoryData GetAccessoryData()
        {
            // The cached model is returned as is. Handlers that need a fresh one set the field to
            // null before calling this method.
            if (_accessoryData != null)
            {
                return _accessoryData;
            }

            IAccessoryData accessoryData = _factory.GetAccessoryData(OrderCode, Business);

            try
            {
                //beseitigt verwaiste AccessorySelections, die technisch im GA beseitigt werden muessen wenn der Zusammenhang nicht mehr herstellbar ist.
                var accessoryGroups = accessoryData.Groups.Select(g => g.GroupId);
                // Stored selections whose group is absent from the new model are removed from the
                // product before any matching.
                var unknownAccessorySelections = Business.AccessorySelection.Keys.Except(accessoryGroups);
                foreach (var unknownAccessorySelection in unknownAccessorySelections)
                {
                    Business.RemoveAccessory(unknownAccessorySelection, true);
                }

                //passt den Inhalt der Combos mit Default und Aktualisierungen an.
                foreach (var group in accessoryData.Groups)
                {
                    AccessorySelectionData accessorySelection;
                    IEnumerable<IAccessory> toSelect;

                    if (!Business.AccessorySelection.TryGetValue(group.GroupId, out accessorySelection))
                    {
                        //None
                        var None = group.Accessories.FirstOrDefault();
                        if (None == null)
                        {
                            group.SelectedIndex = -1;
                        }
                        else
                        {
                            group.SelectedIndex = None.Index;
                        }
                    }
                    else
                    {
                        toSelect = group.Accessories.Where(a => a.Id == accessorySelection.AccessoryId);

                        if (toSelect.Any() && toSelect.FirstOrDefault().Ordercode != null)
                        {
                            // The stored order code is rebuilt from its saved state, and the
                            // definition's SynchronizeOrdercode applies it to the business product
                            // before the matching below.
                            var accessorTo = OCService.GetInstance().GetOrdercode(accessorySelection.OrdercodeState);
                            var setOrdercodeOfBusinessAction = _accessoryGroups[group.GroupId].Accessories.Single(a => a.Id == accessorySelection.AccessoryId).SynchronizeOrdercode;
                            IAccessory matching = null;
                            setOrdercodeOfBusinessAction(Business, accessorTo);
                            var orderCodePartsToCompare = accessorTo.CurrentPresentation;
                            // As in RestoreAccessories, the filtered series match on the first two
                            // segments and all others match exactly.
                            if (FilterSeriesIds.Contains(accessorTo.SerieId))
                            {
                                orderCodePartsToCompare = BuildOrderCodePartsToCompare(accessorTo.CurrentPresentation);
                                matching = toSelect.SingleOrDefault(a => a.Ordercode?.OrderCodeAsString.Contains(orderCodePartsToCompare) == true);
                            }
                            else
                            {
                                matching = toSelect.SingleOrDefault(a => a.Ordercode?.OrderCodeAsString == orderCodePartsToCompare);
                            }

                            if (matching != null)
                            {
                                group.SelectedIndex = matching.Index;
                            }
                            else
                            {
                                //Auswahl nur ueber AP als Benennung und OC vorhanden aber HE angepasst
                                var adaptOrdercode = _accessoryGroups[group.GroupId].Accessories.Single(a => a.Id == accessorySelection.AccessoryId).AdaptOrdercode;
                                IOrderCode originalOrdercode = null;

                                // The fallback looks for the first candidate whose original order
                                // code equals the stored one on every read-only part. When none
                                // qualifies, SelectedIndex keeps the value the factory gave it.
                                var accessorToParts = accessorTo.GetParts().Where(p => p.AccessState == AccessState.ReadOnly);
                                foreach (var acc in toSelect)
                                {
                                    var foundMatch = true;
                                    foreach (var part in accessorToParts)
                                    {
                                        if ((acc.Ordercode.OriginalOrderCode as IOrderCode).GetPart(part.Key).CurrentPresentation != part.CurrentPresentation)
                                        {
                                            foundMatch = false;
                                            break;
                                        }
                                    }
                                    if (foundMatch)
                                    {
                                        originalOrdercode = acc.Ordercode.OriginalOrderCode as IOrderCode;
                                        group.SelectedIndex = acc.Index;
                                        break;
                                    }
                                }

                                if (originalOrdercode != null)
                                {
                                    // AdaptOrdercode receives the matched candidate's original
                                    // order code and the stored order code.
                                    adaptOrdercode(originalOrdercode, accessorTo);
                                }
                            }
                        }
                        else
                        {
                            // A stored selection whose id is missing, or whose first candidate has
                            // no order code, resets the group to its first entry.
                            group.SelectedIndex = 0;
                        }
                        if (group.SelectedAccessory != null && group.SelectedAccessory.Ordercode != null)
                        {
                            // The selected accessory's order code is tied to the product's series
                            // and unmodified presentation.
                            group.SelectedAccessory.Ordercode.SetParent(Business.Ordercode.Serie, Business.Ordercode.CurrentPresentationUnmodified);
                        }

                        // When this model is built, the selected index of the fixed group is
                        // written into the technical property, the same direction as in the model
                        // handler.
                        if (Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60") == group.GroupId)
                        {
                            //IOrdercode und TechnicalProperty (latter one placeholder for mechanical forces of valve housing neccessary to counter activator) Synchronisation
                            Guid idTorqueModifier = Guid.Parse("ab9169ee-2b44-44d9-81aa-82d6a750456b");
                            ITechnicalProperty TorqueModifier = Business.TechnicalPropertiesByIdDict[idTorqueModifier];
                            if (TorqueModifier.Value != group.SelectedAccessory.Index)
                            {
                                TorqueModifier.Value = group.SelectedAccessory.Index;
                            }
                        }
                    }
                }

                return accessoryData;
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(ex, "{0}.{1}: EXCEPTION", LogTypeName, MethodBase.GetCurrentMethod());
                }
                return null;
            }
        }

        /// <summary>
        /// Keeps the first two slash-separated segments. For example, "AB/12/X" gives "AB/12". A
        /// code with no slash makes the index access throw.
        /// </summary>
        private static string BuildOrderCodePartsToCompare(string currentOrderCode)
        {
            var orderCodeParts = currentOrderCode.Split('/');
            return $"{orderCodeParts[0]}/{orderCodeParts[1]}";
        }

        public override void SynchronizeWithChild(IData child)
        {
            // Only products that have accessory selections and belong to the listed series copy
            // options from a child.
            if (Business.AccessorySelection.Count == 0)
            {
                return;
            }

            if (new int[] { 1228, 1229, 1230, 1189, 1421, 1217, 1218, 1219, 1817 }.Contains(Business.Ordercode.SerieId) == false)
            {
                return;
            }

            // prüft Validität
            var childProduct = child as GenericProductData;

            // The child must be of this type and belong to an accessory group.
            if (childProduct == null || childProduct.AccessoryGroupId == Guid.Empty)
            {
                return;
            }

            //hält die Ordercodeoptionen gleich zwischen CYSADEX.Core.ProductData.Service Container und das in GenericProduct.PlugIn
            var cod = childProduct.OrderCode.GetParts(AccessState.Editable).SelectMany(p => p.GetOptions(AccessState.Editable));
            var business = Business.Accessories[childProduct.AccessoryGroupId];
            foreach (var option in cod)
            {
                var toSetOption = business.Ordercode.GetOptionByReference(option.Parent.Key, option.Key); //bsp fixPartKey

                // Dynamic signatures are copied by their presented value, and all others by their
                // signature key.
                if (option.CurrentSignature.IsDynamic == true)
                {
                    toSetOption.SetCurrentSignatureValue(option.CurrentSignature.Presentation, true);
                }
                else
                {
                    toSetOption.SetCurrent(option.CurrentSignature.SignaturKey);
                }
            }
            // The stored selection's order code string and state are refreshed afterwards, so that
            // a later restore matches the synchronised code.
            var AccessorySelection = Business.AccessorySelection[childProduct.AccessoryGroupId];
            AccessorySelection.Ordercode = business.Ordercode.CurrentPresentation;
            AccessorySelection.OrdercodeState = OCService.GetInstance().GetState(business.Ordercode);
        }

        #endregion IProductData

        #region ISettingsHandling
        public void SetBusiness(IProduct currentBusiness)
        {
            // Only the reference is replaced; event subscriptions stay on the previous product.
            _business = currentBusiness;
        }

        public void OnSerialization()
        {
            // A record is required before serialization; without it ArgumentNullException is
            // thrown.
            if (_Data == null)
            {
                throw new ArgumentNullException();
            }
        }

        private void OnDeserialized()
        {
            if (_Data == null)
            {
                throw new ArgumentNullException();
            }

            try
            {
                _translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();
                // The product is rebuilt from the deserialized record, and the held order code is
                // taken from it, as in the constructor.
                _business = _factory.GetProduct(_Data);
                OrderCode = _business.Ordercode;
                OrderCode.SetSplitInfo(_business.GetSplitInfo(OrderCode));

                var selection = Business.Data.AccessorySelection?.FirstOrDefault();
                // The series of the first stored selection, or -1 when there is none or its key is
                // empty.
                var dataseries = selection?.Key != Guid.Empty ? selection?.Value?.SerieId ?? -1 : -1;
                if (dataseries > 0 && FilterSeriesIds.Contains(dataseries))
                {
                    //Anpassung Ordercode auf Datenstand des Daten-Erstellung aber ohne Plugin-Update
                    var configureData = Business.Data.AccessorySelection;
                    // For the filtered series, each stored order code string is rewritten from its
                    // saved state.
                    foreach (var accessoryData in configureData)
                    {
                        var orderCode = OCService.GetInstance().GetOrdercode(accessoryData.Value.OrdercodeState);
                        if (orderCode.CurrentPresentation != accessoryData.Value.Ordercode)
                        {
                            accessoryData.Value.Ordercode = orderCode.CurrentPresentation;
                        }
                    }

                    var regex = new Regex(@"MFP-.*-(ALN|ALU|ALV|ALY|ALZ)");
                    var match = regex.Match(configureData.FirstOrDefault().Value.Ordercode);
                    // Returns when the series starts with "<" or when the first selection matches
                    // the pattern. In that case no events are wired, no accessory model is built
                    // and the failure flag is left unchanged.
                    if (OrderCode.Serie.StartsWith("<") || match.Success == true)
                    {
                        return;
                    }
                }

                _business.OrdercodeChanged += _Business_OrdercodeChanged;
                _business.StrategyChanged += _Business_StrategyChanged;
                _business.InputChanged += _Business_InputChanged;
                _business.Calculated += _Business_Calculated;
                _business.AccessoryChanged += _Business_AccessoryChanged;

                // The definitions are looked up by the series id of the deserialized record.
                _accessoryGroups = _factory.GetAccessoryDefinitions(SerieId);
                _accessoryData = GetAccessoryData();

                // Unlike the constructor, this path checks for null because GetAccessoryData
                // returns null after a logged failure.
                if (_accessoryData != null)
                {
                    _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;
                }

                // An empty selection dictionary is supplied when the record has none.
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

                //Durchreichen an Aufrufer
                _businessCreationFailed = true;
            }
        }
        #endregion ISettingsHandling

        /// <summary>
        /// Dispose
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            // Managed cleanup runs once. It unsubscribes from the product and the model and clears
            // the dictionaries, and base.Dispose is called on every call.
            if (!_disposed)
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

                _disposed = true;
            }

            base.Dispose();
        }

        public void OnDeserialization(object sender)
        {
            //Bedient ausschließlich IDeserializationCallback genau einmalig deswegen im Konstruktor des Calles
            //Sofern im Base Klasse auch IDeserializationCallback deserialization Handler unterstützt würde hier doppelter Aufruf zwangsweise passieren.
            //Nur oberste Klasse muss aber IDeserializationCallback umsetzen daher könnte handgemacht das im OnDeserialized hier deklariert werden
            OnDeserialized();
        }

        #region IErpData

        /// <summary>
        /// Created on first access through the factory with this instance, then reused for all ERP
        /// members below.
        /// </summary>
        internal IErpData ErpData => _erpData ??= ErpDataFactory.GetErpData(this);

        public override bool IsExportableToErp => ErpData.IsExportableToErp;

        public override string ErpKostenpositionsName => ErpData.ErpKostenpositionsName;

        public override string ErpCategory => ErpData.ErpCategory;

        public override TextRegion Region => ErpData.Region;

        public override string ErpOrderCode => ErpData.ErpOrderCode;

        public override List<string> ErpTechnicalHeader => ErpData.ErpTechnicalHeader;

        public override List<string> ErpTechnicalData(string positionName)
        {
            return ErpData.ErpTechnicalData(positionName);
        }

        public override List<KeyValuePair<string, string>> ErpTechnicalLegend()
        {
            return ErpData.ErpTechnicalLegend();
        }
        #endregion IErpData

        #region Price export

        /// <summary>
        /// NaN stands for no price; otherwise the surcharge value is read for a quantity of 1.
        /// </summary>
        public override double PriceValue => Price == null ? double.NaN : Price.GetPriceValue(PriceType.Surchage, PriceModification.Value, 1);
        public override string PriceGroupInternalName => Price == null ? string.Empty : Price.PriceGroupName;

        public override string SpezialPriceGroup
        {
            // An empty or whitespace override falls back to the internal price group name. Setting
            // the default name stores an empty string, so the value keeps following the default.
            get => string.IsNullOrWhiteSpace(_SpezialPriceGroup) ? PriceGroupInternalName : _SpezialPriceGroup;
            set => _SpezialPriceGroup = value.Equals(PriceGroupInternalName) ? string.Empty : value;
        }

        public override double SpezialPriceValue
        {
            // double.Equals treats NaN as equal to NaN, so the NaN sentinel falls back to
            // PriceValue. For example, with PriceValue 120, setting 120 or 0 stores NaN and reads
            // 120, while setting 95 reads 95.
            get => _SpezialPriceValue.Equals(double.NaN) ? PriceValue : _SpezialPriceValue;
            set => _SpezialPriceValue = value.Equals(PriceValue) || value == 0 ? double.NaN : value;
        }

        public override string SpezialOrderCode
        {
            // Same fallback rule for the order code: setting the ERP order code itself stores an
            // empty string, and reading then returns the ERP order code.
            get => string.IsNullOrWhiteSpace(_SpezialOrderCode) ? ErpOrderCode : _SpezialOrderCode;
            set => _SpezialOrderCode = value.Equals(ErpOrderCode) ? string.Empty : value;
        }

        public override int SpezialModificationFlag
        {
            get => _SpezialModificationFlag;
            set => _SpezialModificationFlag = value;
        }
        #endregion Price export
    }
}
