/*
 * Shows a project's item tree as grid rows bound to a BindingList, with order code, quantity, unit
 * and total price, and volume flow per row. AppendData flattens the tree parent-first and wraps
 * each AbstractItem in an ExplorerGridItem; product rows read their data from the project service.
 * Prices are cached in _freshPriceCatalog, filled as product rows are built and whenever the price
 * service raises PricesChanged. RefreshPrices then matches rows against that cache, writes unit
 * price, total and the linked IPrice back, and repaints on the UI thread. Quantity edits flow into
 * the stored product data and notifications, and every data-changing pass sets DoNotCloneData and
 * restores it in a finally block.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Runtime.Serialization;
using CommonServiceLocator;
using DevExpress.Utils.Menu;
using DevExpress.XtraEditors;
using DevExpress.XtraTreeList.Menu;
using DevExpress.XtraTreeList.Nodes;
using CYSADEX.Common.Utils;
using CYSADEX.Common.Utils.Extensions;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Forms;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.Services;
using CYSADEX.Core.Services.Prices;
using CYSADEX.Core.Services.UI.Impl;
using CYSADEX.Core.Settings;
using Tools.OrderCode;

namespace CYSADEX.Presentation.Common
{
    /// <summary>
    ///     Tree list displaying <see cref="AbstractItem" />s used in ProjectExplorer
    /// </summary>
    [ToolboxItem(true)]
    public class ExplorerGrid : ExplorerTree
    {
        /// <summary>
        ///     These are all required columns with mandatory names
        /// </summary>
        private const string TITLE = "Title";
        /// <summary>
        /// These strings equal the ExplorerGridItem property names and are the keys used for
        /// Columns[...] in TranslateCaptions and OnPriceSettingsChanged.
        /// </summary>
        private const string ORDERCODE = "OrderCode";
        private const string QUANTITY = "Quantity";
        private const string PRICE = "Price";
        private const string VOLUME_FLOW = "VolumeFlow";

        /// <summary>
        /// A writable clone of the current culture's number format, used as the Price column
        /// format, so that TranslateCaptions can set NaNSymbol and NaN totals show the translated
        /// "on request" text without touching the culture's own instance.
        /// </summary>
        private readonly NumberFormatInfo _numberFormatInfo;

        private readonly IPriceService _priceService;

        private readonly IProjectService _projectService;

        private readonly ITranslatingService _translatingService;

        /// <summary>
        /// Price cache keyed by order code, parent series and parent order code. It is filled by
        /// product-row construction and by LocalCatalogUpdate, and read by ScanLocalPriceCatalog,
        /// RefreshPrices and RefreshGridPrices. It stays null if the container constructor returns
        /// early in the development environment, and the parameterless constructor never sets it.
        /// </summary>
        private ConcurrentDictionary<PriceKey, IPrice> _freshPriceCatalog;

        /// <summary>
        /// One grid row. Id and Title read and write through to the wrapped AbstractItem, and
        /// Quantity reads and writes product quantities. OrderCode, VolumeFlow, ItemPrice and Price
        /// are held on the row itself.
        /// </summary>
        [Serializable]
        public class ExplorerGridItem
        {
            private readonly ExplorerGrid _grid;

            private AbstractItem _source;

            /// <summary>
            /// Starts empty, so rows built by the generic constructor have a blank order code and
            /// are left out of every price pass.
            /// </summary>
            private string _orderCode = "";
            private long? _volumeFlow;

            /// <summary>
            /// Product and project folders show no quantity, and writes to their Quantity are
            /// ignored.
            /// </summary>
            private static readonly AbstractItem.ItemType[] _ignoredItemTypes =
            {
                AbstractItem.ItemType.ItemType_ProductFolder,
                AbstractItem.ItemType.ItemType_ProjectFolder
            };

            /// <summary>
            /// Source is assigned before Id because the Id setter writes through Source; here both
            /// hold prodItem's id, so nothing is written.
            /// </summary>
            public ExplorerGridItem(ExplorerGrid grid, ProductItem prodItem, IProductData productData)
            {
                _grid = grid;
                Source = prodItem;
                Id = prodItem.Id;
                OrderCode = prodItem.OrderCode;
                // Sets the unit price for quantity 1 and the total for the item's own quantity.
                SetupItemPriceAndPrice(prodItem, productData);

                // NaN means no volume flow and becomes null, so the cell stays empty. Otherwise
                // Convert.ToInt64 rounds to the nearest whole number with ties to even, e.g. 12.5
                // gives 12 and 13.5 gives 14.
                var volumeFlow = productData.GetVolumeFlow();
                VolumeFlow = double.IsNaN(volumeFlow)
                    ? (long?) null
                    : System.Convert.ToInt64(volumeFlow);

                // Only top-level product rows seed the shared catalog, and only when both a price
                // and an order code exist; the sub-item constructor adds nothing.
                if (productData?.Price != null && !string.IsNullOrEmpty(OrderCode))
                {
                    AddPriceToCatalog(grid, OrderCode, productData.Price);
                }
            }

            private void AddPriceToCatalog(ExplorerGrid grid, string orderCode, IPrice price)
            {
                // The key pairs the row's order code with the price's parent series and parent
                // order code. AddOrUpdate overwrites any existing entry, so the last row built
                // with the same key decides the cached price.
                var key = new PriceKey(orderCode, price.ParentSeries, price.ParentOrdercode);

                grid._freshPriceCatalog.AddOrUpdate(key, price, (priceKey, currentPrice) => price);
            }

            /// <summary>
            /// Same setup as the product-item constructor, including the rounded volume flow, but
            /// it does not add the price to the catalog.
            /// </summary>
            public ExplorerGridItem(ExplorerGrid grid, ProductSubItem prodItem, IProductData productData)
            {
                _grid = grid;
                Source = prodItem;
                Id = prodItem.Id;
                OrderCode = prodItem.OrderCode;
                SetupItemPriceAndPrice(prodItem, productData);

                var volumeFlow = productData.GetVolumeFlow();
                VolumeFlow = double.IsNaN(volumeFlow)
                    ? (long?) null
                    : System.Convert.ToInt64(volumeFlow);
            }

            /// <summary>
            /// Used for folders and other non-product items. Only the source is kept, so OrderCode
            /// stays empty and ItemPrice, Price and VolumeFlow stay null.
            /// </summary>
            public ExplorerGridItem(ExplorerGrid grid, AbstractItem source)
            {
                _grid = grid;
                Source = source;
            }

            /// <summary>
            /// Leaves _grid and Source null. Id then reads Guid.Empty, and the Id and Title setters
            /// return without effect.
            /// </summary>
            private ExplorerGridItem() { }

            [DataMember]
            public Guid Id
            {
                // Falls back to Guid.Empty when no source item is attached.
                get => Source?.Id ?? Guid.Empty;
                set
                {
                    if (Source == null)
                    {
                        return;
                    }

                    // Writes to the source only when the id really differs, so assigning the same
                    // id does not touch the item.
                    if (!Source.Id.Equals(value))
                    {
                        Source.Id = value;
                    }
                }
            }

            [DataMember]
            public string Title
            {
                get => Source?.Title;
                set
                {
                    if (Source == null)
                    {
                        return;
                    }

                    // As with Id, the source title is replaced only when the new text differs.
                    if (!Source.Title.Equals(value))
                    {
                        Source.Title = value;
                    }
                }
            }

            [DataMember]
            public string OrderCode
            {
                get => _orderCode;
                set => _orderCode = value;
            }

            [DataMember]
            public long? Quantity
            {
                get
                {
                    // Folder types report null so their Quantity cell stays blank.
                    if (_ignoredItemTypes.Any(i => i == Source.TypeCode))
                    {
                        return null;
                    }

                    // Only product items and sub-items carry a quantity; every other item type
                    // yields null.
                    switch (Source)
                    {
                        case ProductItem productItem:
                            return productItem.Quantity;
                        case ProductSubItem productSubItem:
                            return productSubItem.Quantity;
                        default:
                            return null;
                    }
                }
                set
                {
                    // With a null Source the comparison never matches, and the switch below then
                    // falls to default and returns.
                    if (_ignoredItemTypes.Any(i => i == Source?.TypeCode))
                    {
                        return;
                    }

                    // A cleared cell (null) is stored as 0, and the value is narrowed to int for
                    // the item's Quantity.
                    var valueToSet = (int) (value ?? 0);
                    var currentUiValue = 0;
                    switch (Source)
                    {
                        case ProductItem productItem:
                        {
                            // The old value is kept so the total and the stored data are touched
                            // only on a real change.
                            currentUiValue = productItem.Quantity;
                            productItem.Quantity = valueToSet;
                            // The foreach casts each child to ProductSubItem, so Items must hold
                            // only sub-items for a product item.
                            foreach (ProductSubItem child in productItem.Items)
                            {
                                // Each child gets its own current quantity, not the parent's. E.g.
                                // the parent changes from 2 to 3 while a child stays at 4, and 4
                                // is republished for that child's data.
                                UpdateQuantityForSubItems(child, child.Quantity);
                            }

                            // The total and the stored data are updated only when the quantity
                            // changes.
                            if (currentUiValue != valueToSet)
                            {
                                // The total follows the unit price. E.g. 3 × 12.5 gives 37.5; a
                                // null ItemPrice gives null and a NaN one stays NaN.
                                Price = valueToSet * ItemPrice;
                                OnQuantityUpdated(valueToSet);
                            }

                            break;
                        }
                        case ProductSubItem productSubItem:
                        {
                            // For a sub-item only the item's quantity changes. No total is
                            // recomputed and no project data is updated or announced.
                            currentUiValue = productSubItem.Quantity;
                            productSubItem.Quantity = valueToSet;
                            break;
                        }
                        default:
                            return;
                    }
                }
            }

            /// <summary>
            /// Looks up the sub-item's product data through the service locator and, when it
            /// exists, sets the quantity and publishes DataChanged before QuantityChanged. Unlike
            /// OnQuantityUpdated it does not call UpdateData.
            /// </summary>
            private void UpdateQuantityForSubItems(ProductSubItem productItem, Int32 quantity)
            {
                var messenger = ServiceLocator.Current.GetInstance<INotificationService>();
                var productData = ServiceLocator
                    .Current.GetInstance<IProjectService>()
                    .GetDataById<IProductData>(productItem.Id);
                if (productData == null)
                {
                    return;
                }

                productData.Quantity = quantity;
                messenger.Publish(new DataChangedMessage(productData));
                messenger.Publish(new QuantityChangedMessage(quantity));
            }

            [DataMember]
            public long? VolumeFlow
            {
                get => _volumeFlow;
                set => _volumeFlow = value;
            }

            /// <summary>
            /// Total price for the row's quantity. NaN marks a price that was looked up but not
            /// found and is shown with the translated NaN symbol.
            /// </summary>
            [DataMember]
            public double? Price { get; set; }

            /// <summary>
            /// Unit price for quantity 1. Null means no lookup has run yet; RefreshPrices turns
            /// null into NaN before trying, so NaN means tried but not priced.
            /// </summary>
            [DataMember]
            public double? ItemPrice { get; set; }

            /// <summary>
            /// Only the constructors assign the source, so a row stays bound to one item for its
            /// whole life.
            /// </summary>
            public AbstractItem Source
            {
                get => _source;
                private set => _source = value;
            }

            /// <summary>
            /// Persists an edited top-level quantity. It reads the product data through the grid's
            /// project service, sets the quantity, saves it with UpdateData, then publishes
            /// DataChanged followed by QuantityChanged. It returns silently when the item has no
            /// product data.
            /// </summary>
            private void OnQuantityUpdated(Int32 localValue)
            {
                var messenger = ServiceLocator.Current.GetInstance<INotificationService>();
                var productData =
                        _grid._projectService.GetDataById<IProductData>(Source.Id);
                if (productData == null)
                {
                    return;
                }

                productData.Quantity = localValue;
                _grid._projectService.UpdateData(productData);
                messenger.Publish(new DataChangedMessage(productData));
                messenger.Publish(new QuantityChangedMessage(localValue));
            }

            /// <summary>
            /// Both values come from the same price with undefined type and modification, once for
            /// quantity 1 and once for the item's quantity. They are null when productData or its
            /// Price is null.
            /// </summary>
            private void SetupItemPriceAndPrice(IProductItem prodItem, IProductData productData)
            {
                ItemPrice = productData?.Price?.GetPriceValue(PriceType.Undefined, PriceModification.Undefined, 1);
                Price = productData?.Price?.GetPriceValue(PriceType.Undefined, PriceModification.Undefined,
                    prodItem.Quantity);
            }
        }

        /// <summary>
        /// Runs only InitializeComponent; services, the price catalog and the message handlers are
        /// not set up on this path.
        /// </summary>
        public ExplorerGrid()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Order matters here: grid options first, then the development-environment exit, then
        /// service lookups, then InitializeEventHandlers. That method subscribes to _priceService,
        /// so the services must be resolved before it runs.
        /// </summary>
        public ExplorerGrid(IContainer container)
        {
            container.Add(this);

            OptionsBehavior.Editable = true;
            OptionsBehavior.Editable = true;
            OptionsBehavior.ImmediateEditor = false;

            OptionsSelection.EnableAppearanceFocusedCell = false;
            OptionsSelection.EnableAppearanceFocusedRow = false;
            OptionsSelection.MultiSelect = true;
            // Row multi-select feeds Selection, which the context menu uses as the set of affected
            // nodes.
            OptionsSelection.MultiSelectMode = DevExpress.XtraTreeList.TreeListMultiSelectMode.RowSelect;

            OptionsView.ShowColumns = true;
            OptionsView.ShowHorzLines = false;
            OptionsView.ShowIndicator = false;
            OptionsView.ShowPreview = true;
            OptionsView.ShowVertLines = false;

            OptionsSelection.EnableAppearanceFocusedRow = true;

            // In the development environment the constructor stops here, leaving services, the
            // catalog and handlers unset. Several methods below check the same flag before using
            // them.
            if (EnvironmentHelper.InDevelopmentEnvironment)
            {
                return;
            }

            _freshPriceCatalog = new ConcurrentDictionary<PriceKey, IPrice>();

            _priceService = ServiceLocator.Current.GetInstance<IPriceService>();
            _projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            _translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();

            // Cloned so that changing NaNSymbol in TranslateCaptions stays local to this grid.
            _numberFormatInfo = (NumberFormatInfo) CultureInfo.CurrentCulture.NumberFormat.Clone();

            var settingsService = ServiceLocator.Current.GetInstance<ISettingsService>();

            InitializeEventHandlers();

            InitializeComponent();

            // Rows whose source type is in _typesToExclude are hidden. The handler sets both the
            // row and node visibility and marks the event handled so the default filter does not
            // override the result.
            CustomRowFilter += (sender, args) =>
            {
                if (args.Row is ExplorerGridItem item)
                {
                    var type = item.Source.TypeCode;
                    var currentVisibility = !_typesToExclude.Contains(type);
                    args.Visible = currentVisibility;
                    args.Node.Visible = currentVisibility;
                    args.Handled = true;
                }
            };
        }

        /// <summary>
        ///     Gets or sets which node types should not be shown in the grid.
        /// </summary>
        private static readonly List<AbstractItem.ItemType> _typesToExclude =
            new List<AbstractItem.ItemType> { AbstractItem.ItemType.ItemType_CustomerFolder, AbstractItem.ItemType.ItemType_ProjectFolder };

        /// <summary>
        ///     Creates the tree list structure.
        /// </summary>
        /// <param name="projectRoot">Importer.NodeItem that is project root</param>
        public void SetData(ProjectItem projectRoot)
        {
            BeginUnboundLoad();
            AppendData(projectRoot);
            ForceRefreshPrices();
            EndUnboundLoad();

            SetTags();
        }

        public void AppendData(AbstractItem rootItem)
        {
            // Wraps the single root in a collection. The private overload clears Nodes and
            // replaces DataSource, so rows already in the grid are dropped, not kept.
            AppendData(new Collection<AbstractItem> {rootItem});
        }

        private void AppendData(Collection<AbstractItem> data)
        {
            if (data == null)
            {
                return;
            }

            // The caller's DoNotCloneData value is saved and restored in finally, so it survives
            // even if building rows throws.
            var cloneState = _projectService.DoNotCloneData;
            try
            {
                _projectService.DoNotCloneData = true;

                Nodes.Clear();

                // Rows follow the flattened order, parents before their children, and each item is
                // converted to its row type.
                var source = new BindingList<ExplorerGridItem>(
                    FlatTreeStructure(data).Select(Convert).ToList());
                // Rows added through the binding list are built from LastAddedNode, which
                // AppendNode sets. It is cleared right after, so each appended item is used only
                // once.
                source.AddingNew += (sender, args) =>
                {
                    args.NewObject = new ExplorerGridItem(this, LastAddedNode);
                    LastAddedNode = null;
                };
                DataSource = source;
            }
            finally
            {
                _projectService.DoNotCloneData = cloneState;
            }

            // Runs after the clone flag has been restored; RefreshPrices sets and restores the
            // flag again itself.
            RefreshPrices(_freshPriceCatalog);
        }

        /// <summary>
        /// Hands the item from AppendNode over to the BindingList AddingNew handler.
        /// </summary>
        private AbstractItem LastAddedNode
        {
            get;
            set;
        }

        public override TreeListNode AppendNode(object nodeData, TreeListNode parentNode, object tag)
        {
            // nodeData must be an AbstractItem or null, or the cast throws InvalidCastException.
            LastAddedNode = (AbstractItem) nodeData;
            return base.AppendNode(nodeData, parentNode, tag);
        }

        /// <summary>
        /// Copies each node's Id column value into its Tag. Only the grid's Nodes collection is
        /// enumerated; child node collections are not visited.
        /// </summary>
        private void SetTags()
        {
            foreach (TreeListNode node in Nodes)
            {
                node.Tag = node["Id"];
            }
        }

        /// <summary>
        /// Builds column captions from translated labels plus units. E.g. a price list with
        /// CurrencyIso "EUR" gives "Total price [EUR]", and no price list gives empty brackets. The
        /// Quantity caption uses the constant "Quantity" as its translation key. The footer formats
        /// show 1234 as "1,234" and 1234.5 as "1,234.50" in an en-US culture.
        /// </summary>
        public void TranslateCaptions()
        {
            if (EnvironmentHelper.InDevelopmentEnvironment)
            {
                return;
            }

            var currencyIso = _priceService?.CurrentPriceList?.CurrencyIso;
            var volumeFlowUnitAsString = ProductPropertiesHelper.GetDefaultVolumeFlowMeasureUnit().GetPresentation();

            Columns[TITLE].Caption = _translatingService.Translate("Position Name");
            Columns[ORDERCODE].Caption = _translatingService.Translate("Order code");
            Columns[QUANTITY].Caption = _translatingService.Translate(QUANTITY);
            Columns[PRICE].Caption = _translatingService.Translate("Total price") + " [" + currencyIso + "]";
            Columns[VOLUME_FLOW].Caption = _translatingService.Translate("Volume flow") + " [" +
                                           _translatingService.Translate(volumeFlowUnitAsString) + "]";

            // Makes NaN totals render as the translated "on request" text through the Price column
            // format.
            _numberFormatInfo.NaNSymbol = _translatingService.Translate("on request");

            Columns[PRICE].Format.Format = _numberFormatInfo;
            Columns[QUANTITY].SummaryFooterStrFormat = "{0:n0}";
            Columns[PRICE].SummaryFooterStrFormat = "{0:n2}";
        }

        /// <summary>
        /// The full refresh is skipped when the local catalog already covers every order code.
        /// PriceRefresher runs with cloning off, and a successful return inside the try still
        /// restores the flag through finally. The error box appears only when
        /// TryUpdateProjectPrices reports failure.
        /// </summary>
        public new void ForceRefreshPrices()
        {
            if (ScanLocalPriceCatalog())
            {
                return;
            }

            var cloneState = _projectService.DoNotCloneData;
            var localErrorMessage = string.Empty;
            try
            {
                _projectService.DoNotCloneData = true;
                using (var priceUpdater = new PriceRefresher())
                {
                    if (priceUpdater.TryUpdateProjectPrices(ref localErrorMessage))
                    {
                        return;
                    }
                }
            }
            finally
            {
                _projectService.DoNotCloneData = cloneState;
            }

            XtraMessageBox.Show(localErrorMessage);
        }


        //Optimized price scanner, minimizing infos to an absolute minimum, no cloning, no retrieval of original OrderCode
        private bool ScanLocalPriceCatalog()
        {
            if (DataSource == null)
            {
                return true;
            }

            foreach (var orderCode in ((IEnumerable<ExplorerGridItem>) DataSource)
                     .Select(s => s.OrderCode)
                     .Where(s => !string.IsNullOrEmpty(s))
                     .Distinct())
            {
                if (_freshPriceCatalog.ContainsKey(new PriceKey(orderCode, string.Empty, string.Empty)))
                {
                    continue;
                }

                return false;
            }

            return true;
        }

        /// <summary>
        /// Flattens the tree recursively, in pre-order with children sorted by GetSortedItems. E.g.
        /// a root with children B and A yields root, A, A's descendants, B, B's descendants.
        /// </summary>
        private List<AbstractItem> FlatTreeStructure(Collection<AbstractItem> data)
        {
            List<AbstractItem> result = new List<AbstractItem>();
            foreach (var item in data)
            {
                result.Add(item);

                // also add the child nodes of this item
                if (item.Items.Any())
                {
                    result.AddRange(FlatTreeStructure(new Collection<AbstractItem>(item.Items.GetSortedItems())));
                }
            }

            return result;
        }

        /// <summary>
        /// Does nothing in the development environment. Otherwise it wires message subscriptions,
        /// catalog merging on PricesChanged and the context menu, and it needs _priceService to be
        /// set beforehand.
        /// </summary>
        private void InitializeEventHandlers()
        {
            if (EnvironmentHelper.InDevelopmentEnvironment)
            {
                return;
            }

            var messenger = ServiceLocator.Current.GetInstance<INotificationService>();
            messenger.AddSubscriber<LanguageChangedMessage>(OnLanguageChanged);
            messenger.AddSubscriber<PriceSettingsChangedMessage>(OnPriceSettingsChanged);
            messenger.AddSubscriber<SystemOfUnitsChangedMessage>(OnSystemOfUnitsChanged);

            _priceService.PricesChanged += (prices, _) => { LocalCatalogUpdate(prices); };

            PopupMenuShowing += OnPopupMenuShowing;
        }

        /// <summary>
        /// Incoming prices overwrite cached ones with the same key. RefreshPrices then runs against
        /// the whole catalog, not only the new entries.
        /// </summary>
        private void LocalCatalogUpdate(IDictionary<PriceKey, IPrice> prices)
        {
            foreach (var kvp in prices)
            {
                _freshPriceCatalog.AddOrUpdate(kvp.Key, kvp.Value, (key, price) => kvp.Value);
            }

            RefreshPrices(_freshPriceCatalog);
        }

        /// <summary>
        /// Reprices only product rows whose source reports PropertiesChanged and that have an order
        /// code, unlike RefreshPrices, which picks rows lacking a price. The per-row lookup is the
        /// same: connect the original order code first, then fall back to an exact key match. The
        /// grid is repainted through Invoke only when some row changed.
        /// </summary>
        private void RefreshGridPrices(IDictionary<PriceKey, IPrice> prices)
        {
            if (DataSource == null)
            {
                return;
            }

            List<ExplorerGridItem> gridObjects = ((IEnumerable<ExplorerGridItem>) DataSource)
                .Where(i => i.Source is ProductItem || i.Source is ProductSubItem)
                .Where(i => !string.IsNullOrWhiteSpace(i.OrderCode) && i.Source.PropertiesChanged)
                .ToList();

            var cloneState = _projectService.DoNotCloneData;
            var itemsAreUpdated = false;
            try
            {
                _projectService.DoNotCloneData = true;
                IPriceService priceService = ServiceLocator.Current.GetInstance<IPriceService>();
                foreach (ExplorerGridItem item in gridObjects)
                {
                    //We don't want to call the price requests if the previous ones already worked

                    if (item.ItemPrice == null)
                    {
                        item.ItemPrice = double.NaN;
                        item.Price = double.NaN;
                        itemsAreUpdated = true;
                    }

                    var productData = _projectService.GetDataById<IProductData>(item.Source.Id);

                    // The order code used for lookup comes from the product data, not from the
                    // row's OrderCode.
                    var orderCode = PriceRefresher.GetOrdercodeAsString(productData);
                    if (string.IsNullOrWhiteSpace(orderCode))
                    {
                        continue;
                    }


                    IPrice connectedPrice = null;

                    // Matching through the original order code is tried only when that code is an
                    // IOrderCode. The result is used unless it is null or its unit price is NaN.
                    if (productData.Code.OriginalOrderCode is IOrderCode ordercode)
                    {
                        priceService.ConnectOrdercodeWithPrices(new OrdercodeAdapter(ordercode), prices,
                            out connectedPrice);
                    }

                    if (connectedPrice == null || double.IsNaN(
                            connectedPrice.GetPriceValue(
                                PriceType.Undefined,
                                PriceModification.Undefined,
                                1)))
                    {
                        var key = new PriceKey(orderCode, productData.Code.ParentSeries,
                            productData.Code.ParentOrdercode);
                        if (!prices.ContainsKey(key))
                        {
                            continue;
                        }

                        var priceApi = prices[key]
                            .GetPriceValue(
                                PriceType.Undefined,
                                PriceModification.Undefined, 1);
                        // Double.Equals treats two NaN values as equal, so a NaN catalog price for
                        // a row already at NaN is skipped. A null ItemPrice never equals a price.
                        if (priceApi.Equals(item.ItemPrice))
                        {
                            continue;
                        }

                        connectedPrice = prices[key];
                    }

                    itemsAreUpdated = true;
                    item.ItemPrice = connectedPrice.GetPriceValue(
                        PriceType.Undefined,
                        PriceModification.Undefined, 1);
                    // Quantity × unit price, e.g. 4 × 2.5 = 10. A null Quantity makes the total
                    // null.
                    item.Price = item.Quantity * item.ItemPrice;
                    productData.Price = connectedPrice;
                }
            }
            finally
            {
                _projectService.DoNotCloneData = cloneState;
            }

            if (gridObjects.Any() && itemsAreUpdated)
            {
                Invoke(new Action<bool>(Refresh), false);
            }
        }

        /// <summary>
        /// Fills in rows that have an order code but no usable unit price. When every row is
        /// already priced, all sub-item rows with order codes are rechecked instead, and
        /// updatingSoon then suppresses the final repaint. Matched prices update the row and the
        /// stored product data.
        /// </summary>
        private void RefreshPrices(IDictionary<PriceKey, IPrice> prices)
        {
            if (DataSource == null)
            {
                return;
            }

            // With an empty catalog but rows present, the pass still runs, so never-priced rows
            // are marked NaN and show as "on request".
            if (prices.Count == 0 && !((IEnumerable<ExplorerGridItem>) DataSource).Any())
            {
                return;
            }

            var gridObjects = ((IEnumerable<ExplorerGridItem>) DataSource)
                .Where(i => i.Source is ProductItem || i.Source is ProductSubItem)
                .Where(i => !string.IsNullOrWhiteSpace(i.OrderCode) &&
                            (i.ItemPrice == null || double.IsNaN((double) i.ItemPrice)))
                .ToList();

            var updatingSoon = false;
            if (!gridObjects.Any())
            {
                var configurableSubItems = ((IEnumerable<ExplorerGridItem>) DataSource)
                    .Where(i => i.Source is ProductSubItem)
                    .Where(i => !string.IsNullOrWhiteSpace(i.OrderCode))
                    .ToList();

                if (!configurableSubItems.Any())
                {
                    return;
                }

                gridObjects.AddRange(configurableSubItems);

                updatingSoon = true;
            }

            var cloneState = _projectService.DoNotCloneData;
            var itemsAreUpdated = false;
            try
            {
                _projectService.DoNotCloneData = true;
                IPriceService priceService = ServiceLocator.Current.GetInstance<IPriceService>();
                foreach (ExplorerGridItem item in gridObjects)
                {
                    //We don't want to call the price requests if the previous ones already worked

                    if (item.ItemPrice == null)
                    {
                        // Marks the row as tried before lookup. If no price matches below, it
                        // stays NaN instead of null.
                        item.ItemPrice = double.NaN;
                        item.Price = double.NaN;
                        itemsAreUpdated = true;
                    }

                    var productData = _projectService.GetDataById<IProductData>(item.Source.Id);

                    var orderCode = PriceRefresher.GetOrdercodeAsString(productData);
                    if (string.IsNullOrWhiteSpace(orderCode))
                    {
                        continue;
                    }

                    IPrice connectedPrice = null;
                    if (productData.Code.OriginalOrderCode is IOrderCode ordercode)
                    {
                        priceService.ConnectOrdercodeWithPrices(new OrdercodeAdapter(ordercode), prices,
                            out connectedPrice);
                    }

                    // The connected price is kept unless it is missing or its unit price is NaN;
                    // in that case the exact key from order code, parent series and parent order
                    // code is tried.
                    if (connectedPrice == null || double.IsNaN(
                            connectedPrice.GetPriceValue(
                                PriceType.Undefined,
                                PriceModification.Undefined,
                                1)))
                    {
                        var key = new PriceKey(orderCode, productData.Code.ParentSeries,
                            productData.Code.ParentOrdercode);
                        if (!prices.ContainsKey(key))
                        {
                            continue;
                        }

                        var priceApi = prices[key].GetPriceValue(
                            PriceType.Undefined,
                            PriceModification.Undefined, 1);
                        // Skips the write when the catalog price equals the current unit price,
                        // including NaN against NaN.
                        if (priceApi.Equals(item.ItemPrice))
                        {
                            continue;
                        }

                        connectedPrice = prices[key];
                    }

                    itemsAreUpdated = true;
                    item.ItemPrice = connectedPrice.GetPriceValue(
                        PriceType.Undefined,
                        PriceModification.Undefined, 1);
                    item.Price = item.Quantity * item.ItemPrice;
                    productData.Price = connectedPrice;
                }
            }
            finally
            {
                _projectService.DoNotCloneData = cloneState;
            }

            if (gridObjects.Any() && itemsAreUpdated && !updatingSoon)
            {
                //This was added because refreshing the grid on another thread results in an exception
                //The grid contructor was set on the main thread
                if (InvokeRequired)
                {
                    // Marshals the repaint onto the thread that owns the grid when the call
                    // arrives from another thread, for example from a PricesChanged event.
                    Invoke(new Action<bool>(Refresh), false);
                    return;
                }

                Refresh(false);
            }
        }

        /// <summary>
        /// Product items and sub-items get their product data and the typed constructors; every
        /// other item gets a generic row. There, setting Title to the item's own title leaves the
        /// source unchanged because the setter writes only on a difference.
        /// </summary>
        private ExplorerGridItem Convert(AbstractItem item)
        {
            switch (item)
            {
                case ProductItem prodItem:
                {
                    var productData = _projectService.GetDataById<IProductData>(prodItem.Id);
                    return new ExplorerGridItem(this, prodItem, productData);
                }
                case ProductSubItem prodItem:
                {
                    var productData = _projectService.GetDataById<IProductData>(prodItem.Id);
                    return new ExplorerGridItem(this, prodItem, productData);
                }
                default:
                    return new ExplorerGridItem(this, item)
                    {
                        Title = item.Title
                    };
            }
        }

        /// <summary>
        /// Builds the context menu only for this grid's own events and not on the auto-filter row.
        /// Menu actions apply to the whole selection, or to the clicked node when nothing is
        /// selected, while allowed actions and extra entries are computed from the clicked node
        /// alone.
        /// </summary>
        private new void OnPopupMenuShowing(object sender, DevExpress.XtraTreeList.PopupMenuShowingEventArgs e)
        {
            // Convention: if sender == source ==> show, otherwise ignore
            if (sender != this)
            {
                return;
            }

            var info = CalcHitInfo(e.Point);

            if (info?.Node != null)
            {
                if (info.Node is TreeListAutoFilterNode)
                {
                    return;
                }

                var nodesAffected = Selection.Any() ? Selection.ToList() : new List<TreeListNode>{info.Node};

                e.Menu = new ExplorerNodeMenu(nodesAffected, GetAllowedActions(info.Node),
                    GetAdditionalMenuEntries(info.Node));
                ((ExplorerNodeMenu) e.Menu).ActionExecuted += (o, args) => { OnActionExecuted(args); };
            }
        }

        #region collect allowed actions

        /// <summary>
        /// Raises the query-allowed event for the node; handlers fill AllowedActions in the shared
        /// args object, which is then returned.
        /// </summary>
        private NodeActions GetAllowedActions(TreeListNode node)
        {
            ExplorerTree.QueryActionAllowedEventArgs args = new ExplorerTree.QueryActionAllowedEventArgs();
            args.AffectedNode = node;
            OnQueryActionAllowed(args);

            return args.AllowedActions;
        }

        private List<DXMenuItem> GetAdditionalMenuEntries(TreeListNode node)
        {
            // Returns null when no AdditionalMenuEntries delegate is attached.
            return AdditionalMenuEntries?.Invoke(node);
        }

        #endregion

        #region Event-Handler

        private void OnSystemOfUnitsChanged(SystemOfUnitsChangedMessage obj)
        {
        }

        /// <summary>
        /// Shows or hides the Price column, then subscribes a handler that reprices changed rows on
        /// the next PricesChanged and unsubscribes itself.
        /// </summary>
        private void OnPriceSettingsChanged(PriceSettingsChangedMessage message)
        {
            if (EnvironmentHelper.InDevelopmentEnvironment)
            {
                return;
            }

            Columns[PRICE].Visible = message.ShowPrices;
            _priceService.PricesChanged += RefreshGridPricesEventHandler;
        }

        /// <summary>
        /// Runs once per subscription: it refreshes rows from the cached catalog rather than the
        /// event's arguments, then removes itself.
        /// </summary>
        private void RefreshGridPricesEventHandler(IDictionary<PriceKey, IPrice> _, string __)
        {
            RefreshGridPrices(_freshPriceCatalog);
            _priceService.PricesChanged -= RefreshGridPricesEventHandler;
        }

        /// <summary>
        /// Column widths are refitted after retranslation because caption lengths change with the
        /// language.
        /// </summary>
        private void OnLanguageChanged(LanguageChangedMessage message)
        {
            if (EnvironmentHelper.InDevelopmentEnvironment)
            {
                return;
            }

            TranslateCaptions();
            BestFitColumns();
        }

        private void ExplorerGrid_FocusedNodeChanged(object sender, DevExpress.XtraTreeList.FocusedNodeChangedEventArgs e)
        {
            // Clears the _InMouseAction flag on the first focus change after it was set; otherwise
            // it does nothing.
            if (!_InMouseAction)
            {
                return;
            }

            _InMouseAction = false;
        }

        #endregion

        #region component management

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        ///     Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // The designer container is disposed only on explicit disposal and only when it
            // exists; base cleanup always runs.
            if (disposing && components != null)
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        ///     Required method for Designer support - do not modify
        ///     the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();
            // 
            // ExplorerGrid
            // 
            this.FocusedNodeChanged += new DevExpress.XtraTreeList.FocusedNodeChangedEventHandler(this.ExplorerGrid_FocusedNodeChanged);
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion
    }
}
