/*
 * Wraps a product business object (IProduct) as serializable product data. It keeps the product's
 * ProductData and mirrors its order code, and it turns the product's technical properties into a
 * flat property list, a datasheet text and preliminary text. Product events (order code, strategy,
 * input, calculation and accessory changes) and PropertyChanged from the accessory groups flow
 * into handlers that keep three things in step: each group's selected index, the _accessories map
 * of accessory product data per group, and the product's own AccessorySelection. GetAccessoryData
 * builds the accessory groups and caches them in _accessoryData, so handlers that need a rebuild
 * null that field first. After deserialization, OnDeserialized rebuilds every non-serialized field
 * from _Data.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Text;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.NCalc;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.IState;
using CYSADEX.Core.Model.Media;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services.SpecificationText;
using CYSADEX.Core.UI;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product.Models;
using CYSADEX.ProductGroup.Interfaces;
using CYSADEX.VDIGenericData;
using NLog;
using Enumerable = System.Linq.Enumerable;
using ISerializationCallback = CYSADEX.Core.Extensions.ISerializationCallback;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;
using ProductData = CYSADEX.Data.Product.Models.ProductData;
using AccessoryGroupDefinition = CYSADEX.Business.Product.Accessories.AccessoryGroupDefinition;
using TechnicalProperty = CYSADEX.Core.ProductData.TechnicalProperty;

namespace CYSADEX.Productgroup.GenericAdapter.Data
{
    /// <summary>
    /// Both serialization models are applied: members marked [DataMember] travel with
    /// DataContractSerializer, while the [NonSerialized] fields hold live objects that
    /// OnDeserialized recreates from _Data.
    /// </summary>
    [Serializable]
    [System.Runtime.Serialization.DataContract]
    public class GenericProductDataBase : AbstractProductData, IBusinessAbstractData, IDeserializationCallback, ISerializationCallback
    {
        /// <summary>
        /// Shared logger named after the full type name; LogTypeName is the short prefix put in
        /// front of method names in error messages.
        /// </summary>
        protected static readonly ILogger Log = LogManager.GetLogger(typeof(GenericProductDataBase).FullName);
        protected static readonly string LogTypeName = @"GenericProductDataBase";

        #region Fields

        /// <summary>
        /// The product's persisted data and the source of every later rebuild; OnSerialization and
        /// OnDeserialized both throw ArgumentNullException when it is null.
        /// </summary>
        [DataMember]
        protected ProductData _Data;

        /// <summary>
        /// With EmitDefaultValue = false, a member equal to its CLR default is left out of the
        /// payload. DataContractSerializer does not run field initializers, so an omitted member
        /// comes back as null, 0 or 0.0 and not as the initial value written here.
        /// </summary>
        [DataMember(EmitDefaultValue = false, IsRequired = false)]
        protected string _SpezialPriceGroup = string.Empty;

        [DataMember(EmitDefaultValue = false, IsRequired = false)]
        protected double _SpezialPriceValue = double.NaN;

        [DataMember(EmitDefaultValue = false, IsRequired = false)]
        protected string _SpezialOrderCode = string.Empty;

        [DataMember(EmitDefaultValue = false, IsRequired = false)]
        protected int _SpezialModificationFlag = 0;

        /// <summary>
        /// Filled once by BuildPreliminaryText in the IProduct constructor and serialized with the
        /// data, so PreliminaryText still returns it after deserialization; OnDeserialized does not
        /// recompute it.
        /// </summary>
        [DataMember(EmitDefaultValue = true, IsRequired = false)]
        protected string _PreliminaryText = string.Empty;

        /// <summary>
        /// Live product behind this data. The IProduct constructor sets it, OnDeserialized
        /// recreates it, and Dispose sets it to null.
        /// </summary>
        [NonSerialized]
        protected IProduct _business;

        /// <summary>
        /// Written only by OnDeserialized: true when recreating the product or its accessories
        /// threw, false when it succeeded.
        /// </summary>
        [NonSerialized]
        protected bool _businessCreationFailed;

        /// <summary>
        /// Translator for every label in the text output; SetAlternativeTranslationService replaces
        /// it together with the product's translator.
        /// </summary>
        [NonSerialized]
        protected ITranslatingService _translationService;

        /// <summary>
        /// Accessory definitions for the order code's series, keyed by accessory group id. The
        /// SynchronizeProduct and SynchronizeOrdercode callbacks are reached through it, so it must
        /// be loaded before GetAccessoryData or CreateAccessoryData run.
        /// </summary>
        [NonSerialized]
        protected IDictionary<Guid, AccessoryGroupDefinition> _accessoryGroups;

        /// <summary>
        /// Cached accessory groups with their selected indexes. GetAccessoryData builds new groups
        /// only while this field is null, which is why the handlers detach it and null it before a
        /// rebuild.
        /// </summary>
        [NonSerialized]
        protected IAccessoryData _accessoryData;

        /// <summary>
        /// Product data of the selected accessory in each group, keyed by group id.
        /// RestoreAccessories replaces it with a new dictionary, and the change handlers add,
        /// replace or remove single entries.
        /// </summary>
        [NonSerialized]
        protected IDictionary<Guid, IProductData> _accessories;

        /// <summary>
        /// While true, _accessoryData_PropertyChanged still mirrors the sync group into its
        /// property and notifies, but it writes no group selection into Business or _accessories.
        /// It is raised while indexes are set from the product's own selection.
        /// </summary>
        protected bool _ignoreAccessoryChanges;

        #endregion

        #region Constructors

        /// <summary>
        /// All other constructors pass through here. The translation service is resolved through
        /// ServiceLocator.Current, so a locator provider must be configured before any instance is
        /// created.
        /// </summary>
        public GenericProductDataBase(string plugInName)
            : base(plugInName)
        {
            base.Dispose();

            _translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();
        }

        /// <summary>
        /// Passes the plug-in name "GENERIC_ADAPTER", the same text CreateProductData requires of
        /// an accessory order code before it wraps that order code in this class.
        /// </summary>
        public GenericProductDataBase()
            : this("GENERIC_ADAPTER")
        {
        }

        /// <summary>
        /// The steps run in a fixed order. Business must be set before OrderCode and the split info
        /// are read from it. _accessoryGroups must be loaded before GetAccessoryData, whose
        /// synchronization callbacks look groups up there. RestoreAccessories comes last because it
        /// needs both _accessoryData and Business.AccessorySelection.
        /// </summary>
        public GenericProductDataBase(IProduct Business)
            : this("GENERIC_ADAPTER")
        {
            _translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();

            // A null product is rejected before any state is taken from it.
            _business = Business ?? throw new ArgumentNullException("Business", @"Can't be null");

            // _Data is taken from the product, so ProductId, SerieId and serialization reflect the
            // wrapped product.
            _Data = Business.Data;

            OrderCode = Business.Ordercode;
            // The split info is read from the product for this same order code;
            // _Business_Calculated reads it again after every calculation.
            OrderCode.SetSplitInfo(Business.GetSplitInfo(OrderCode));

            // All five product events are attached here; Dispose detaches the same five.
            _business.OrdercodeChanged += _Business_OrdercodeChanged;
            _business.StrategyChanged += _Business_StrategyChanged;
            _business.InputChanged += _Business_InputChanged;
            _business.Calculated += _Business_Calculated;
            _business.AccessoryChanged += _Business_AccessoryChanged;

            _accessoryGroups = ServiceLocator.Current.GetInstance<IProductFactory>().GetAccessoryDefinitions(OrderCode.SerieId);
            _accessoryData = GetAccessoryData();
            // The handler is attached only after GetAccessoryData has set the initial indexes, so
            // those first settings are not handled by it.
            _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;

            // The text is computed once here from the order code presentation; later order code
            // changes leave it as it is.
            _PreliminaryText = BuildPreliminaryText();

            // Copies the quantity input into Quantity before the accessories are restored.
            UpdateQuantity();

            RestoreAccessories();
        }

        #endregion

        #region Business event handlers

        /// <summary>
        /// Compares the string form of this instance's OrderCode with the product's current order
        /// code. Only when they differ is the product's state copied onto OrderCode, the GUI
        /// notified and IsDirty set; the accessory data is rebuilt in every case.
        /// </summary>
        protected void _Business_OrdercodeChanged(object sender, OrderCodeChangedEventArgs e)
        {
            // cloning
            IOrderCodeString copyString = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercodeString(OrderCode);
            // current
            IOrderCodeString currentString =
                ServiceLocator.Current.GetInstance<IOCService>().GetOrdercodeString(Business.Ordercode);

            // check if current ordercode has changed
            if (!copyString.ToString().Equals(currentString.ToString()))
            {
                // update cloned business state
                IOrdercodeState state = ServiceLocator.Current.GetInstance<IOCService>().GetState(Business.Ordercode);

                // Writes the product's order code state into this instance's own OrderCode object,
                // so OrderCode follows the product from now on.
                ServiceLocator.Current.GetInstance<IOCService>().SetState(OrderCode, state);

                // notify (GUI)
                ServiceLocator.Current.GetInstance<INotificationService>().Publish(new DataChangedMessage(this));

                IsDirty = true;
            }

            // Accessory-data needs to be rebuilt when ordercode components change
            if (_accessoryData != null)
            {
                // GetAccessoryData returns the cached _accessoryData whenever it is not null.
                // Without detaching and nulling it here, the call below would hand back the old
                // groups.
                _accessoryData.PropertyChanged -= _accessoryData_PropertyChanged;
                _accessoryData = null;
            }

            _accessoryData = GetAccessoryData();
            _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;

            // Replays every group through the change handler with an empty property name. Unless
            // _ignoreAccessoryChanges is set, this writes each group's current selection into
            // Business and _accessories as if it had just been chosen.
            foreach (IAccessoryGroup group in _accessoryData.Groups)
            {
                _accessoryData_PropertyChanged(group, new PropertyChangedEventArgs(string.Empty));
            }
        }

        /// <summary>
        /// The steps run in this order: copy the sync property into the sync group's index, notify,
        /// rebuild the accessory data, restore it from Business.AccessorySelection, then replay
        /// every group through the change handler.
        /// </summary>
        protected void _Business_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
            // accessory-group may have different count of accessories now, so the data needs to be rebuilt
            Guid syncGroupId = Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60");
            // SingleOrDefault returns null when no group has the sync id and throws when two
            // groups have it.
            IAccessoryGroup group = _accessoryData.Groups.SingleOrDefault(g => g.GroupId == syncGroupId);

            if (group != null)
            {
                Guid selectedIndexId = Guid.Parse("ab9169ee-2b44-44d9-81aa-82d6a750456b");
                if (_business.TechnicalPropertiesByIdDict.TryGetValue(selectedIndexId, out var selectedIndexProperty))
                {
                    // The double property value is cast to int, which truncates, so 2.7 selects
                    // index 2. The index is assigned only when it differs from the current one.
                    if (group.SelectedIndex != (int)selectedIndexProperty.Value)
                    {
                        group.SelectedIndex = (int)selectedIndexProperty.Value;
                    }
                }
            }

            // notify (GUI)
            ServiceLocator.Current.GetInstance<INotificationService>().Publish(new DataChangedMessage(this));

            IsDirty = true;

            // Accessory-data needs to be rebuilt when strategy changes
            if (_accessoryData != null)
            {
                // The same detach-and-null step as in the order code handler forces
                // GetAccessoryData to build new groups for the new strategy.
                _accessoryData.PropertyChanged -= _accessoryData_PropertyChanged;
                _accessoryData = null;
            }

            _accessoryData = GetAccessoryData();
            _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;

            // RestoreAccessories applies the product's stored selections to the new groups first,
            // and the replay below then writes them back with _ignoreAccessoryChanges cleared.
            RestoreAccessories();

            foreach (IAccessoryGroup group2 in _accessoryData.Groups)
            {
                _accessoryData_PropertyChanged(group2, new PropertyChangedEventArgs(string.Empty));
            }
        }

        /// <summary>
        /// Input changes refresh Quantity, align the sync group with its index property, and run
        /// each accessory's SynchronizeProduct callback so the accessory products follow the parent
        /// product.
        /// </summary>
        protected void _Business_InputChanged(object sender, ProductInputChangedEventArgs e)
        {
            UpdateQuantity();

            // Sync accessory selection index with sync-group
            Guid groupId = Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60");
            IAccessoryGroup group = _accessoryData.Groups.SingleOrDefault(g => g.GroupId == groupId);
            if (group != null)
            {
                Guid selectedIndexId = Guid.Parse("ab9169ee-2b44-44d9-81aa-82d6a750456b");
                if (_business.TechnicalPropertiesByIdDict.TryGetValue(selectedIndexId, out var selectedIndexProperty))
                {
                    if (group.SelectedIndex != (int)selectedIndexProperty.Value)
                    {
                        group.SelectedIndex = (int)selectedIndexProperty.Value;
                    }
                }
            }

            // Each stored accessory's definition is found by group id, then by accessory id. A
            // missing group key throws KeyNotFoundException and a missing accessory id makes First
            // throw. Only GenericProductDataBase entries have a Business to synchronize, so other
            // entries are skipped.
            foreach (IProductData entry in _accessories.Values)
            {
                // Call callbacks for accessory sychronization
                Action<IProduct, IProduct> sync = _accessoryGroups[entry.AccessoryGroupId].Accessories.First(a => a.Id == entry.AccessoryId).SynchronizeProduct;
                if (sync != null)
                {
                    if (entry is GenericProductDataBase accessoryData)
                    {
                        sync(_business, accessoryData.Business);
                    }
                }
            }

            // notify (GUI)
            ServiceLocator.Current.GetInstance<INotificationService>().Publish(new DataChangedMessage(this));

            IsDirty = true;
        }

        /// <summary>
        /// After every calculation the order code's split info is read again for the current order
        /// code.
        /// </summary>
        protected void _Business_Calculated(object sender, EventArgs e)
        {
            OrderCode.SetSplitInfo(Business.GetSplitInfo(OrderCode));

            // notify (GUI)
            ServiceLocator.Current.GetInstance<INotificationService>().Publish(new DataChangedMessage(this));

            IsDirty = true;
        }

        /// <summary>
        /// Copies the product's AccessorySelection into the groups. A group with a stored selection
        /// selects the matching accessory and stores new product data for it. A group without one
        /// falls back to index 0, or -1 when it is empty, and loses its entry in _accessories.
        /// </summary>
        protected void _Business_AccessoryChanged(object sender, EventArgs e)
        {
            // Raised so that group index changes made here are not written back into Business by
            // _accessoryData_PropertyChanged.
            _ignoreAccessoryChanges = true;

            foreach (IAccessoryGroup group in _accessoryData.Groups)
            {
                if (Business.AccessorySelection.TryGetValue(group.GroupId, out var selection))
                {
                    try
                    {
                        // Candidates must match both accessory id and order code string. With
                        // exactly one match it is taken; otherwise the first candidate with the
                        // same QuantityFactor is taken. With zero matches, or no candidate with
                        // that QuantityFactor, First throws and the catch below takes over.
                        IEnumerable<IAccessory> currentGroupAccessories = group.Accessories.Where(a =>
                            a.Id == selection.AccessoryId && a.Ordercode?.OrderCodeAsString == selection.Ordercode);
                        if (currentGroupAccessories.Count() == 1)
                        {
                            group.SelectedIndex = currentGroupAccessories.First().Index;
                        }
                        else
                        {
                            group.SelectedIndex = currentGroupAccessories
                                .First(a => a.QuantityFactor == selection.QuantityFactor).Index;
                        }
                    }
                    catch (Exception)
                    {
                        // Any failure while matching selects index 0, or -1 for a group with no
                        // accessories.
                        group.SelectedIndex = group.Accessories.Any() ? 0 : -1;
                    }

                    if (group.SelectedAccessory?.Ordercode != null)
                    {
                        // Product data is created again for the selected accessory and replaces
                        // the group's entry.
                        IProductData accessoryData = CreateAccessoryData(group.SelectedAccessory);

                        if (!Business.AccessorySelection.ContainsKey(group.GroupId))
                        {
                            _accessories.Add(group.GroupId, accessoryData);
                        }
                        else
                        {
                            // Update the accessory-data-dictionary
                            _accessories[group.GroupId] = accessoryData;
                        }
                    }
                }
                else
                {
                    group.SelectedIndex = group.Accessories.Any() ? 0 : -1;

                    _accessories.Remove(group.GroupId);
                }
            }

            // Cleared again so that later group changes reach Business.
            _ignoreAccessoryChanges = false;
        }

        /// <summary>
        /// Handles a change in one accessory group; senders that are not an IAccessoryGroup are
        /// ignored. Unless _ignoreAccessoryChanges is set, a group with no selected accessory, or
        /// one without an order code, is removed from _accessories and from Business. Otherwise
        /// fresh selection data and accessory product data are built and stored in both.
        /// </summary>
        protected void _accessoryData_PropertyChanged(object sender, PropertyChangedEventArgs e)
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

                        // This handler passes false as the second argument, while
                        // RestoreAccessories and GetAccessoryData pass true.
                        Business.RemoveAccessory(group.GroupId, false);
                    }
                    else
                    {
                        // Create and add new selection to the products accessory attributes
                        AccessorySelectionData selection = CreateAccessorySelectionData(group);

                        // Create either generic or specific accessory product data for selected accessory
                        IProductData accessoryData = CreateAccessoryData(group.SelectedAccessory);

                        if (!_accessories.ContainsKey(group.GroupId))
                        {
                            _accessories.Add(group.GroupId, null);
                        }

                        _accessories[group.GroupId] = accessoryData;

                        // Only a generic accessory has a product to hand over; other IProductData
                        // types, such as UnsupportedAccessoryData, are registered with a null
                        // product.
                        if (accessoryData is GenericProductDataBase accessoryGenericData)
                        {
                            Business.AddOrUpdateAccessory(selection, accessoryGenericData.Business);
                        }
                        else
                        {
                            Business.AddOrUpdateAccessory(selection, null);
                        }
                    }
                }

                // Sync accessory selection index with sync-group
                if (Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60") == group.GroupId)
                {
                    Guid selectedIndexId = Guid.Parse("ab9169ee-2b44-44d9-81aa-82d6a750456b");
                    // The sync group's index is mirrored into its technical property even while
                    // _ignoreAccessoryChanges is set. The indexer throws KeyNotFoundException if
                    // the product lacks that property. For example, selecting the accessory with
                    // Index 3 sets the property Value to 3.
                    ITechnicalProperty selectedIndexProperty = Business.TechnicalPropertiesByIdDict[selectedIndexId];
                    if (selectedIndexProperty.Value != group.SelectedAccessory.Index)
                    {
                        selectedIndexProperty.Value = group.SelectedAccessory.Index;
                    }
                }

                // notify (GUI)
                ServiceLocator.Current.GetInstance<INotificationService>().Publish(new DataChangedMessage(this));
                IsDirty = true;
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Business is null once Dispose has run with disposing true.
        /// </summary>
        public IProduct Business => _business;
        public bool BusinessCreationFailed => _businessCreationFailed;

        /// <summary>
        /// ProductId and SerieId are read from _Data, not from the live product.
        /// </summary>
        public Guid ProductId => _Data.ProductId;
        public int SerieId => _Data.SerieId;

        /// <summary>
        /// The getter hands out the result of CloneDataContract on _Data and not _Data itself,
        /// while the setter stores the given object directly; GetData goes through the same getter.
        /// </summary>
        internal ProductData Data
        {
            get => _Data.CloneDataContract();
            set
            {
                _Data = value;
            }
        }

        public ProductData GetData => Data;

        /// <summary>
        /// The copy shares _business, _accessoryData and _accessories with this instance, and the
        /// product's events stay attached to this instance's handlers, not to the copy's.
        /// </summary>
        public object CloneMe()
        {
            // copies the shallow properties - in-depth properties aren't cloned
            return MemberwiseClone();
        }

        #endregion

        #region AbstractProductData Overrides

        public override bool HasPreliminaryText => !String.IsNullOrEmpty(_PreliminaryText);
        /// <summary>
        /// Returns "ELAB" under the same condition BuildPreliminaryText uses: the current order
        /// code presentation contains that text.
        /// </summary>
        public override string PreliminaryTextType
        {
            get 
            {
                if(Business.Ordercode.CurrentPresentation.Contains("ELAB"))
                {
                    return "ELAB";
                }
                return String.Empty;
            }
        }

        public override string PreliminaryText => _PreliminaryText;

        /// <summary>
        /// Quantity follows the quantity technical property only when that property exists and is
        /// in Input mode, and the double value is cast to int, so 2.9 becomes 2. In every other
        /// case Quantity is left unchanged.
        /// </summary>
        public virtual void UpdateQuantity()
        {
            Guid quantityProperty = Guid.Parse("ba989c2f-fc79-4208-b717-4f0f09c16fb0");
            if (Business.TechnicalPropertiesByIdDict.TryGetValue(quantityProperty, out var property))
            {
                if (property.Mode == TechnicalPropertyMode.Input)
                {
                    Quantity = (int)property.Value;
                }
            }
        }

        /// <summary>
        /// Hook to execute things that should not happen every time
        /// </summary>
        /// <remarks>
        /// FOR ADVANCED USER ONLY
        /// </remarks>
        /// <param name="translationService"></param>
        public virtual void SetAlternativeTranslationService(ITranslatingService translationService)
        {
            // Both this data's translator and the product's are replaced, so the text built here
            // and the text built by the product use the same service.
            _translationService = translationService ?? throw new ArgumentNullException("translationService");
            _business.TranslationService = translationService;
        }

        /// <summary>
        /// Flattens backslash-separated symbols and swaps the simple marker. For example, "a\b"
        /// becomes "ab" and "a\b\c" becomes "abc"; with four or more parts only the first three are
        /// kept. Null, empty or whitespace input is returned unchanged.
        /// </summary>
        protected virtual string FormatSubScript(string Symbol)
        {
            if (string.IsNullOrWhiteSpace(Symbol))
                return Symbol;

            if (Symbol.Contains("\\"))
            {
                string[] parts = Symbol.Split('\\');
                Symbol = parts[0] + parts[1];
                if (parts.GetUpperBound(0) == 2)
                    Symbol += parts[2];
            }
            // Replace simple marker
            if (Symbol.Contains("?"))
            {
                // For example, "?p" becomes "Δp"; every "?" in the symbol is replaced.
                Symbol = Symbol.Replace("?", "Δ");
            }

            return Symbol;
        }

        /// <summary>
        /// A key starting with "NCALC:" has that prefix removed, and the rest is evaluated as an
        /// expression against the product, with the result cast to bool. Any other key is valid
        /// unless it contains "Report", compared case-sensitively: "Front" is valid and
        /// "ReportFront" is not.
        /// </summary>
        public override bool IsPhotoKeyValid(string photoKey, MediaType phototype)
        {
            bool isValid;

            if (photoKey.StartsWith(@"NCALC:"))
                isValid = (bool)new ExpressionHelper(photoKey.Remove(0, @"NCALC:".Length), _business.TranslationService).EvaluateIConvertible(_business);
            else
                isValid = !photoKey.Contains("Report");


            return isValid;
        }

        /// <summary>
        /// Passes true for throwIfNotSupported; callers that want the non-throwing variant use the
        /// overload with false.
        /// </summary>
        public override IVDIData GetVDIData()
        {
            return GetVDIData(true);
        }

        public IVDIData GetVDIData(bool throwIfNotSupported)
        {
            return VdiDataFactory.GetVDIDataForOrderCode(Business.Ordercode, throwIfNotSupported);
        }

        /// <summary>
        /// Hands out the product's volume-flow property before a report or export reads the
        /// properties. The value is read as the product holds it, so nothing is converted and the
        /// result is false; ResetVolumeFlowTechnicalPropertyValue then leaves it as it is.
        /// </summary>
        public static bool AdaptVolumeFlowTechnicalPropertyValue(IProduct business, out ITechnicalProperty volumeFlowProperty)
        {
            // The out value stays null when business is null or has no property under that id.
            volumeFlowProperty = null;
            business?.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse("ba195867-7ccc-4932-0002-000000000001"), out volumeFlowProperty);
            return false;
        }

        /// <summary>Puts back the value AdaptVolumeFlowTechnicalPropertyValue converted, if it did.</summary>
        public static void ResetVolumeFlowTechnicalPropertyValue(bool adapted, ITechnicalProperty volumeFlowProperty)
        {
            if (adapted && volumeFlowProperty != null)
            {
                volumeFlowProperty.Value = volumeFlowProperty.PreviousValue;
            }
        }

        /// <summary>
        /// Scalar values are collected first, each under its own property id, and an id already
        /// present is skipped. Acoustic results come last and may overwrite an entry with the same
        /// id. Every value is rounded to its property's precision, and NaN values are left out.
        /// </summary>
        public override IList<CYSADEX.Core.ITechnicalProperty> GetTechnicalProperties()
        {
            Dictionary<Guid, CYSADEX.Core.ITechnicalProperty> result = new Dictionary<Guid, CYSADEX.Core.ITechnicalProperty>();

            // Volume flow
            TryAddRelevantValue(Guid.Parse("ba195867-7ccc-4932-0002-000000000001"),
                TechnicalPropertyType.Volumeflow, TechnicalPropertyTypeDiscriminator.Default, ref result);

            // A second volume flow id: both can appear in the result, because entries are keyed by
            // property id and not by type.
            TryAddRelevantValue(Guid.Parse("4719ed75-bd93-4285-9e53-d33e39b239e8"),
                TechnicalPropertyType.Volumeflow, TechnicalPropertyTypeDiscriminator.Default, ref result);

            // Front face velocity
            TryAddValue(Guid.Parse("e01746b0-9342-444f-a9fe-50c81768b90d"),
                TechnicalPropertyType.FrontFaceVelocity, TechnicalPropertyTypeDiscriminator.Default, ref result);

            // Core velocity
            TryAddValue(Guid.Parse("9d71d015-5be9-4f2d-8517-29217714da17"),
                TechnicalPropertyType.CoreVelocity, TechnicalPropertyTypeDiscriminator.Default, ref result);

            // Temperature
            TryAddRelevantValue(Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf"),
                TechnicalPropertyType.Temperature, TechnicalPropertyTypeDiscriminator.Default, ref result);

            TryAddRelevantValue(Guid.Parse("2d99b5ea-09b1-4a6c-9086-50426ffee6cf"),
                TechnicalPropertyType.Temperature, TechnicalPropertyTypeDiscriminator.Default, ref result);

            TryAddRelevantValue(Guid.Parse("665a22e2-5487-41cd-bea1-02b6f2b65ddf"),
                TechnicalPropertyType.Temperature, TechnicalPropertyTypeDiscriminator.Default, ref result);

            // Pressure loss
            TryAddRelevantValue(Guid.Parse("aef62adf-9711-46ab-9e22-02675095b50e"),
                TechnicalPropertyType.PressureDrop, TechnicalPropertyTypeDiscriminator.Default, ref result);

            // Effective cross section
            TryAddRelevantValue(Guid.Parse("c30b14be-66bd-44b0-9083-939c97bff89c"),
                TechnicalPropertyType.EffectiveCrossSection, TechnicalPropertyTypeDiscriminator.Default, ref result);

            // Pressure drop difference of heat recovery unit
            TryAddRelevantValue(Guid.Parse("efc69561-793f-477d-8460-2af4629414da"),
                TechnicalPropertyType.PressureDropDifferenceHeatRecovery, TechnicalPropertyTypeDiscriminator.Default, ref result);

            // Power consumption
            TryAddRelevantValue(Guid.Parse("0c05e2a1-2e57-488d-a31a-1f5cbc379617"),
                TechnicalPropertyType.PowerConsumption, TechnicalPropertyTypeDiscriminator.Default, ref result);

            // Acoustic properties
            foreach (ITechnicalPropertySet acousticSet in Business.TechnicalPropertySetsOutputAcoustic)
            {
                AddRelevantAcousticTechnicalProperties(acousticSet, ref result);
            }

            // Only the TechnicalProperty values are returned; the ids used to remove duplicates
            // are dropped.
            return result.Values.ToList();
        }

        /// <summary>
        /// Adds a property only if its id is not yet in result, it exists on the product, its mode
        /// is Input or Output and its value is not NaN. Returns whether the property was added.
        /// </summary>
        [SuppressMessage("ReSharper", "ReturnValueOfPureMethodIsNotUsed")]
        private bool TryAddRelevantValue(Guid key, TechnicalPropertyType type,
            TechnicalPropertyTypeDiscriminator typeDiscriminator, ref Dictionary<Guid, CYSADEX.Core.ITechnicalProperty> result)
        {
            // check for duplicate key
            if (result.ContainsKey(key))
            {
                return false;
            }

            if (Business.TechnicalPropertiesByIdDict.TryGetValue(key, out var property))
            {
                if (property.Mode == TechnicalPropertyMode.Input ||
                    property.Mode == TechnicalPropertyMode.Output)
                {
                    // A NaN value is skipped. Other values are rounded with Math.Round, which
                    // rounds midpoints to even: 2.25 at precision 1 gives 2.2, 2.75 gives 2.8, and
                    // 1234.5678 at precision 2 gives 1234.57. A precision outside 0 to 15 makes
                    // Math.Round throw.
                    if (!double.IsNaN(property.Value))
                    {
                        // round value before replacing
                        double value = Math.Round(property.Value, property.Precision);

                        result.Add(property.Id, new TechnicalProperty(type, typeDiscriminator, property.Name, value, property.DisplayUnit));

                        return true;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Works like TryAddRelevantValue except that the property's mode is not checked, so a
        /// value in any mode is taken.
        /// </summary>
        [SuppressMessage("ReSharper", "ReturnValueOfPureMethodIsNotUsed")]
        private bool TryAddValue(Guid key, TechnicalPropertyType type, TechnicalPropertyTypeDiscriminator typeDiscriminator, ref Dictionary<Guid, CYSADEX.Core.ITechnicalProperty> result)
        {
            // check for duplicate key
            if (result.ContainsKey(key))
            {
                return false;
            }

            if (Business.TechnicalPropertiesByIdDict.TryGetValue(key, out var property))
            {
                if (!double.IsNaN(property.Value))
                {
                    // round value before replacing
                    double value = Math.Round(property.Value, property.Precision);

                    result.Add(property.Id, new TechnicalProperty(type, typeDiscriminator, property.Name, value, property.DisplayUnit));

                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Chooses a discriminator from the acoustic set's id, then maps each Output property that
        /// has a value to a TechnicalPropertyType. A dB(A) unit gives A-filtered sound pressure. A
        /// name containing Δ gives octave attenuation. A name starting with "Octave" maps through
        /// its symbol prefix to a band from 63Hz to 8kHz. Unknown set ids keep Default.
        /// </summary>
        private void AddRelevantAcousticTechnicalProperties(ITechnicalPropertySet acousticSet, ref Dictionary<Guid, CYSADEX.Core.ITechnicalProperty> result)
        {
            TechnicalPropertyTypeDiscriminator typeDiscriminator = TechnicalPropertyTypeDiscriminator.Default;
            // Guid.ToString() yields lowercase hex, so the lowercase case labels match;
            // ToLowerInvariant keeps the comparison lowercase in any case.
            switch (acousticSet.Id.ToString().ToLowerInvariant())
            {
                case "4a605b9a-5d47-4e23-bbb4-fc35a13ea36b":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.PacketRobur;
                    break;
                case "9a7e24b2-603d-422a-830c-46ef4f4a404f":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.PacketRobur;
                    break;

                case "c2f33a32-3352-498a-afbb-a1f209b61159":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.PacketRobur;
                    break;

                case "d0163f48-fddb-47fa-a053-378abbeff025":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.PacketRobur;
                    break;

                case "0e5e426e-e0f4-4634-a4c2-499c3bd6d623":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.Robur;
                    break;

                case "e3ae4be5-7790-41d7-9fc7-997cf85a80f4":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.FanOutlet;
                    break;

                case "2c6b91a5-d6a3-4fbc-80e0-bd5c43058859":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.FanSuction;
                    break;

                case "4f1fd707-6036-473f-881a-4ac71374cc03":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.FanMantle;
                    break;

                case "ba195867-7ccc-4932-a232-000000000011":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.FanMantle;
                    break;

                case "c11d05ee-d1f5-4fc2-90e0-eb722f769ac4":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.Duct1;
                    break;

                case "8abaa201-f31c-4e14-b624-7c7d265b88d1":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.Duct2;
                    break;

                case "565ad2fb-e0fe-4968-9797-29ec214e03af":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.Component;
                    break;

                case "ba195867-7ccc-4932-a232-000000000012":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.Component;
                    break;

                // Tube sound inlet
                case "ba195867-7ccc-4932-a232-000000000010":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.PacketRobur;
                    break;

                // Tube sound outlet
                case "d85d7435-34be-4303-8403-ad3695a88540":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.PacketRobur;
                    break;

                // Sound effect Mantle 
                case "20dcfe9c-8caa-42af-b26e-d4fc57790e0d":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.PacketRobur;
                    break;

                // Sound effect room radiation 
                case "f188ebb1-2ca3-4c95-8321-b63c8aa9deb0":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.Component;
                    break;

                // Sound effect inlet 
                case "cd26fb9a-5261-4338-b20f-9df7f5e97d28":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.PacketRobur;
                    break;

                // Sound effect outlet 
                case "0e91081c-4615-4951-aa0c-0d2832e2e160":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.PacketRobur;
                    break;
                case "1c54c8be-6dd8-4af6-a6cd-cdbfccf651a6":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.PacketRobur;
                    break;
                case "690cd248-bd91-4291-8993-d43a79f42fad":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.PacketRobur;
                    break;
                case "522ac97c-d7dc-44ae-b9bd-b46e6c3fd0a6":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.ElementChange1;
                    break;
                case "bc11e60c-aad1-4f1a-a413-c774119bdd0c":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.Robur;
                    break;
                case "99d7d709-2c82-4b31-b48b-f5fee61f3c54":
                    typeDiscriminator = TechnicalPropertyTypeDiscriminator.Robur2;
                    break;

                default:
                    // do nothing
                    break;
            }

            foreach (ITechnicalProperty property in acousticSet.Properties)
            {
                // Only export relevant result values 
                if (property.Mode == TechnicalPropertyMode.Output && !double.IsNaN(property.Value))
                {
                    // Undefined marks a property that matches no rule; such a property is not
                    // added.
                    TechnicalPropertyType propertyType = TechnicalPropertyType.Undefined;

                    if (property.DisplayUnit == @"dB(A)")
                    {
                        propertyType = TechnicalPropertyType.SoundPressureAFilter;

                        // If not Sound level Total, determine property type depending on the property name and discriminator
                        if (propertyType != TechnicalPropertyType.Undefined)
                        {
                            // Only ElementChange2, Robur and Robur2 shift the type, by 9, 18 or 27
                            // enum steps. For example, a dB(A) value in a set with the Robur
                            // discriminator becomes SoundPressureAFilter + 18; every other
                            // discriminator keeps the base type.
                            switch (typeDiscriminator)
                            {
                                case TechnicalPropertyTypeDiscriminator.ElementChange2:
                                    propertyType += 9;
                                    break;

                                case TechnicalPropertyTypeDiscriminator.Robur:
                                    propertyType += 9 * 2;
                                    break;

                                case TechnicalPropertyTypeDiscriminator.Robur2:
                                    propertyType += 9 * 3;
                                    break;
                                default:
                                    // do no other discriminators support 
                                    break;
                            }
                        }

                    }
                    else
                    {
                        // Octave bands
                        if (property.Name.Contains("Δ"))
                        {
                            // Attenuation bands keep AttenuationOctave and are not shifted by the
                            // discriminator.
                            propertyType = TechnicalPropertyType.AttenuationOctave;
                        }
                        // SoundPressure bands
                        else if (property.Name.StartsWith(@"Octave"))
                        {
                            // The symbol prefix chooses the band, with 63Hz checked first. A
                            // symbol with none of these prefixes leaves the type Undefined, so the
                            // property is skipped.
                            if (property.Symbol.StartsWith("63Hz"))
                            {
                                propertyType = TechnicalPropertyType.SoundPressureOctave63Hz;
                            }
                            else if (property.Symbol.StartsWith("125Hz"))
                            {
                                propertyType = TechnicalPropertyType.SoundPressureOctave125Hz;
                            }
                            else if (property.Symbol.StartsWith("250Hz"))
                            {
                                propertyType = TechnicalPropertyType.SoundPressureOctave250Hz;
                            }
                            else if (property.Symbol.StartsWith("500Hz"))
                            {
                                propertyType = TechnicalPropertyType.SoundPressureOctave500Hz;
                            }
                            else if (property.Symbol.StartsWith("1kHz"))
                            {
                                propertyType = TechnicalPropertyType.SoundPressureOctave1kHz;
                            }
                            else if (property.Symbol.StartsWith("2kHz"))
                            {
                                propertyType = TechnicalPropertyType.SoundPressureOctave2kHz;
                            }
                            else if (property.Symbol.StartsWith("4kHz"))
                            {
                                propertyType = TechnicalPropertyType.SoundPressureOctave4kHz;
                            }
                            else if (property.Symbol.StartsWith("8kHz"))
                            {
                                propertyType = TechnicalPropertyType.SoundPressureOctave8kHz;
                            }

                            // Determine property type depending on the acoustic set type
                            if (propertyType != TechnicalPropertyType.Undefined)
                            {
                                switch (typeDiscriminator)
                                {
                                    case TechnicalPropertyTypeDiscriminator.ElementChange2:
                                        propertyType += 9;
                                        break;

                                    case TechnicalPropertyTypeDiscriminator.Robur:
                                        propertyType += 9 * 2;
                                        break;

                                    case TechnicalPropertyTypeDiscriminator.Robur2:
                                        propertyType += 9 * 3;
                                        break;
                                    default:
                                        // do no other discriminators support 
                                        break;
                                }
                            }
                        }
                    }

                    if (propertyType != TechnicalPropertyType.Undefined)
                    {
                        string propName = property.Name;
                        // Make names for radiation consistent
                        if (typeDiscriminator == TechnicalPropertyTypeDiscriminator.Robur2)
                        {
                            // For example, a property named "X" in a Robur2 set is exported as "X
                            // DE".
                            propName = propName + @" DE";
                        }
                        
                        // Make sound attenuation wwork properly
                        propName = propName.Replace("Δ Pt", "ΔPt");
                        // round value before replacing
                        double value = Math.Round(property.Value, property.Precision);

                        // Before the property is built, "Δ Pt" in its name is written as "ΔPt",
                        // and its value is rounded the same way as the scalar properties.
                        TechnicalProperty tp = new TechnicalProperty(propertyType, typeDiscriminator,
                            propName, value, property.DisplayUnit);

                        // The indexer overwrites any earlier entry with the same id, whereas the
                        // TryAdd methods keep the first entry.
                        result[property.Id] = tp;
                    }
                }
            }
        }

        /// <summary>
        /// Builds a string table of 16 columns. The header row holds the report-relevant symbols of
        /// the first acoustic set from Col1 on, and each set then adds a row with its translated
        /// name in Col0 followed by its report-relevant display values. Only Col0 to ColF exist, so
        /// a set with more than 15 relevant properties makes the row indexer throw.
        /// </summary>
        protected DataTable CreateDataTableAcoustic()
        {
            DataTable dt = new DataTable("DataTableGeneric");

            for (int i = 0; i <= 15; i++)
            {
                // i.ToString("X") gives hexadecimal suffixes: i = 10 gives "ColA" and i = 15 gives
                // "ColF".
                dt.Columns.Add("Col" + i.ToString("X"), typeof(string));
            }

            DataRow dr = dt.NewRow();

            // Table header
            int index = -1;
            // When no set holds any property, no rows are added and the empty 16-column table is
            // returned.
            if (_business.TechnicalPropertySetsOutputAcoustic.Any(tps => tps.Properties.Count > 0))
            {
                foreach (ITechnicalProperty tp in _business.TechnicalPropertySetsOutputAcoustic.First().Properties)
                {
                    if (TechnicalPropertyRelevanceHelper.IsRelevant(tp.Relevance, TechnicalPropertyRelevance.Report))
                    {
                        string tpSymbol = tp.Symbol;
                        index++;
                        // The first relevant property reserves Col0 for the set names and moves
                        // its own header to Col1.
                        if (index == 0)
                        {
                            dr["Col" + index.ToString("X")] = @" "; // Anchor for value description
                            index++;
                        }

                        // For example, symbol "s" with unit "dB" gives "s [dB]"; with an empty
                        // unit the "[]" is removed, leaving "s ".
                        string cellName = string.Format("{0} [{1}]", tpSymbol, tp.DisplayUnit).Replace(@"[]", string.Empty);

                        dr["Col" + index.ToString("X")] = FormatSubScript(cellName);
                    }
                }
                dt.Rows.Add(dr);

                // Table contents
                foreach (ITechnicalPropertySet tps in _business.TechnicalPropertySetsOutputAcoustic)
                {
                    dr = dt.NewRow();

                    index = 0;
                    // Iterate over all given technical properties in order to create a table row
                    foreach (ITechnicalProperty tp in tps.Properties)
                    {
                        // The set name goes into Col0 on the set's first property, whether or not
                        // that property is relevant. The header follows the first set only, so
                        // columns line up when every set has the same relevant properties in the
                        // same order.
                        if (index == 0)
                        {
                            // The name of an acoustic set will be written in the first column
                            dr["Col" + index.ToString("X")] = _translationService.Translate(tps.Name);
                            index++;
                        }

                        // Add cell value if given
                        if (TechnicalPropertyRelevanceHelper.IsRelevant(tp.Relevance, TechnicalPropertyRelevance.Report))
                        {
                            dr["Col" + index.ToString("X")] = tp.DisplayValue;
                            index++;
                        }
                    }

                    dt.Rows.Add(dr);
                }
            }

            // Remove all empty rows
            if (dt.Rows.Count > 0)
            {
                // The table is first passed through GenerateTransposedTable. Rows of that result
                // whose fields are all DBNull or whitespace are then dropped, and CopyToDataTable
                // builds the returned table from the remaining rows.
                dt = dt.GenerateTransposedTable();
                dt = dt.Rows.Cast<DataRow>()
                    .Where(row => !row.ItemArray.All(field => field is DBNull || string.Compare(((string)field).Trim(), string.Empty) == 0))
                    .CopyToDataTable();
            }

            return dt;
        }

        /// <summary>
        /// Returns the preliminary text from the specification text service when the order code
        /// presentation contains "ELAB", and an empty string otherwise, which makes
        /// HasPreliminaryText false.
        /// </summary>
        protected virtual string BuildPreliminaryText()
        {
            if(Business.Ordercode.CurrentPresentation.Contains("ELAB"))
            {
                return ServiceLocator.Current.GetInstance<ISpecificationTextService>().GetPreliminaryText("/PreliminaryText/ELAB", "ELABLONPRELIMINARYTEXT");
            }
            return string.Empty;
        }
        
        /// <summary>
        /// Builds the datasheet text in this order: an optional strategy line, a three-column table
        /// of report-relevant input and then output properties, a notes block for properties whose
        /// Value validation reports anything, and the acoustic table. Each table is rendered by
        /// AsTextTable in HTML or plain form, as html requests.
        /// </summary>
        public override string GetProductDataText(bool html)
        {
            DataTable propertyTable = new DataTable();
            propertyTable.Columns.Add("Description", typeof(string));
            propertyTable.Columns.Add("Value", typeof(string));
            propertyTable.Columns.Add("Unit", typeof(string));

            DataTable notesTable = new DataTable();
            notesTable.Columns.Add("Property", typeof(string));
            notesTable.Columns.Add("Text", typeof(string));

            List<ITechnicalProperty> properties = new List<ITechnicalProperty>();

            // Get in- and output properties that are relevant for datasheet
            properties.AddRange(_business.GetRelevantTechnicalPropertiesInput(TechnicalPropertyRelevance.Report));
            properties.AddRange(_business.GetRelevantTechnicalPropertiesOutput(TechnicalPropertyRelevance.Report));

            if (properties.Count > 0)
            {
                // Right-aligns every value to the longest display value. For example, lengths 3
                // and 6 give "{0,6}", so "1.5" is written as "   1.5". The count check above
                // ensures Max has at least one property to look at.
                string format = "{0," + properties.Max(p => p.DisplayValue.Length) + "}";

                foreach (ITechnicalProperty property in properties)
                {
                    string note = string.Empty;
                    // Each property is validated here. Any result other than None marks its row with
                    // " *)" and adds its message to the notes table.
                    ValidationResult result = ((IBusinessBase)property).ValidateProperty("Value");
                    if (result.Type != ValidationResultType.None)
                    {
                        note = " *)";

                        // Create row for error messages
                        DataRow errorRow = notesTable.NewRow();
                        errorRow["Property"] = $"{FormatSubScript(_translationService.Translate(property.Name))} {FormatSubScript(property.Symbol)}: ";
                        errorRow["Text"] = result.Message;
                        notesTable.Rows.Add(errorRow);
                    }

                    // A property with a list of Values shows only the note marker after its name.
                    // Any other property shows its symbol and then the marker, such as "Name s
                    // *)".
                    bool valuesUnused = property.Values == null || property.Values.Count == 0;

                    DataRow row = propertyTable.NewRow();
                    row["Description"] = $"{FormatSubScript(_translationService.Translate(property.Name))} " +
                                         (valuesUnused ? $"{FormatSubScript(property.Symbol)} {note}" : $"{note}");
                    row["Value"] = string.Format(format, property.DisplayValue);
                    row["Unit"] = property.DisplayUnit;

                    propertyTable.Rows.Add(row);
                }
            }

            StringBuilder sb = new StringBuilder();

            // Add strategy selected, if applicable
            if (_business.Strategies.Count > 1) // hide strategy selected for single strategy products
            {
                sb.AppendFormat("{0}: {1}",
                    FormatSubScript(_translationService.Translate("Strategy")),
                    FormatSubScript(_translationService.Translate(_business.CurrentStrategyName))).AppendLine();
            }

            // Add property table, output of ValidationResult messages
            // Put footnotes after main table to be able to get the width of the properties part of the table
            sb.Append(propertyTable.AsTextTable(html, false));

            // The notes block comes after the property table and is added only when it has rows
            // and renders to visible text.
            if (notesTable.Rows.Count > 0)
            {
                string notes = notesTable.AsTextTable(html, false);
                if (!string.IsNullOrWhiteSpace(notes))
                {
                    sb.AppendLine();
                    sb.AppendLine();
                    sb.AppendLine("*)  " + _translationService.Translate("Notes"));
                    sb.AppendLine(notes);
                }
            }

            // Add acoustic data 
            if (_business.TechnicalPropertySetsOutputAcoustic.Count > 0)
            {
                // The acoustic table is rendered only when the product has at least one acoustic
                // set, and it is appended under its translated heading only if it renders to
                // visible text.
                string acousticProductData = CreateDataTableAcoustic().AsTextTable(html, false);

                if (!string.IsNullOrWhiteSpace(acousticProductData))
                {
                    sb.AppendLine();
                    sb.AppendLine();

                    sb.AppendLine(_translationService.Translate("Acoustic results"));

                    sb.Append(acousticProductData);
                }
            }

            return sb.ToString();
        }

        #endregion

        #region ISerializeCallback Implementation

        /// <summary>
        /// Runs before serialization and refuses to go on without _Data, because OnDeserialized
        /// rebuilds the product from it.
        /// </summary>
        public void OnSerialization()
        {
            if (_Data == null)
            {
                throw new ArgumentNullException();
            }
        }

        #endregion

        #region IDeserializeCallback Implementation

        /// <summary>
        /// Rebuilds the non-serialized state in the same order as the IProduct constructor:
        /// translator, product from _Data, order code and split info, handlers, accessory
        /// definitions, accessory data, restored accessories. A null _Data throws before the try
        /// block. Any failure inside it is logged, recorded in BusinessCreationFailed, and leaves
        /// the fields set up to that point.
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

                // Recreate product
                _business = ServiceLocator.Current.GetInstance<IProductFactory>().GetProduct(_Data);

                OrderCode = _business.Ordercode;
                OrderCode.SetSplitInfo(_business.GetSplitInfo(OrderCode));

                // Only the strategy, input and calculation handlers are attached here.
                _business.StrategyChanged += _Business_StrategyChanged;
                _business.InputChanged += _Business_InputChanged;
                _business.Calculated += _Business_Calculated;

                _accessoryGroups = ServiceLocator.Current.GetInstance<IProductFactory>().GetAccessoryDefinitions(OrderCode.SerieId);
                _accessoryData = GetAccessoryData();
                _accessoryData.PropertyChanged += _accessoryData_PropertyChanged;

                RestoreAccessories();

                _businessCreationFailed = false;
            }
            catch (Exception ex)
            {
                // If this fails, report an error Message
                if (Log.IsErrorEnabled)
                {
                    // MethodInfo.GetCurrentMethod() puts this method's name after the type prefix
                    // in the log entry.
                    Log.Error(ex, $"{LogTypeName}.{MethodInfo.GetCurrentMethod().Name}");
                }

                _businessCreationFailed = true;
            }
        }

        #endregion

        /// <summary>
        /// Switches the order code to the "Subproduct" rule set only when the order code service
        /// lists that name. Returns false when the name is absent, and otherwise whatever
        /// SetRuleSetName reports.
        /// </summary>
        private bool SetSubProductRuleSetIfApplicable(IOrderCode orderCode)
        {
            bool isSubProduct = false;
            if (ServiceLocator.Current.GetInstance<IOCService>().GetAllRuleSetNames(orderCode).Contains("Subproduct"))
            {
                isSubProduct = orderCode.SetRuleSetName("Subproduct");
            }

            return isSubProduct;
        }

        /// <summary>
        /// Derives a sub-item order code from this one. The product type chooses the part and
        /// option that hold the product id, the id picks a series and a first-part option, and the
        /// new order code receives the Subproduct rule set where available plus the parent series
        /// and order code. For example, FireDampersEU with ZL10 in part 06, option 01 yields series
        /// LON-MOD with option LON-WA1/B3-AD. Other product types and unlisted ids return null.
        /// </summary>
        public IOrderCode CreateProductSubItemJALLEDOROrdercode()
        {
            IOrderCode returnValue = null;
            string series = string.Empty;
            string ordercode = string.Empty;

            string productId;

            switch (OrderCode.ProductType)
            {
                case "FireDampersEU":
                    productId = OrderCode.GetPart("06").GetOption("01").CurrentPresentation;
                    break;
                case "SmokeExtractDampers":
                    productId = OrderCode.GetPart("05").GetOption("01").CurrentPresentation;
                    break;
                default:
                    productId = string.Empty;
                    break;
            }

            // Filter the relevant product IDs (not all of them are sold as JALLEDOR products)
            switch (productId)
            {
                case "ZA07":
                case "ZA12":
                case "B24A":
                    series = "ELNOLOR-AS-MOD";
                    ordercode = "AS-EM";
                    break;
                case "ZL06":
                    series = "LON-MOD";
                    ordercode = "LON-WA1/B2";
                    break;
                case "ZL10":
                    series = "LON-MOD";
                    ordercode = "LON-WA1/B3-AD";
                    break;
                case "ZL11":
                    series = "LON-MOD";
                    ordercode = "LON-WA1/B3-AD230";
                    break;
                case "ZL09":
                    series = "LON-MOD";
                    ordercode = "LON-WA1/B3";
                    break;
                case "ZEX2":
                    series = "ELNOLOR-AS-MOD";
                    ordercode = "AS-EM/C";
                    break;
                case "B24AS":
                    series = "ELNOLOR-AS-MOD";
                    ordercode = "AS-EM/SIL2";
                    break;
            }

            // Check if there was a match with a JALLEDOR product to create
            if (!string.IsNullOrWhiteSpace(ordercode))
            {
                // Create ordercode for subitem
                returnValue = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode(series);

                // Set first part
                returnValue.GetPart("01").GetOption("01").SetCurrent(ordercode);

                SetSubProductRuleSetIfApplicable(returnValue);

                // Set parents needed for evaluating Subproduct rule-set for VDI
                returnValue.ParentSeries = OrderCode.Serie;
                returnValue.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;
            }

            return returnValue;
        }

        /// <summary>
        /// Rebuilds _accessories from Business.AccessorySelection in two passes while write-back is
        /// suppressed. The first pass selects, for each stored selection, the accessory matching id
        /// and order code string and registers its product through AddOrUpdateAccessoryForRestore.
        /// The second pass goes over every group: a selected accessory with an order code but no
        /// entry yet is added to Business as a new selection, and a group without such an accessory
        /// is removed from both.
        /// </summary>
        protected void RestoreAccessories()
        {
            _ignoreAccessoryChanges = true;
            _accessories = new Dictionary<Guid, IProductData>();
            using (IEnumerator<KeyValuePair<Guid, AccessorySelectionData>> enumerator = Business.AccessorySelection.GetEnumerator())
            {
                while (enumerator.MoveNext())
                {
                    KeyValuePair<Guid, AccessorySelectionData> selection = enumerator.Current;
                    // Single throws if a stored selection has no group. GetAccessoryData removes
                    // the selections of vanished groups first, so it must run before this method,
                    // as the constructor, the strategy handler and OnDeserialized do.
                    IAccessoryGroup group = _accessoryData.Groups.Single(g => g.GroupId == selection.Key);

                    IAccessory accessory = group.Accessories.SingleOrDefault(a => a.Id == selection.Value.AccessoryId && a.Ordercode.OrderCodeAsString == selection.Value.Ordercode);
                    // A selection that matches no accessory falls back to index 0.
                    group.SelectedIndex = accessory != null ? accessory.Index : 0;

                    if (group.SelectedAccessory != null && group.SelectedAccessory.Ordercode != null)
                    {
                        if (!_accessories.ContainsKey(group.GroupId) ||
                            _accessories[group.GroupId].OrderCodePresentation != selection.Value.Ordercode)
                        {
                            // Create either generic or specific accessory product data for selected accessory
                            IProductData accessoryData = CreateAccessoryData(group.SelectedAccessory);
                            _accessories[group.GroupId] = accessoryData;

                            if (accessoryData is GenericProductDataBase instance)
                            {
                                Business.AddOrUpdateAccessoryForRestore(group.GroupId, instance.Business);
                            }
                        }
                    }
                }
            }

            // Remove/Clear Accessory, which was allowed without ordercode.
            // Create a new accessory when the product ordercode was changed to one, which requires an accessory to be set
            foreach (IAccessoryGroup group2 in _accessoryData.Groups)
            {
                if (group2.SelectedAccessory != null && group2.SelectedAccessory.Ordercode != null)
                {
                    // A group has no entry at this point only when Business held no selection for
                    // it, so its current index is registered in Business as a new selection.
                    if (!_accessories.ContainsKey(group2.GroupId))
                    {
                        AccessorySelectionData selection = CreateAccessorySelectionData(group2);

                        // Create either generic or specific accessory product data for selected accessory
                        IProductData accessoryData = CreateAccessoryData(group2.SelectedAccessory);
                        _accessories[group2.GroupId] = accessoryData;

                        if (accessoryData is GenericProductDataBase instance)
                        {
                            Business.AddOrUpdateAccessory(selection, instance.Business, true);
                        }
                    }
                }
                else
                {
                    if (_accessories.ContainsKey(group2.GroupId))
                    {
                        _accessories.Remove(group2.GroupId);
                    }

                    Business.RemoveAccessory(group2.GroupId, true);
                }
            }

            _ignoreAccessoryChanges = false;
        }

        /// <summary>
        /// Builds the selection record from the group's selected accessory, whose order code must
        /// be set. SerieId comes from the order code state through int.Parse, which throws
        /// FormatException on non-numeric text. Every selection carries Product.FIXED_ID as its Id.
        /// </summary>
        protected AccessorySelectionData CreateAccessorySelectionData(IAccessoryGroup group)
        {
            IOrdercodeState state = ServiceLocator.Current.GetInstance<IOCService>().GetState(group.SelectedAccessory.Ordercode.OriginalOrderCode as IOrderCode);

            // Create and add new selection to the products accessory attributes
            AccessorySelectionData selection = new AccessorySelectionData()
            {
                Id = Product.FIXED_ID,
                AccessoryGroupId = group.GroupId,
                AccessoryId = group.SelectedAccessory.Id,
                SerieId = int.Parse(state.SerieId),
                Ordercode = group.SelectedAccessory.Ordercode.OrderCodeAsString,
                OrdercodeState = state,
                QuantityFactor = group.SelectedAccessory.QuantityFactor,
            };

            return selection;
        }

        /// <summary>
        /// Clones the accessory's order code, so the clone and not the definition's order code
        /// receives the parent series and order code. It then creates product data for the clone,
        /// tags it with group and accessory ids, and runs SynchronizeProduct for generic results.
        /// Exceptions are logged and rethrown.
        /// </summary>
        protected virtual IProductData CreateAccessoryData(IAccessory accessory)
        {
            try
            {
                IOrderCode orderCode = (accessory.Ordercode.OriginalOrderCode as IOrderCode).CloneDataContract();
                orderCode.ParentSeries = OrderCode.Serie;
                orderCode.ParentOrdercode = OrderCode.CurrentPresentationUnmodified;

                // Acccessory might be of specific type, which remains unknown due to the dynamic ordercode
                IProductData accessoryData = CreateProductData(new OrderCodeWrapper(orderCode));

                // Set accessory information
                accessoryData.AccessoryGroupId = accessory.Group.GroupId;
                accessoryData.AccessoryId = accessory.Id;

                // Call callbacks for accessory sychronization
                Action<IProduct, IProduct> sync = _accessoryGroups[accessory.Group.GroupId].Accessories.First(a => a.Id == accessory.Id).SynchronizeProduct;
                // The callback is looked up in _accessoryGroups and not on the passed accessory;
                // First throws if the definition has no accessory with that id.
                if (sync != null)
                {
                    if (accessoryData is GenericProductDataBase accessoryGenericData)
                    {
                        sync(_business, accessoryGenericData.Business);
                    }
                }

                return accessoryData;
            }
            catch (Exception exception)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(exception, "{0}.{1}: EXCEPTION", LogTypeName, MethodInfo.GetCurrentMethod());
                }

                throw;
            }
        }

        /// <summary>
        /// Returns the cached _accessoryData when it is set. Otherwise it asks the factory for
        /// groups for the current order code and product, and sets each group's index: a group
        /// without a stored selection takes its first accessory, or -1 when empty; a group with one
        /// takes the accessory matching id and order code, or else index 0. On any exception the
        /// error is logged and null is returned. Nothing is cached here; callers store the result.
        /// </summary>
        public override IAccessoryData GetAccessoryData()
        {
            IAccessoryData data = _accessoryData;
            if (data != null)
            {
                return _accessoryData;
            }

            data = ServiceLocator.Current.GetInstance<IProductFactory>().GetAccessoryData(OrderCode, Business);
            try
            {
                // Selections whose group is missing from the new groups are removed from Business.
                // ToList snapshots those keys first, so RemoveAccessory can change
                // AccessorySelection while the loop runs.
                IEnumerable<Guid> groupIds = data.Groups.Select(g => g.GroupId);

                // Clear selected accessories if group no longer exists
                foreach (Guid groupId in Business.AccessorySelection.Keys.Except(groupIds).ToList())
                {
                    Business.RemoveAccessory(groupId, true);
                }

                foreach (IAccessoryGroup group in data.Groups)
                {
                    if (!Business.AccessorySelection.TryGetValue(group.GroupId, out var accessorySelection))
                    {
                        // Accessory groups might be missing, like when the current product strategy
                        // allows none of the available accessories in this group. Don't select anything.
                        IAccessory firstAccessory = group.Accessories.FirstOrDefault();
                        if (firstAccessory == null)
                        {
                            group.SelectedIndex = -1;
                        }
                        else
                        {
                            group.SelectedIndex = firstAccessory.Index;
                        }
                    }
                    else
                    {
                        // Select accessory in this group according to the current ordercode
                        IEnumerable<IAccessory> accessories =
                            group.Accessories.Where(a => a.Id == accessorySelection.AccessoryId);

                        // Note: There might be multiple accessories of the same id, since for example Propyelene Glycol
                        //       is allowed in all possible version. It comes in different ordercode versions, to cope
                        //       with pipe-diameters etc, so the accessories need to be differentiated by ordercode.
                        if (accessories.Any())
                        {
                            // The stored order code state is turned back into an order code and
                            // passed to the definition's SynchronizeOrdercode callback before
                            // matching. Single throws when the definition has no accessory, or
                            // several, with that id.
                            IOrderCode selectionOrdercode =
                                ServiceLocator.Current.GetInstance<IOCService>()
                                    .GetOrdercode(accessorySelection.OrdercodeState);

                            // Call callbacks for accessory sychronization
                            _accessoryGroups[group.GroupId].Accessories.Single(a => a.Id == accessorySelection.AccessoryId)
                                .SynchronizeOrdercode(_business, selectionOrdercode);

                            // Matches on the order code's CurrentPresentation; SingleOrDefault
                            // throws when two candidates share it, and a missing match falls back
                            // to index 0.
                            IAccessory accessory =
                                accessories.SingleOrDefault(
                                    a => a.Ordercode?.OrderCodeAsString == selectionOrdercode.CurrentPresentation);

                            group.SelectedIndex = accessory != null ? accessory.Index : 0;
                        }
                        else
                        {
                            group.SelectedIndex = 0;
                        }

                        if ((group.SelectedAccessory != null) && (group.SelectedAccessory.Ordercode != null))
                        {
                            // The selected accessory's order code receives the product's series
                            // and unmodified presentation as its parent.
                            group.SelectedAccessory.Ordercode.SetParent(Business.Ordercode.Serie,
                                Business.Ordercode.CurrentPresentationUnmodified);
                        }

                        // Sync accessory selection index with sync-group
                        if (Guid.Parse("afe1195f-d19e-4c19-baba-3d2e57ff9e60") == group.GroupId)
                        {
                            Guid selectedIndexId = Guid.Parse("ab9169ee-2b44-44d9-81aa-82d6a750456b");
                            ITechnicalProperty selectedIndexProperty = Business.TechnicalPropertiesByIdDict[selectedIndexId];
                            if (selectedIndexProperty.Value != group.SelectedAccessory.Index)
                            {
                                selectedIndexProperty.Value = group.SelectedAccessory.Index;
                            }
                        }
                    }
                }

                return data;
            }
            catch (Exception exception)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(exception, "{0}.{1}: EXCEPTION", LogTypeName, MethodInfo.GetCurrentMethod());
                }

                return null;
            }
        }

        /// <summary>
        /// For order codes of another plug-in (name compared ignoring case), returns
        /// UnsupportedAccessoryData with a message headline. Otherwise it looks up the series row
        /// with Single, which throws on zero or several rows, builds a product for that series and
        /// rule set, and wraps it in a new GenericProductDataBase. That constructor in turn loads
        /// accessory groups and restores accessories for the new product.
        /// </summary>
        private IProductData CreateProductData(ICode code)
        {
            IOrderCode orderCode = code.GetOriginalOrderCode<IOrderCode>();

            // Accessories might have plant specific or even custom specific ordercode-adapters
            if (!orderCode.PlugInName.Equals("GENERIC_ADAPTER", StringComparison.InvariantCultureIgnoreCase))
            {
                string message = "This module provider does not serve ordercodes with plugin name '" +
                                 orderCode.PlugInName +
                                 "'.";
                return new UnsupportedAccessoryData(orderCode.PlugInName) { OrderDetailsHeadline = message };
            }

            // Create an instance of a business object rather than of the data object.
            // This allows the GenericBuilder to fetch complete product information with group and series logic
            IProduct product = ServiceLocator.Current.GetInstance<IProductFactory>().GetProduct(
                ServiceLocator.Current.GetInstance<ISerieRepository>()
                    .Where(new EqualCondition(SerieLegacy.Column.Serie, code.Serie)).Single().SerieID,
                orderCode?.RuleSetName, null);

            // Overwrite with specialized ordercode from e.g. accessory group
            product.Ordercode = orderCode as IOrderCode;

            // Create GenericProductData that covers this product
            return new GenericProductDataBase(product);
        }

        #region IDisposable Support

        /// <summary>
        /// Makes the handler detach and the field reset run once; base.Dispose is still called on
        /// every call.
        /// </summary>
        private bool _disposed = false;

        /// <summary>
        /// Detaches the attached product and accessory handlers, then releases the product and
        /// translation service. A second call only reaches base.Dispose.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!_disposed)
            {
                if (disposing)
                {
                    // Detaching needs _business, so it runs before the field is set to null.
                    _business.OrdercodeChanged -= _Business_OrdercodeChanged;
                    _business.StrategyChanged -= _Business_StrategyChanged;
                    _business.InputChanged -= _Business_InputChanged;
                    _business.Calculated -= _Business_Calculated;
                    _business.AccessoryChanged -= _Business_AccessoryChanged;
                    if (_accessoryData != null)
                    {
                        _accessoryData.PropertyChanged -= _accessoryData_PropertyChanged;
                    }

                    _business = null;
                    _translationService = null;
                }
                _disposed = true;
            }

            base.Dispose();
        }

        /// <summary>
        /// The formatter calls this IDeserializationCallback method once the whole object graph is
        /// deserialized, and it hands over to OnDeserialized.
        /// </summary>
        public void OnDeserialization(object sender)
        {
            OnDeserialized();
        }
        #endregion
    }
}
