/*
 * Turns the product list of an IListProductSelector into a grid of header captions and row cells,
 * with optional price columns. The constructor subscribes to the selector and to the price service
 * taken from the ServiceLocator, then calls UpdateList. UpdateList runs again on every
 * ItemsChanged and rebuilds headers and rows in one fixed column order, so cell i of a row belongs
 * under header i. While the rows are built, cached prices fill the price cells and the order codes
 * of all entries and accessories are gathered for one GetPrices request, tagged with a fresh task
 * id. Results for that id come back through PricesChanged and are written into the existing price
 * cells by InitResultlistPrices.
 */
using CommonServiceLocator;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Business.Product.ObjectSelectors;
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Services.Prices;
using NLog;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using Tools.Interchange.OrderCode;
using Tools.OrderCode;

using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;
namespace CYSADEX.Presentation.Product.ViewModels
{
    /// <summary>
    /// View model over an IListProductSelector that exposes RowItems and Columns for a result grid,
    /// forwards denied changes as translated messages, and raises PricesUpdated once price results
    /// have been applied to the cells.
    /// </summary>
    public class ProductResultListViewModel : ViewModelBase<IListProductSelector>, INotifyPropertyChanging, INotifyPropertyChanged
    {
        /// <summary>
        /// True only while UpdateList is rebuilding; InitResultlistPrices returns early while it is
        /// set, so price events never touch rows that are being replaced.
        /// </summary>
        private bool _isUpdatingList = false;
        /// <summary>
        /// Price service resolved in the constructor; set to null in Dispose after its events have
        /// been detached.
        /// </summary>
        private IPriceService _pricingService;
        /// <summary>
        /// Order codes still to be priced for the current list, keyed by CurrentPresentation so
        /// that a code shared by several rows or accessories is requested only once.
        /// </summary>
        private Dictionary<string, IOrderCode> _pricingList;
        /// <summary>
        /// Task id of the latest price request; price events that carry another id belong to an
        /// older list and are ignored.
        /// </summary>
        private string _pricingListId;

        /// <summary>
        /// Ereignis, das bei geblockter Änderung aufgerufen wird
        /// </summary>
        public event EventHandler<string> ChangeDenied;

        
        // Funktion für den öffentlichen Aufruf von ChangeDenied von innerhalb der Instanz
        protected void OnChangeDenied(string message)
        {
            // Null-conditional invoke, so nothing happens when no handler is attached.
            ChangeDenied?.Invoke(this, message);
        }


        /// <summary>
        /// Raised with null event args after InitResultlistPrices has walked the price cells,
        /// including the case where an aborted request changed no cell.
        /// </summary>
        public event EventHandler PricesUpdated;
        /// <summary>
        /// Raises the PricesUpdated event.
        /// </summary>
        protected void OnPricesUpdated() => PricesUpdated?.Invoke(this, null);

        #region IOrdercodeSelectorResultItem Members


        /// <summary>
        /// Keys into a product's Accessories dictionary: this one finds the pre-filter accessory,
        /// the next one the main filter accessory.
        /// </summary>
        public static readonly Guid ID_PREFILTER_GROUP = new Guid("34960eec-dfa3-4641-b923-580d7e24e592");
        public static readonly Guid ID_MAINFILTER_GROUP = new Guid("4fcdfb69-f645-4d30-81e3-089ab6a3b88c");
        /// <summary>
        /// One entry per product row; each entry is a list of cells whose order matches
        /// _columnHeaders.
        /// </summary>
        private ObservableCollection<IList> _rowItems = new ObservableCollection<IList>();

        /// <summary>
        /// Header captions in column order; rebuilt from scratch on each UpdateList.
        /// </summary>
        private ObservableCollection<ResultListHeader> _columnHeaders = new ObservableCollection<ResultListHeader>();


        /// <summary>
        /// Requires an IPriceService registered with the ServiceLocator, because the constructor
        /// resolves it and subscribes to it without a null check.
        /// </summary>
        public ProductResultListViewModel(IListProductSelector business)
              : base(business)

        {

            // The handlers are attached before UpdateList runs, so results for the very first
            // price request are received too.
            _pricingService = ServiceLocator.Current.GetInstance<IPriceService>();
            _pricingService.PricesChanged += this._pricingService_PricesChanged;
            _pricingService.StateChanged += this._pricingService_StateChanged;

            Business.ItemsChanged += Business_ItemsChanged;
            Business.ChangeDenied += Business_ChangeDenied;

            // Picks the filter view model by the runtime type of Business.Filter; Filter stays
            // null when the selector has no filter or one of another type.
            if (Business.Filter != null)
            {
                if (Business.Filter is IListFilterSilencers)
                {
                    this.Filter = new ProductResultListFilterSilencersViewModel(Business.Filter as IListFilterSilencers);
                }
                else if (Business.Filter is IListFilterFilterMedia)
                {
                    this.Filter = new ProductResultListFilterFilterViewModel(Business.Filter as IListFilterFilterMedia);
                }
                else if (Business.Filter is ListFilterDecentralizedUnits)
                {
                    this.Filter = new ProductResultListFilterDecentralizedUnitsViewModel(Business.Filter as ListFilterDecentralizedUnits);
                }
            }

            // Builds the initial columns and rows and starts the first price request.
            UpdateList();
        }


        /// <summary>
        /// Selected product of the selector; UpdateColumnHeaders uses its technical properties to
        /// decide which property columns exist, and the volume-flow helpers use its id and order
        /// code.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IProduct CurrentItem { get { return Business.CurrentItem; } }

        /// <summary>
        /// Aktuelle Zeile (Index im Bereich 1 ... Anzahl Resultate
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int CurrentItemRow { get { return Business.CurrentItemRowIndex; } }

        /// <summary>
        /// Returns the live observable collection itself, so a bound view sees the Clear and Add
        /// calls made by UpdateListRows.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IList RowItems { get { return _rowItems; } }


        /// <summary>
        /// ToList creates a new list on each read, so callers get a snapshot of the headers and
        /// changes to it do not reach _columnHeaders.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public List<ResultListHeader> Columns { get { return _columnHeaders.ToList(); } }

        #endregion

        /// <summary>
        /// Unregister events
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            // Events are detached first, so no ItemsChanged or price event can rebuild or update
            // rows while the cells are being disposed.
            if (Business != null)
            {
                Business.ItemsChanged -= Business_ItemsChanged;
                Business.ChangeDenied -= Business_ChangeDenied;
            }

            if (_pricingService != null)
            {
                _pricingService.PricesChanged -= this._pricingService_PricesChanged;
                _pricingService.StateChanged -= this._pricingService_StateChanged;
                _pricingService = null;
            }

            if (_columnHeaders != null)
            {
                _columnHeaders.Clear();
            }

            // Each cell is disposed before its row list is cleared, and the outer collection is
            // cleared last.
            foreach (IList list in _rowItems)
            {
                foreach (var cell in list.OfType<ResultCellBase>())
                    cell?.Dispose();

                list.Clear();
            }

            _rowItems.Clear();

            GC.Collect();
            base.Dispose(disposing);
        }



        /// <summary>
        /// Does nothing, so headers keep the captions translated during the last UpdateList until
        /// the list is rebuilt.
        /// </summary>
        protected override void Language_Changed(Core.LanguageChangedMessage message) { }

        /// <summary>
        /// One of the three filter view models chosen in the constructor, or null; it has no
        /// setter, so it never changes after construction.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public object Filter { get; }

        /// <summary>
        /// Passes every selector property change on under the same property name.
        /// </summary>
        protected override void Business_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            NotifyPropertyChanged(e.PropertyName);
        }


        /// <summary>
        /// Rebuilds headers, rows and the price request, then tells bindings that RowItems changed.
        /// </summary>
        private void Business_ItemsChanged(object sender, EventArgs e)
        {
            UpdateList();

            NotifyPropertyChanged("RowItems");
        }

        /// <summary>
        /// Formats the selector's message pattern with its arguments through TranslateFormat and
        /// raises ChangeDenied with the result.
        /// </summary>
        private void Business_ChangeDenied(object sender, ChangeDeniedEventArgs e)
        {
            OnChangeDenied(TranslateFormat(e.MessageFormat, e.MessageArgs.ToArray()));
        }


        /// <summary>
        /// An aborted request for the current task id calls InitResultlistPrices with null: no cell
        /// is changed, but PricesUpdated still fires, provided prices are enabled and no rebuild is
        /// running.
        /// </summary>
        private void _pricingService_StateChanged(string message, IPriceService.PriceState state, string taskId)
        {
            if (_pricingListId == taskId && state == IPriceService.PriceState.Abort)
            {
                InitResultlistPrices(null);
            }
        }

        /// <summary>
        /// Results whose task id differs from _pricingListId come from an earlier list and are
        /// dropped.
        /// </summary>
        private void _pricingService_PricesChanged(IDictionary<PriceKey, IPrice> prices, string taskId)
        {
            if (_pricingListId == taskId)
            {
                InitResultlistPrices(prices);
            }
        }

        /// <summary>
        /// Each call starts a new price context: a new task id, so replies to the previous request
        /// no longer match, and an empty order-code dictionary that UpdateListRows fills.
        /// </summary>
        private void UpdateList()
        {
            _isUpdatingList = true;

            // A new GUID string per rebuild, for example two ItemsChanged events in a row give two
            // ids and only the second is accepted afterwards.
            _pricingListId = Guid.NewGuid().ToString();
            _pricingList = new Dictionary<string, IOrderCode>();

            // Preisabfrage-Modus. True = Preisabfragen ausführen (Default = Ja)
            bool doGetPrices = _pricingService.DoGetPrices(false);

            // Verfügbare Spaltentypen sammeln
            List<ListColumnInfo> additionalListColumnInfos = Business.GetAdditionalListColumnInfos();

            // Headers and rows are built from the same doGetPrices flag and the same column infos,
            // which keeps the number and order of cells in a row equal to the number of headers.
            UpdateColumnHeaders(doGetPrices, additionalListColumnInfos);
            UpdateListRows(doGetPrices, additionalListColumnInfos);

            // Abfrage der Preise
            if (_pricingList.Count > 0)
            {
                // Sends one request for all gathered order codes, each wrapped in an
                // OrdercodeAdapter; the id is passed by ref, so the service may replace it and the
                // event handlers compare against the value stored after this call.
                _pricingService.GetPrices(_pricingList.Values.Select(o => (IOrdercodeBase)new OrdercodeAdapter(o)).ToList(), ref _pricingListId);
            }

            // The flag is reset only after GetPrices returns, so a PricesChanged raised during
            // that call is skipped by InitResultlistPrices; the rows then hold only the prices
            // read from the cache.
            _isUpdatingList = false;
        }

        /// <summary>
        /// Column order: order code, silencer, pre filter and main filter order codes, volume-flow
        /// range columns, technical property columns, then price columns for the main product and
        /// for each accessory kind that has an order-code column.
        /// </summary>
        private void UpdateColumnHeaders(bool doGetPrices, List<ListColumnInfo> additionalListColumnInfos)
        {
            _columnHeaders.Clear();

            _columnHeaders.Add(new ResultListHeader(Translate("Order code")));

            // The pattern match is false when the filter is of another type, so the silencer
            // columns appear only for a silencer filter whose SilencerType is not Without.
            bool bHasSilencers = Business.Filter is IListFilterSilencers filterSilencers && filterSilencers.SilencerType != ListProductSelectorFilterType.Without;

            if (bHasSilencers)
            {
                _columnHeaders.Add(new ResultListHeader(Translate("Order code") + ' ' + Translate("Silencer")));
            }

            bool bHasPrefilter = Business.Filter is IListFilterFilterMedia filterMedia && filterMedia.PreFilterType != ListProductSelectorFilterType.Without;
            if (bHasPrefilter)
            {
                _columnHeaders.Add(new ResultListHeader(Translate("Order code") + ' ' + Translate("Pre filter")));
            }

            bool bHasMainFilter = Business.Filter is IListFilterFilterMedia mediaFilter && mediaFilter.MainFilterType != ListProductSelectorFilterType.Without;
            if (bHasMainFilter)
            {
                _columnHeaders.Add(new ResultListHeader(Translate("Order code") + ' ' + Translate("Main filter")));
            }

            // GetVolumeflowRangeColumnHeaders appends its headers directly to _columnHeaders at
            // this point, so they follow the filter columns; the list it returns gets no items.
            GetVolumeflowRangeColumnHeaders().ForEach(h => _columnHeaders.Add(h));

            // A property column is created only when the selected product has that property, so
            // column infos for properties missing on CurrentItem produce no header.
            foreach (ListColumnInfo info in additionalListColumnInfos)
            {
                if (Business.CurrentItem.TechnicalPropertiesByIdDict.TryGetValue(info.PropertyId, out ITechnicalProperty tp))
                {
                    // The name from the column info wins; the property's own name is used only
                    // when the info name is null, empty or whitespace.
                    string tpName = string.IsNullOrWhiteSpace(info.Name) ? tp.Name : info.Name;
                    string symbol = Translate(tp.Symbol);
                    // Example: name "Width" with DisplayUnit "mm" gives the caption "Width [mm]";
                    // without a unit the caption ends in a space, "Width ".
                    string unit = string.IsNullOrWhiteSpace(tp.DisplayUnit) ? string.Empty : '[' + tp.DisplayUnit + ']';
                    _columnHeaders.Add(new ResultListHeader(Translate(tpName) + ' ' + unit, info.PropertyId));
                }
            }

            // Price captions come in the same order as the order-code columns, and UpdateListRows
            // adds the price cells in that order.
            if (doGetPrices)
            {
                var pricingService = ServiceLocator.Current.GetInstance<IPriceService>();

                // If there is no service or no current price list the currency is null, and the
                // concatenation yields a caption such as "Price []".
                string currency = pricingService?.CurrentPriceList?.CurrencyIso;

                _columnHeaders.Add(new ResultListHeader(Translate("Price") + " [" + currency + ']'));

                if (bHasSilencers)
                {
                    _columnHeaders.Add(new ResultListHeader(Translate("Price") + ' ' + Translate("silencer") + " [" + currency + ']'));
                }

                if (bHasPrefilter)
                {
                    _columnHeaders.Add(new ResultListHeader(Translate("Price") + ' ' + Translate("Pre filter") + " [" + currency + ']'));
                }

                if (bHasMainFilter)
                {
                    _columnHeaders.Add(new ResultListHeader(Translate("Price") + ' ' + Translate("Main filter") + " [" + currency + ']'));
                }
            }
        }

        /// <summary>
        /// Adds no header for Undefined mode, one range header for Const and the Compact modes, and
        /// two for MinAndMax and WarmAndCold; GetVolumeflowRangeCells must add the same number of
        /// cells per row.
        /// </summary>
        private List<ResultListHeader> GetVolumeflowRangeColumnHeaders()
        {
            // The unit shown in brackets comes from the selected product's order code option; when
            // the option is missing it is null and the brackets stay empty.
            string unitVolumeflow = CurrentItem.Ordercode.GetOptionByReference(ListProductSelectorLabControl.REF_V_UNIT)?.CurrentPresentation;
            var volumeflowHeaders = new List<ResultListHeader>();

            // A single product id gets one control-range column regardless of VolumeflowMode,
            // matching the special branch in GetVolumeflowRangeCells.
            if (CurrentItem.Id.ToString() == "721ca0e4-3491-4802-a3ac-0a02f31532f7")
            {
                _columnHeaders.Add(new ResultListHeader(Translate("Control range volume flow") + " [" + unitVolumeflow + ']')); //range with spaces (to have empty)
            }
            else
            {
                switch (Business.VolumeflowMode)
                {
                    case VolumflowModes.Undefined:
                        // unknown, show none
                        break;
                    case VolumflowModes.Const:
                    case VolumflowModes.CompactV1V2:
                    case VolumflowModes.CompactV1V3:
                    case VolumflowModes.CompactMaster:
                        _columnHeaders.Add(new ResultListHeader(Translate("Control range volume flow") + " [" + unitVolumeflow + ']'));
                        break;
                    case VolumflowModes.MinAndMax:
                        _columnHeaders.Add(new ResultListHeader(Translate("Control range min. volume flow") + " [" + unitVolumeflow + ']'));
                        _columnHeaders.Add(new ResultListHeader(Translate("Control range max. volume flow") + " [" + unitVolumeflow + ']'));
                        break;
                    case VolumflowModes.WarmAndCold:
                        _columnHeaders.Add(new ResultListHeader(Translate("Control range warm volume flow") + " [" + unitVolumeflow + ']'));
                        _columnHeaders.Add(new ResultListHeader(Translate("Control range cold volume flow") + " [" + unitVolumeflow + ']'));
                        break;
                }
            }

            return volumeflowHeaders;
        }

        /// <summary>
        /// Each row mirrors UpdateColumnHeaders: where a header exists but the entry has no
        /// matching accessory or property, an empty text cell fills the slot so later cells stay
        /// under their headers.
        /// </summary>
        private void UpdateListRows(bool doGetPrices, List<ListColumnInfo> additionalListColumnInfos)
        {
            _rowItems.Clear();
            // Rows are cleared and rebuilt in the order of Business.List.
            foreach (IProduct entry in Business.List)
            {
                // Value List für die aktuelle Zeile zusammenstellen.

                IList entryRowItems = new List<ResultCellBase>
                {
                    // Ordercode
                    new ResultCellOrdercode(entry)
                };

                // The silencer column shows the first item of the entry's accessories; an entry
                // without accessories gets an empty cell.
                if (Business.Filter is IListFilterSilencers filterSilencers && filterSilencers.SilencerType != ListProductSelectorFilterType.Without)
                {
                    // Bei Bedarf den Ordercode des Schalldämpfers eintragen
                    if (entry.Accessories.Any())
                    {
                        // Wenn der Wert von brCode 1:n Verhältnis ist.
                        var firstAccessory = entry.Accessories.First().Value;
                        entryRowItems.Add(new ResultCellOrdercode(firstAccessory));
                    }
                    else
                    {
                        // Leeres Feld mit Hintergrundfarbe
                        entryRowItems.Add(new ResultListCellText(entry, string.Empty));
                    }
                }


                // Pre- and main filter accessories are looked up by their group GUID keys, not by
                // position.
                if (Business.Filter is IListFilterFilterMedia filterMedia && filterMedia.PreFilterType != ListProductSelectorFilterType.Without)
                {
                    // Bei Bedarf den Ordercode des Vorfilters eintragen
                    if (entry.Accessories.TryGetValue(ID_PREFILTER_GROUP, out IProduct preFilter))
                    {
                        entryRowItems.Add(new ResultCellOrdercode(preFilter));
                    }
                    else
                    {
                        // Leeres Feld mit Hintergrundfarbe
                        entryRowItems.Add(new ResultListCellText(entry, string.Empty));
                    }
                }


                if (Business.Filter is IListFilterFilterMedia filterMedia2 && filterMedia2.MainFilterType != ListProductSelectorFilterType.Without)
                {
                    // Bei Bedarf den Ordercode des Hauptfilters eintragen
                    if (entry.Accessories.TryGetValue(ID_MAINFILTER_GROUP, out IProduct mainFilter))
                    {
                        entryRowItems.Add(new ResultCellOrdercode(mainFilter));
                    }
                    else
                    {
                        // Leeres Feld mit Hintergrundfarbe
                        entryRowItems.Add(new ResultListCellText(entry, string.Empty));
                    }
                }

                // The volume-flow cells come in the same position and count as the headers added
                // by GetVolumeflowRangeColumnHeaders.
                GetVolumeflowRangeCells(entry).ForEach(c => entryRowItems.Add(c));

                foreach (ListColumnInfo info in additionalListColumnInfos)
                {
                    // A property cell is added when this entry has the property. An empty cell
                    // fills the column when the header exists but this entry lacks the property.
                    if (entry.TechnicalPropertiesByIdDict.TryGetValue(info.PropertyId, out ITechnicalProperty tp))
                    {
                        // The entry has the property: a property cell that also carries the
                        // column's source.
                        entryRowItems.Add(new ResultCellTechnicalProperty(entry, tp, info.Source));
                    }
                    else if (Business.CurrentItem.TechnicalPropertiesByIdDict.TryGetValue(info.PropertyId, out _))
                    {
                        // The header exists because the selected product has the property, but
                        // this entry lacks it, so an empty cell keeps the column aligned; when
                        // neither has it no header exists and no cell is added.
                        entryRowItems.Add(new ResultListCellText(entry, string.Empty));
                    }
                }


                // Nur die Zellen abfragen, wenn die Spalte im Ergebnis auch vorhanden ist
                if (doGetPrices)
                {
                    // The price comes only from the service cache, so known prices show at once;
                    // SingleOrDefault leaves the default when the cache has no entry for the code.
                    var price = _pricingService.GetPricesFromCache(new List<IOrdercodeBase> { new OrdercodeAdapter(entry.Ordercode) }).SingleOrDefault();


                    // The price cell for the entry itself always comes first among the price
                    // cells, under the plain "Price" header.
                    entryRowItems.Add(new ResultListCellPrice(entry, price));
                    if (Business.Filter is IListFilterSilencers silencerFilter && silencerFilter.SilencerType != ListProductSelectorFilterType.Without)
                    {
                        if (entry.Accessories.Any())
                        {
                            // The silencer price uses the same first accessory as the silencer
                            // order-code cell, so price and code refer to the same product.
                            price = _pricingService.GetPricesFromCache(new List<IOrdercodeBase> { new OrdercodeAdapter(entry.Accessories.Values.First().Ordercode) }).SingleOrDefault();

                            // Wenn der Wert von brCode 1:n Verhältnis ist.
                            entryRowItems.Add(new ResultListCellPrice(entry.Accessories.Values.First(), price));
                        }
                        else
                        {
                            // Leeres Preisfeld mit der letzten Spalte hinzufügen
                            entryRowItems.Add(new ResultListCellText(entry, string.Empty));
                        }
                    }

                    if (Business.Filter is IListFilterFilterMedia filterMedia3 && filterMedia3.PreFilterType != ListProductSelectorFilterType.Without)
                    {
                        if (entry.Accessories.TryGetValue(ID_PREFILTER_GROUP, out IProduct preFilter))
                        {
                            price = _pricingService.GetPricesFromCache(new List<IOrdercodeBase> { new OrdercodeAdapter(preFilter.Ordercode) }).SingleOrDefault();
                            entryRowItems.Add(new ResultListCellPrice(preFilter, price));
                        }
                        else
                        {
                            // Leeres Preisfeld mit der letzten Spalte hinzufügen
                            entryRowItems.Add(new ResultListCellText(entry, string.Empty));
                        }
                    }


                    if (Business.Filter is IListFilterFilterMedia filterMedia4 && filterMedia4.MainFilterType != ListProductSelectorFilterType.Without)
                    {
                        if (entry.Accessories.TryGetValue(ID_MAINFILTER_GROUP, out IProduct mainFilter))
                        {
                            price = _pricingService.GetPricesFromCache(new List<IOrdercodeBase> { new OrdercodeAdapter(mainFilter.Ordercode) }).SingleOrDefault();
                            entryRowItems.Add(new ResultListCellPrice(mainFilter, price));
                        }
                        else
                        {
                            // Leeres Preisfeld mit der letzten Spalte hinzufügen
                            entryRowItems.Add(new ResultListCellText(entry, string.Empty));
                        }

                    }

                    // Every order code of a row, the entry's and all its accessories', goes into
                    // _pricingList for the request sent by UpdateList; codes already present are
                    // skipped.
                    if (!_pricingList.ContainsKey(entry.Ordercode.CurrentPresentation))
                    {
                        _pricingList.Add(entry.Ordercode.CurrentPresentation, entry.Ordercode);
                    }

                    // Abfrage für Zubehör
                    foreach (IProduct accesory in entry.Accessories.Values)
                    {
                        if (!_pricingList.ContainsKey(accesory.Ordercode.CurrentPresentation))
                        {
                            _pricingList.Add(accesory.Ordercode.CurrentPresentation, accesory.Ordercode);
                        }
                    }
                }

                // Zeile zur Liste hinzufügen
                _rowItems.Add(entryRowItems);
            }
        }

        /// <summary>
        /// Each cell shows a range as "(min…max)"; the format ###,###,##0 adds group separators and
        /// prints at least one digit, for example min 50 and max 1200 give "(50…1,200)" with a
        /// culture using commas.
        /// </summary>
        private List<ResultCellBase> GetVolumeflowRangeCells(IProduct entry)
        {
            var cells = new List<ResultCellBase>();

            // Same product id as in GetVolumeflowRangeColumnHeaders: the range runs from the
            // minimum of the REF_V_MIN option to the maximum of the REF_V_MAX option.
            if (CurrentItem.Id.ToString() == "721ca0e4-3491-4802-a3ac-0a02f31532f7")
            {
                // Hack for lab controls!
                cells.Add(new ResultListCellText(entry, string.Format("({0:###,###,##0}…{1:###,###,##0})", entry.Ordercode.GetOptionByReference(ListProductSelectorLabControl.REF_V_MIN).Range.Min, entry.Ordercode.GetOptionByReference(ListProductSelectorLabControl.REF_V_MAX).Range.Max)));
            }
            else
            {
                switch (Business.VolumeflowMode)
                {
                    case VolumflowModes.Undefined: break;
                    case VolumflowModes.Const:
                        {
                            // Const mode prefers the REF_V_CONST option and falls back to
                            // REF_V_MAX when the order code has no constant option; both bounds
                            // then come from that one option.
                            var optionConst = entry.Ordercode.GetOptionByReference(ListProductSelectorLabControl.REF_V_CONST);
                            if (optionConst == null)
                            {
                                optionConst = entry.Ordercode.GetOptionByReference(ListProductSelectorLabControl.REF_V_MAX);
                            }
                            cells.Add(new ResultListCellText(entry, string.Format("({0:###,###,##0}…{1:###,###,##0})", optionConst.Range.Min, optionConst.Range.Max)));
                        }
                        break;
                    case VolumflowModes.CompactV1V2:
                        // Compact modes combine two options: the lower bound from REF_V_1, the
                        // upper from REF_V_2 here, or from REF_V_3 in the next case.
                        cells.Add(new ResultListCellText(entry, string.Format("({0:###,###,##0}…{1:###,###,##0})", entry.Ordercode.GetOptionByReference(ListProductSelectorLabControl.REF_V_1).Range.Min, entry.Ordercode.GetOptionByReference(ListProductSelectorLabControl.REF_V_2).Range.Max)));
                        break;
                    case VolumflowModes.CompactV1V3:
                        cells.Add(new ResultListCellText(entry, string.Format("({0:###,###,##0}…{1:###,###,##0})", entry.Ordercode.GetOptionByReference(ListProductSelectorLabControl.REF_V_1).Range.Min, entry.Ordercode.GetOptionByReference(ListProductSelectorLabControl.REF_V_3).Range.Max)));
                        break;
                    case VolumflowModes.MinAndMax:
                        // MinAndMax gives two cells, the full range of the min option and then the
                        // full range of the max option, matching the min and max headers.
                        IOrderCodeOption vMin = entry.Ordercode.GetOptionByReference(ListProductSelectorLabControl.REF_V_MIN);
                        cells.Add(new ResultListCellText(entry, string.Format("({0:###,###,##0}…{1:###,###,##0})", vMin.Range.Min, vMin.Range.Max)));
                        IOrderCodeOption vMax = entry.Ordercode.GetOptionByReference(ListProductSelectorLabControl.REF_V_MAX);
                        cells.Add(new ResultListCellText(entry, string.Format("({0:###,###,##0}…{1:###,###,##0})", vMax.Range.Min, vMax.Range.Max)));
                        break;
                    case VolumflowModes.CompactMaster:
                        // CompactMaster reads technical property values rather than order-code
                        // options, and the dictionary indexer requires each entry to carry both
                        // properties.
                        var tpMin = entry.TechnicalPropertiesByIdDict[ListProductSelectorLabControl.ID_V_MIN];
                        var tpMax = entry.TechnicalPropertiesByIdDict[ListProductSelectorLabControl.ID_V_MAX];
                        cells.Add(new ResultListCellText(entry, string.Format("({0:###,###,##0}…{1:###,###,##0})", tpMin.Value, tpMax.Value)));
                        break;
                    case VolumflowModes.WarmAndCold:
                        // WarmAndCold shows the range of the warm-min option under the warm header
                        // and the range of the cold-max option under the cold header.
                        IOrderCodeOption vWarmMin = entry.Ordercode.GetOptionByReference(ListProductSelectorLabControl.REF_V_WARM_MIN);
                        cells.Add(new ResultListCellText(entry, string.Format("({0:###,###,##0}…{1:###,###,##0})",
                                     vWarmMin.Range.Min,
                                     vWarmMin.Range.Max)));
                        IOrderCodeOption vColdMax = entry.Ordercode.GetOptionByReference(ListProductSelectorLabControl.REF_V_COLD_MAX);
                        cells.Add(new ResultListCellText(entry, string.Format("({0:###,###,##0}…{1:###,###,##0})",
                                     vColdMax.Range.Min,
                                     vColdMax.Range.Max)));
                        break;
                }
            }
            // An empty list for Undefined mode, matching the absence of volume-flow headers.
            return cells;
        }


        // Funktion zum Setzen der Aktuellen Zeile in der Results-Liste
        public void SetCurrentItem(int row) => Business.SetCurrentItem(row, false);


        /// <summary>
        /// Ermittelt für die einzelnen Zeilen in der Resultliste die Preise der enthaltenen Ordercodes
        /// </summary>
        public void InitResultlistPrices(IDictionary<PriceKey, IPrice> prices)
        {
            // With prices disabled there are no price cells, so nothing is updated and
            // PricesUpdated is not raised.
            if (!_pricingService.DoGetPrices(false))
            {
                return;
            }
            try
            {

                // A rebuild in progress means the rows are being replaced; the new rows take their
                // prices from the cache instead.
                if (_isUpdatingList)
                {
                    return;
                }

                // geht die Ergebnisliste durch
                // Alle Zeilen abarbeiten
                foreach (IList row in _rowItems)
                {
                    // Alle Spalten einer Zeile werden geholt.
                    IList<ResultListCellPrice> priceColumns = row.OfType<ResultListCellPrice>().ToList();
                    // Only price cells are visited; a cell is updated only when its Key is in the
                    // received dictionary, so cells with no result keep their current price.
                    foreach (ResultListCellPrice column in priceColumns)
                    {
                        if (prices != null && prices.ContainsKey(column.Key))
                        {
                            column.SetPrice(prices[column.Key]);
                        }
                    }
                }

                // Raised after every row was visited, whether or not any price was set.
                OnPricesUpdated();
            }
            catch (Exception)
            {
                throw;
            }
        }

    }
}
