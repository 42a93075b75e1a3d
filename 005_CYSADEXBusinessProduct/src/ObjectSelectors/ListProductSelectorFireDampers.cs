/*
 * Builds a list of product variants, one for each combination of the order-code options named by
 * the vertical dimensions, and writes the row the user picks back into the current product. Each
 * variant is a clone of the current product with that combination, the same strategy and the same
 * input values. SetDimensions must run before Init, because CreateList, FindIndex and the match
 * pattern all use the option references it derives. SetColumns is optional and switches filtering
 * from validity checks to the range filter in GenericFilter. Init prepares the current item and
 * the filter, then calls UpdateList, which takes variants from the CreateList cache, filters them,
 * finds the matching row and applies it through SetCurrentItem. Handlers for changes on the
 * current item and the filter clear or rebuild the list; the _settingCurrentItem flag stops the
 * writes SetCurrentItem makes from clearing the list being shown.
 */
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.Dimensions;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.UI;
using CYSADEX.Data.Product.Models;
using Unity;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using CommonServiceLocator;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Service;
using TPM = CYSADEX.Common.Enums.TechnicalPropertyMode;

namespace CYSADEX.Business.Product.ObjectSelectors
{
  public class ListProductSelectorFireDampers :
    BusinessObjectSelectorBase,
    IListProductSelector,
    IBusinessObjectSelectorBase,
    IBusinessBase,
    System.ComponentModel.INotifyPropertyChanging,
    System.ComponentModel.INotifyPropertyChanged,
    IDisposable
  {
    /// <summary>
    /// Product Id compared by SurvivesFilter and UpdateList.
    /// </summary>
    public static readonly Guid ID_DEFINITION = Guid.Parse("83417e64-24f8-405e-894d-f14fff2af91f");
    public static readonly Guid ID_STRATEGY_VOLUMEFLOW = Guid.Parse("499f889f-bc52-49e8-8916-4ed48a7f28b0");
    public static readonly Guid ID_STRATEGY_VELOCITY = Guid.Parse("08e3bc4f-441f-4bf3-a131-92f586fd56ab");
    public static readonly Guid ID_Q_V_MAX = Guid.Parse("9d71d015-5be9-4f2d-8517-29217714da17");
    public static readonly Guid ID_Q_v_MAX = Guid.Parse("d52e9e7b-2c0b-456c-b90a-7c6f00702d41");
    public static readonly Guid ID_Q_V = Guid.Parse("ba195867-7ccc-4932-0002-000000000001");
    public static readonly Guid ID_Q_v = Guid.Parse("88a8561e-03ec-4ddb-a777-dc6243f08ae0");
    public static readonly Guid ID_SELECT_MAX_V = Guid.Parse("2a014bb0-8c2a-47fd-a768-18dc1b1ecd27");
    public static readonly Guid ID_SELECT_MAX_v = Guid.Parse("8038315a-40d1-4d9c-b52b-ee4172939851");
    public static readonly Guid ID_SELECT_MAX_DPT = Guid.Parse("2b28d77b-47f4-48a3-b050-9a14472a25dd");
    public static readonly Guid ID_SEL_MAX_DPST_CD = Guid.Parse("c7fc3191-92f0-43fd-9a46-8d27d2ab2149");
    public static readonly Guid ID_SELECT_MAX_LWA = Guid.Parse("81b1f7c9-fca8-4873-8d8a-1a5090188cb4");
    public static readonly Guid ID_SEL_MAX_LWA_CD = Guid.Parse("c1bb67a0-fc48-49fc-a323-c3ceda3e4aaf");
    private static readonly ILogger Log = LogManager.GetLogger(typeof(CYSADEX.Business.Product.ObjectSelectors.ListProductSelectorFireDampers).FullName);
    private DimensionSetList _dimensionSet;
    /// <summary>
    /// Discriminators of the vertical dimension set by SetDimensions; each one must be a
    /// DiscriminatorOption.
    /// </summary>
    protected List<DiscriminatorBase> _dimensions;
    /// <summary>
    /// Column sets from SetColumns. When null, UpdateList filters with SurvivesFilter; when not
    /// null, UpdateList uses GenericFilter and CreateList uses its unfiltered branch.
    /// </summary>
    protected List<TechnicalPropertyColumnSet> _columnlistProperies;
    /// <summary>
    /// Option references derived from the dimensions. They decide which options CreateList varies,
    /// the pattern variants must match, and which options FindIndex compares.
    /// </summary>
    protected List<OrderCodeOptionReference> _relevantOptionReferences;
    protected IListFilterSilencers _currentFilter;
    /// <summary>
    /// Input-filter property values keyed by property id, captured after each successful update or
    /// row change; RestoreSavedProperties writes them back when an update finds no variant.
    /// </summary>
    private Dictionary<Guid, double> _currentPropertiesFilter;
    protected Dictionary<Guid, AccessoryGroupDefinition> _accessoryDefinitions;
    /// <summary>
    /// Filtered variants exposed through List; ClearList empties it, and UpdateList replaces it
    /// only when filtering leaves at least one entry.
    /// </summary>
    protected List<IProduct> _list;
    protected VolumflowModes _volumeflowMode;
    /// <summary>
    /// Row of the current item within _list, set by UpdateList through FindIndex and by
    /// SetCurrentItem.
    /// </summary>
    protected int _listIndex;
    protected int _listIndexPrevious;
    /// <summary>
    /// True while SetCurrentItem writes the chosen row into the current item; the change handlers
    /// check it so those writes do not clear or rebuild the list.
    /// </summary>
    private bool _settingCurrentItem;
    /// <summary>
    /// Read by the filter handler, which ignores filter changes while this is true; the input
    /// handler resets it to false.
    /// </summary>
    private bool _handlingInputs;
    private IProductFactory _factory;
    /// <summary>
    /// Set on order-code changes; the next CreateList call then discards its cache even without
    /// forceCreation.
    /// </summary>
    private bool _recreateList;
    /// <summary>
    /// Cache of every generated variant before filtering; CreateList returns it unchanged until a
    /// call forces or flags a rebuild, or a failure resets it.
    /// </summary>
    private List<IProduct> _productList;
    private bool _disposed;

    public event EventHandler<EventArgs> Changed;

    public event EventHandler<EventArgs> BeforeUpdateList;

    public event EventHandler<string> NextProductHandler;

    public event EventHandler<EventArgs> AfterUpdateList;

    /// <summary>
    /// Copying the delegate to a local first makes the null check and the call use the same
    /// subscriber list, even if a handler is removed in between.
    /// </summary>
    protected void OnChanged()
    {
      EventHandler<EventArgs> changed = this.Changed;
      if (changed == null)
        return;
      changed((object) this, new EventArgs());
    }

    public event EventHandler<ChangeDeniedEventArgs> ChangeDenied;

    /// <summary>
    /// The message is a format string; messageArgs travel with it in ChangeDeniedEventArgs so the
    /// subscriber can fill it in.
    /// </summary>
    protected void OnChangeDenied(string message, params string[] messageArgs)
    {
      EventHandler<ChangeDeniedEventArgs> changeDenied = this.ChangeDenied;
      if (changeDenied == null)
        return;
      changeDenied((object) this, new ChangeDeniedEventArgs(message, messageArgs));
    }

    /// <summary>
    /// The factory supplies the product clones, new products and accessory definitions that all
    /// list building relies on.
    /// </summary>
    public ListProductSelectorFireDampers(IProductFactory factory) => this._factory = factory;

    public List<IProduct> List => this._list;

    public int CurrentItemRowIndex => this._listIndex;

    public IEnumerable<string> DimensionsVerticalEnhanced => throw new NotImplementedException();

    public IEnumerable<string> DimensionsVerticalStandard => throw new NotImplementedException();

    /// <summary>
    /// Cast of the filter that Init creates; null before Init runs.
    /// </summary>
    public IListProductSelectorFilter Filter => (IListProductSelectorFilter) this._currentFilter;

    /// <summary>
    /// One-shot switch: when false, the next UpdateList call only sets it back to true and reports
    /// success without rebuilding. The strategy handler arms it.
    /// </summary>
    private bool _updateList { get; set; } = true;

    public VolumflowModes VolumeflowMode => this._volumeflowMode;

    /// <summary>
    /// LockCurrentOrdercode runs first, so the lock is renewed on every order-code change,
    /// including those SetCurrentItem makes. During SetCurrentItem the change only flags the cache
    /// and leaves the shown list alone.
    /// </summary>
    protected override void _CurrentItem_OrdercodeChanged(
      object sender,
      CYSADEX.Core.OrderCodeChangedEventArgs e)
    {
      this.LockCurrentOrdercode();
      if (this._settingCurrentItem)
      {
        this._recreateList = true;
      }
      else
      {
        List<OrdercodeChangeInfo> all = new List<OrdercodeChangeInfo>();
        foreach (OrdercodeChangeInfo change in e.Changes)
        {
          // Only changes to options that have a Parent count; a batch made only of parentless
          // options leaves the list and the cache untouched.
          if (change.ChangedOption.Parent != null)
            all.Add(change);
        }
        if (!((IEnumerable<OrdercodeChangeInfo>) all).Any<OrdercodeChangeInfo>())
          return;
        this._recreateList = true;
        this.ClearList();
        this.OnChanged();
      }
    }

    /// <summary>
    /// Outside SetCurrentItem, a strategy change clears the shown list and arms _updateList, so the
    /// next UpdateList call skips one rebuild and returns true. Changed is raised in both cases.
    /// </summary>
    protected override void _CurrentItem_StrategyChanged(
      object sender,
      ProductStrategyChangedEventArgs e)
    {
      if (!this._settingCurrentItem)
      {
        this._updateList = false;
        this.ClearList();
      }
      this.OnChanged();
    }

    /// <summary>
    /// Copies the changed input value from the current item into every listed variant, looking it
    /// up by the event's property id, which every variant must contain. An empty list returns early
    /// without raising Changed. Outside SetCurrentItem the list is cleared after the copy.
    /// </summary>
    protected override void _CurrentItem_InputChanged(
      object sender,
      ProductInputChangedEventArgs e)
    {
      this._handlingInputs = false;
      if (this.List.Count == 0)
        return;
      this.List.ForEach((Action<IProduct>) (l => l.TechnicalPropertiesByIdDict[e.TechnicalPropertyId].Value = this.CurrentItem.TechnicalPropertiesByIdDict[e.TechnicalPropertyId].Value));
      if (!this._settingCurrentItem)
        this.ClearList();
      this.OnChanged();
    }

    /// <summary>
    /// Only the Ordercode property, matched in any letter case, is passed on as a CurrentItem
    /// change followed by Changed; all other property names are ignored.
    /// </summary>
    protected override void _CurrentItem_PropertyChanged(
      object sender,
      System.ComponentModel.PropertyChangedEventArgs e)
    {
      if (!(e.PropertyName.ToLowerInvariant() == "ordercode"))
        return;
      this.NotifyPropertyChanged("CurrentItem");
      this.OnChanged();
    }

    /// <summary>
    /// An accessory change rebuilds the list through UpdateList instead of clearing it, unless
    /// SetCurrentItem is running.
    /// </summary>
    protected override void _CurrentItem_AccessoryChanged(object sender, EventArgs e)
    {
      if (!this._settingCurrentItem)
        this.UpdateList();
      this.OnChanged();
    }

    private void _currentFilter_PropertyChanged(
      object sender,
      System.ComponentModel.PropertyChangedEventArgs e)
    {
      // Changes are ignored while a row is being set or while _handlingInputs is true; Changed is
      // raised in every case.
      if (!this._settingCurrentItem && !this._handlingInputs)
      {
        // A change of SilencerType or CladdingType only clears the list; a change of any other
        // filter property triggers an immediate rebuild with the new filter data.
        if (!(e.PropertyName != "SilencerType") || !(e.PropertyName != "CladdingType"))
        {
          this.ClearList();
        }
        else
        {
          // The previous filter data is kept so the change can be undone when no variant survives.
          string listFilterData = this.CurrentItem.ListFilterData;
          this.CurrentItem.ListFilterData = this._currentFilter.GetData();
          // Forcing CreateList here rebuilds the cache under the new filter, so UpdateList below
          // filters fresh variants instead of the cached ones.
          this.CreateList(this.CurrentItem, true);
          if (!this.UpdateList())
          {
            // When the data actually changed, subscribers are told the value will be set back;
            // otherwise they are only told that no variant exists.
            if (!this.CurrentItem.ListFilterData.Equals(listFilterData))
              this.OnChangeDenied("{0}{1}{2}", new string[] { "No VFC for this value", Environment.NewLine, "Set value back" });
            else
              this.OnChangeDenied("{0}", new string[] { "No VFC for this value" });
            this.ClearList();
            // Reverting writes the old data back to the current item and to the filter, then
            // forces a rebuild so the list matches the restored filter.
            if (!this.CurrentItem.ListFilterData.Equals(listFilterData))
            {
              this.CurrentItem.ListFilterData = listFilterData;
              this._currentFilter.LoadData(this.CurrentItem.ListFilterData);
              this.UpdateList(true);
            }
          }
        }
      }
      this.OnChanged();
    }

    /// <summary>
    /// Maps the order code's series to the part whose options get LockUi set: one handled series
    /// uses part 03 and the other uses part 02. Any other series throws NotSupportedException,
    /// which makes Init fail for it.
    /// </summary>
    private void LockCurrentOrdercode()
    {
      string partKey;
      switch (this.CurrentItem.Ordercode.Serie)
      {
        case "KA-EU-2014":
          partKey = "03";
          break;
        case "AIRNAMIC-2014":
          partKey = "02";
          break;
        default:
          throw new NotSupportedException();
      }
      foreach (IOrderCodeOption allOption in this.CurrentItem.Ordercode.GetPart(partKey).GetOptions())
        allOption.LockUi = true;
    }

    /// <summary>
    /// Without column sets, returns one value column per output property of the current item. With
    /// column sets, each TechnicalPropertyKey of each set becomes a column named after the matching
    /// property of the first list entry, so List must hold at least one entry; keys that entry
    /// lacks are skipped.
    /// </summary>
    public List<ListColumnInfo> GetAdditionalListColumnInfos()
    {
      List<ListColumnInfo> additionalListColumnInfos = new List<ListColumnInfo>();
      if (this._columnlistProperies == null)
      {
        foreach (ITechnicalProperty property in ((IEnumerable<ITechnicalPropertySet>) this.CurrentItem.TechnicalPropertySetsOutput).SelectMany<ITechnicalPropertySet, ITechnicalProperty>((Func<ITechnicalPropertySet, IEnumerable<ITechnicalProperty>>) (tps => tps.Properties)))
          additionalListColumnInfos.Add(new ListColumnInfo(property.Id, property.Name, TechnicalPropertyTarget.Value));
        return additionalListColumnInfos;
      }
      foreach (TechnicalPropertyColumnSet propertyColumnSet in this._columnlistProperies)
      {
        using (List<TechnicalPropertyKey>.Enumerator enumerator = propertyColumnSet.TechnicalProperties.OfType<TechnicalPropertyKey>().ToList<TechnicalPropertyKey>().GetEnumerator())
        {
          while (enumerator.MoveNext())
          {
            TechnicalPropertyKey tpk = enumerator.Current;
            ITechnicalProperty groupProperty = this.List[0].AllTechnicalProperties.FirstOrDefault<ITechnicalProperty>((Func<ITechnicalProperty, bool>) (x => x.Id == Guid.Parse(tpk.Guid)));
            if (groupProperty != null)
              additionalListColumnInfos.Add(new ListColumnInfo(Guid.Parse(tpk.Guid), groupProperty.Name, TechnicalPropertyTarget.Value));
          }
        }
      }
      return additionalListColumnInfos;
    }

    /// <summary>
    /// A null set throws ArgumentNullException. Every vertical discriminator must be a
    /// DiscriminatorOption, otherwise the Cast throws when ToList runs.
    /// </summary>
    public void SetDimensions(DimensionSetList dimensionSet)
    {
      this._dimensionSet = dimensionSet ?? throw new ArgumentNullException();
      this._dimensions = dimensionSet.VerticalDimension.Discriminators;
      this._relevantOptionReferences = ((IEnumerable<DiscriminatorBase>) this._dimensions).Cast<DiscriminatorOption>().Select<DiscriminatorOption, OrderCodeOptionReference>((Func<DiscriminatorOption, OrderCodeOptionReference>) (r => new OrderCodeOptionReference(r.PartKey, r.OptionKey, (Func<ISignature, bool>) null))).ToList<OrderCodeOptionReference>();
    }

    /// <summary>
    /// A null argument is ignored and leaves any earlier column sets in place.
    /// </summary>
    public void SetColumns(ColumnSetList columnsSet)
    {
      if (columnsSet == null)
        return;
      this._columnlistProperies = columnsSet.TechnicalPropertyColumnSet;
    }

    public override bool Init(
      IProduct business,
      Dictionary<Guid, SettingsEntry> legacySettings = null,
      bool forceUpdate = false,
      bool isOpenedFromProductTree = false)
    {
      // Legacy settings fill only properties whose value is still NaN, using each entry's
      // ValueMax. Calculation is off during the loop and switched back on after it. Every key must
      // exist on the product.
      if (legacySettings != null)
      {
        business.SetCalculationState(CalculationState.Deactivated);
        foreach (KeyValuePair<Guid, SettingsEntry> setting in legacySettings)
        {
          ITechnicalProperty technicalProperty = business.TechnicalPropertiesByIdDict[setting.Key];
          if (double.IsNaN(technicalProperty.Value))
            technicalProperty.Value = setting.Value.ValueMax;
        }
        business.SetCalculationState(CalculationState.Activated);
      }
      this.CurrentItem = business;
      // Fails with NotSupportedException for an unhandled series before any list state is created.
      this.LockCurrentOrdercode();
      foreach (ITechnicalPropertySet technicalPropertySet in this.CurrentItem.TechnicalPropertySetsInput)
      {
        foreach (ITechnicalProperty property in technicalPropertySet.Properties)
          property.ValidationSupendend = true;
      }
      this._accessoryDefinitions = this._factory.GetAccessoryDefinitions(this.CurrentItem.Ordercode.SerieId);
      // The filter starts from the data stored on the current item and has no accessory group
      // definition.
      this._currentFilter = (IListFilterSilencers) new ListFilterNoSilencers(this.CurrentItem.Ordercode, (AccessoryGroupDefinition) null, this.CurrentItem.ListFilterData);
      // This snapshot exists before the first update, so a first UpdateList that finds nothing
      // restores these values.
      this._currentPropertiesFilter = ((IEnumerable<ITechnicalPropertySet>) this.CurrentItem.TechnicalPropertySetsInputFilter).SelectMany<ITechnicalPropertySet, ITechnicalProperty>((Func<ITechnicalPropertySet, IEnumerable<ITechnicalProperty>>) (tps => tps.Properties)).ToDictionary<ITechnicalProperty, Guid, double>((Func<ITechnicalProperty, Guid>) (k => k.Id), (Func<ITechnicalProperty, double>) (v => v.Value));
      // Removing the handler before adding it keeps at most one subscription. Writing GetData back
      // stores the filter's current data on the current item.
      this._currentFilter.PropertyChanged -= new System.ComponentModel.PropertyChangedEventHandler(this._currentFilter_PropertyChanged);
      this.CurrentItem.ListFilterData = this._currentFilter.GetData();
      this._currentFilter.PropertyChanged += new System.ComponentModel.PropertyChangedEventHandler(this._currentFilter_PropertyChanged);
      this._list = new List<IProduct>();
      // Returns whether at least one variant survived filtering; forceUpdate discards the variant
      // cache first.
      return this.UpdateList(forceUpdate);
    }

    /// <summary>
    /// Returns the option through the out parameter. The result is true only when the option exists
    /// and both it and its parent are Available or Limited; a missing option gives false and a null
    /// out value.
    /// </summary>
    private bool IsRelevant(
      IOrderCode ordercode,
      OrderCodeOptionReference reference,
      out IOrderCodeOption option)
    {
      option = ordercode.GetOptionByReference(reference);
      return option != null && (option.AccessState == AccessState.Available || option.AccessState == AccessState.Limited) && (option.Parent.AccessState == AccessState.Available || option.Parent.AccessState == AccessState.Limited);
    }

    /// <summary>
    /// Always returns none, so UpdateList forces a rebuild only when _volumeflowMode holds some
    /// other value.
    /// </summary>
    private VolumflowModes DetermineVolumeflowMode() => VolumflowModes.none;

    /// <summary>
    /// Empties the shown list in place and notifies item listeners. The variant cache is kept, so a
    /// later UpdateList can refilter without generating variants again.
    /// </summary>
    private void ClearList()
    {
      this.List.Clear();
      this.NotifyItemsChanged();
    }

    /// <summary>
    /// On success the shown list is replaced, the found row is forced into the current item,
    /// listeners are notified and the input-filter values are captured. When no variant survives,
    /// the previous list stays, the captured input-filter values are written back and false is
    /// returned.
    /// </summary>
    private bool UpdateList(bool forceUpdate = false)
    {
      // A pending skip from a strategy change is used up here: the flag is reset and true is
      // returned with no rebuild.
      if (!this._updateList)
      {
        this._updateList = true;
        return true;
      }
      VolumflowModes volumeflowModes = this.DetermineVolumeflowMode();
      if (this._volumeflowMode != volumeflowModes)
      {
        this._volumeflowMode = volumeflowModes;
        forceUpdate = true;
      }
      List<IProduct> source1 = this.CreateList(this.CurrentItem, forceUpdate);
      List<IProduct> products = new List<IProduct>();
      // Without column sets only variants passing SurvivesFilter remain. GenericFilter returns an
      // empty list only when the cache itself is empty.
      if (_columnlistProperies == null)
        products = source1.Where(p => this.SurvivesFilter(p)).ToList();
      else
        products = this.GenericFilter(source1);
      if (products.Count() > 0)
      {
        this._list = products;
        this._listIndexPrevious = this._listIndex;
        // FindIndex falls back to row 0 when no variant matches the current item.
        this._listIndex = this.FindIndex(this.CurrentItem, products);
        IProduct product = this._list[this._listIndex];
        bool firstIndexKept = this._listIndex == 0 && this._listIndex == this._listIndexPrevious;
        bool ordercodeChanged = this.CurrentItem.Ordercode.CurrentPresentation != product.Ordercode.CurrentPresentation;
        bool accessoriesChanged;
        if (this.CurrentItem.Accessories.Count == product.Accessories.Count)
          accessoriesChanged = !this.CurrentItem.Accessories.All<KeyValuePair<Guid, IProduct>>((Func<KeyValuePair<Guid, IProduct>, bool>) (a =>
          {
            IProduct newAccessory;
            return product.Accessories.TryGetValue(a.Key, out newAccessory) && newAccessory.Ordercode.CurrentPresentation == a.Value.Ordercode.CurrentPresentation;
          }));
        else
          accessoriesChanged = true;
        bool accessoriesDiffer = accessoriesChanged;
        // Forced, so the current item is rewritten from the row even when the index has not
        // changed.
        this.SetCurrentItem(this._listIndex, true);
        if (this.CurrentItem.Id != CYSADEX.Business.Product.ObjectSelectors.ListProductSelectorFireDampers.ID_DEFINITION)
        {
          string lowerLimitUnit = string.Empty;
          if (_columnlistProperies == null)
            lowerLimitUnit = this.CurrentItem.TechnicalPropertiesByIdDict[CYSADEX.Business.Product.ObjectSelectors.ListProductSelectorFireDampers.ID_Q_V].DisplayUnit;
          else
          {
            Guid id = Guid.Parse((this._columnlistProperies[0].TechnicalProperties[0] as TechnicalPropertyKey).Guid);
            lowerLimitUnit = this.CurrentItem.TechnicalPropertiesByIdDict[id].DisplayUnit;
          }
        }
        this.NotifyItemsChanged();
        // Captured after the rewrite, so a later failed update restores the values of this
        // successful one.
        this.SavePropertiesState();
        return true;
      }
      this.RestoreSavedProperties();
      return false;
    }

    /// <summary>
    /// Returns the cached variants unless the call forces a rebuild or _recreateList is set. A
    /// rebuild raises BeforeUpdateList, and raises AfterUpdateList in a finally block, so both fire
    /// even when building throws. Each variant becomes a product through CreateListProduct.
    /// </summary>
    private List<IProduct> CreateList(IProduct currentItem, bool forceCreation = false)
    {
      if (forceCreation || this._recreateList)
      {
        this._productList = (List<IProduct>) null;
        this._recreateList = false;
      }
      if (this._productList != null)
        return this._productList;
      this._productList = new List<IProduct>();
      List<IProduct> productList = this._productList;
      if (this._columnlistProperies == null)
      {
        EventHandler<EventArgs> beforeUpdateList1 = this.BeforeUpdateList;
        if (beforeUpdateList1 != null)
          beforeUpdateList1((object) this, EventArgs.Empty);
        try
        {
          IProduct clonedProduct = this._factory.GetClonedProduct(currentItem);
          if (clonedProduct == null)
            throw new InvalidOperationException();
          clonedProduct.Ordercode = currentItem.Ordercode;
          IOrderCode clonedOrdercode = currentItem.Ordercode.CloneDataContract<IOrderCode>();
          // The pattern built from the relevant references is matched against each variant's
          // unmodified presentation; variants that do not match are dropped.
          string pattern = clonedOrdercode.CreateRegex(this._relevantOptionReferences);
          // The iterator steps the options of clonedOrdercode through their combinations, and the
          // loop reads each combination's signatures from that same clone.
          OCIterator ociterator = new OCIterator(clonedOrdercode, this._relevantOptionReferences);
          while (ociterator.NextVariant())
          {
            try
            {
              // Each variant starts from a new clone of the current item's order code, so option
              // changes from one variant do not carry over into the next.
              IOrderCode ordercode3 = currentItem.Ordercode.CloneDataContract<IOrderCode>();
              foreach (OrderCodeOptionReference column in this._relevantOptionReferences)
              {
                IOrderCodeOption option = clonedOrdercode.GetPart(column.PartKey).GetOption(column.OptionKey);
                ordercode3.GetPart(column.PartKey).GetOption(column.OptionKey).SetCurrent(option.CurrentSignature);
              }
              if (Regex.IsMatch(ordercode3.CurrentPresentationUnmodified, pattern))
              {
                // The filter can reject a variant by its order code before any product is built
                // for it.
                if (!this._currentFilter.DenyProduct(ordercode3))
                {
                  IProduct product = this.CreateListProduct(this.CurrentItem, ordercode3);
                  if (product != null)
                  {
                    EventHandler<string> nextProductHandler = this.NextProductHandler;
                    if (nextProductHandler != null)
                      nextProductHandler((object) this, product.Ordercode.CurrentPresentation);
                    // Accessories are stripped from each variant, so a listed entry carries only
                    // its option combination and the copied inputs.
                    product.RemoveAllAccessories(false);
                    productList.Add(product);
                  }
                  else
                    continue;
                }
                else
                  continue;
              }
            }
            catch (Exception ex)
            {
              // A failing variant is logged and skipped; the remaining combinations are still
              // tried.
              CYSADEX.Business.Product.ObjectSelectors.ListProductSelectorFireDampers.Log.Error(ex);
            }
          }
        }
        finally
        {
          EventHandler<EventArgs> afterUpdateList = this.AfterUpdateList;
          if (afterUpdateList != null)
            afterUpdateList((object) this, EventArgs.Empty);
        }
        return productList;
      }
      EventHandler<EventArgs> beforeUpdateList2 = this.BeforeUpdateList;
      if (beforeUpdateList2 != null)
        beforeUpdateList2((object) this, EventArgs.Empty);
      try
      {
        IOrderCode ordercode;
        // In this branch, variants are neither matched against a pattern nor checked by the
        // filter; range filtering happens later in GenericFilter.
        OCIterator ociterator = new OCIterator(ordercode = currentItem.Ordercode.CloneDataContract<IOrderCode>(), this._relevantOptionReferences.ToList<OrderCodeOptionReference>());
        while (ociterator.NextVariant())
        {
          try
          {
            IOrderCode ordercode4 = currentItem.Ordercode.CloneDataContract<IOrderCode>();
            foreach (OrderCodeOptionReference orderCodeOptionReference in this._relevantOptionReferences.ToList<OrderCodeOptionReference>())
            {
              IOrderCodeOption option = ordercode.GetPart(orderCodeOptionReference.PartKey).GetOption(orderCodeOptionReference.OptionKey);
              ordercode4.GetPart(orderCodeOptionReference.PartKey).GetOption(orderCodeOptionReference.OptionKey).SetCurrent(option.CurrentSignature);
            }
            IProduct product = this.CreateListProduct(this.CurrentItem, ordercode4);
            if (product != null)
            {
              product.RemoveAllAccessories(false);
              EventHandler<string> nextProductHandler = this.NextProductHandler;
              if (nextProductHandler != null)
                nextProductHandler((object) this, product.Ordercode.CurrentPresentation);
              productList.Add(product);
            }
          }
          catch (Exception ex)
          {
            // Here one failing variant aborts the whole build. The cache is reset so the next call
            // starts over, and the exception propagates after AfterUpdateList has fired.
            CYSADEX.Business.Product.ObjectSelectors.ListProductSelectorFireDampers.Log.Error(ex);
            this._productList = (List<IProduct>) null;
            throw;
          }
        }
      }
      finally
      {
        EventHandler<EventArgs> afterUpdateList = this.AfterUpdateList;
        if (afterUpdateList != null)
          afterUpdateList((object) this, EventArgs.Empty);
      }
      return productList;
    }

    /// <summary>
    /// Keys are property ids, so the same id appearing in two input-filter sets makes ToDictionary
    /// throw.
    /// </summary>
    private void SavePropertiesState() => this._currentPropertiesFilter = ((IEnumerable<ITechnicalPropertySet>) this.CurrentItem.TechnicalPropertySetsInputFilter).SelectMany<ITechnicalPropertySet, ITechnicalProperty>((Func<ITechnicalPropertySet, IEnumerable<ITechnicalProperty>>) (tps => tps.Properties)).ToDictionary<ITechnicalProperty, Guid, double>((Func<ITechnicalProperty, Guid>) (k => k.Id), (Func<ITechnicalProperty, double>) (v => v.Value));

    /// <summary>
    /// Writes back only properties that have a captured value; when nothing has been captured, it
    /// does nothing.
    /// </summary>
    private void RestoreSavedProperties()
    {
      if (this._currentPropertiesFilter == null)
        return;
      foreach (ITechnicalProperty technicalProperty in ((IEnumerable<ITechnicalPropertySet>) this.CurrentItem.TechnicalPropertySetsInputFilter).SelectMany<ITechnicalPropertySet, ITechnicalProperty>((Func<ITechnicalPropertySet, IEnumerable<ITechnicalProperty>>) (tps => tps.Properties)))
      {
        double savedValue;
        if (this._currentPropertiesFilter.TryGetValue(technicalProperty.Id, out savedValue))
          technicalProperty.Value = savedValue;
      }
    }

    /// <summary>
    /// Only column sets with more than one entry take part. Each uses its first
    /// TechnicalPropertyKey as the calculated value and its first InputFilterPropertyKey as the
    /// input. When the input is NaN or 0, the set is skipped. Otherwise a product is kept when its
    /// value lies in [input, input × 1.2], compared at 3 digits; for example, an input of 1000
    /// gives 1000 to 1200. Each set filters the result of the previous ones.
    /// </summary>
    private List<IProduct> GenericFilter(List<IProduct> unfilteredList)
    {
      List<TechnicalPropertyColumnSet> rangeColumnSets = this._columnlistProperies.Where<TechnicalPropertyColumnSet>((Func<TechnicalPropertyColumnSet, bool>) (p => p.TechnicalProperties.Count > 1)).ToList<TechnicalPropertyColumnSet>();
      List<IProduct> products = new List<IProduct>();
      List<IProduct> source = unfilteredList;
      foreach (TechnicalPropertyColumnSet propertyColumnSet in rangeColumnSets)
      {
        DiscriminatorBase calculatedKey = propertyColumnSet.TechnicalProperties.FirstOrDefault<DiscriminatorBase>((Func<DiscriminatorBase, bool>) (x => x.GetType() == typeof (TechnicalPropertyKey)));
        DiscriminatorBase inputKey = propertyColumnSet.TechnicalProperties.FirstOrDefault<DiscriminatorBase>((Func<DiscriminatorBase, bool>) (x => x.GetType() == typeof (InputFilterPropertyKey)));
        // Sets lacking either key are skipped. The type checks match exact types, so subclasses of
        // either key type do not count.
        if (calculatedKey is TechnicalPropertyKey technicalPropertyKey && inputKey is InputFilterPropertyKey filterPropertyKey)
        {
          string claculationFromValue = technicalPropertyKey.Guid;
          // The input value comes from the current item, not from the variants, and the property
          // must exist there.
          ITechnicalProperty inputProperty = this.CurrentItem.TechnicalPropertiesByIdDict[Guid.Parse(filterPropertyKey.Guid)];
          if (!inputProperty.Value.Equals(double.NaN) && inputProperty.Value != 0.0 && inputProperty.Value.ToString() != string.Empty)
          {
            double deltaInputValue = inputProperty.Value * 1.2;
            products = source.Where<IProduct>((Func<IProduct, bool>) (x => x.TechnicalPropertiesByIdDict[Guid.Parse(claculationFromValue)].Value.IsGreaterOrEqual(inputProperty.Value, 3) && x.TechnicalPropertiesByIdDict[Guid.Parse(claculationFromValue)].Value.IsLowerOrEqual(deltaInputValue, 3))).ToList<IProduct>();
            // When the window is empty, all products with the smallest value at or above the input
            // are kept. For example, with values 800, 1300, 1300, 1500 and input 1000, both
            // products at 1300 are kept. If no product reaches the input, none is kept.
            if (products.Count == 0)
            {
              IProduct nextItem = source.Where<IProduct>((Func<IProduct, bool>) (x => x.TechnicalPropertiesByIdDict[Guid.Parse(claculationFromValue)].Value.IsGreaterOrEqual(inputProperty.Value, 3))).OrderBy<IProduct, double>((Func<IProduct, double>) (x => x.TechnicalPropertiesByIdDict[Guid.Parse(claculationFromValue)].Value)).FirstOrDefault<IProduct>();
              if (nextItem != null)
                products = source.Where<IProduct>((Func<IProduct, bool>) (x => x.TechnicalPropertiesByIdDict[Guid.Parse(claculationFromValue)].Value.IsEqual(nextItem.TechnicalPropertiesByIdDict[Guid.Parse(claculationFromValue)].Value, 3))).ToList<IProduct>();
            }
          }
          else
            continue;
          // Once a set leaves nothing, every later set also starts from an empty list. The final
          // fallback then throws away the narrowing of every set and returns the full list.
          source = products;
        }
      }
      // An empty result falls back to a copy of the full list, so the filter never empties a
      // non-empty list, and clearing the shown list leaves the cached variants alone.
      products = products.Count != 0 ? products : unfilteredList.ToList<IProduct>();
      return products;
    }

    /// <summary>
    /// Entries with the definition Id, or with a strategy other than ID_STRATEGY_VOLUMEFLOW and
    /// ID_STRATEGY_VELOCITY, always pass. All other entries pass only when ID_Q_V and ID_Q_v are
    /// both Valid.
    /// </summary>
    private bool SurvivesFilter(IProduct entry)
    {
      if (entry.Id == CYSADEX.Business.Product.ObjectSelectors.ListProductSelectorFireDampers.ID_DEFINITION)
        return true;
      if (!(entry.StrategyId == CYSADEX.Business.Product.ObjectSelectors.ListProductSelectorFireDampers.ID_STRATEGY_VOLUMEFLOW) && !(entry.StrategyId == CYSADEX.Business.Product.ObjectSelectors.ListProductSelectorFireDampers.ID_STRATEGY_VELOCITY))
        return true;
      return entry.TechnicalPropertiesByIdDict[CYSADEX.Business.Product.ObjectSelectors.ListProductSelectorFireDampers.ID_Q_V].Validity == TechnicalPropertyValidity.Valid && entry.TechnicalPropertiesByIdDict[CYSADEX.Business.Product.ObjectSelectors.ListProductSelectorFireDampers.ID_Q_v].Validity == TechnicalPropertyValidity.Valid;
    }

    /// <summary>
    /// When the current item lacks limitSourceId, or its value is NaN or zero, no limit applies.
    /// Otherwise the entry must have limitTargetId with a Valid value no greater than the limit.
    /// With a limit of 500, an entry at 450 passes, while one at 520 or one without the property
    /// fails.
    /// </summary>
    private bool KeepsLimit(IProduct entry, Guid limitSourceId, Guid limitTargetId)
    {
      ITechnicalProperty technicalProperty;
      if (!this.CurrentItem.TechnicalPropertiesByIdDict.TryGetValue(limitSourceId, out technicalProperty) || technicalProperty.Value.IsNaNOrZero())
        return true;
      ITechnicalProperty property;
      return entry.TechnicalPropertiesByIdDict.TryGetValue(limitTargetId, out property) && property.Value <= technicalProperty.Value && property.Validity == TechnicalPropertyValidity.Valid;
    }

    /// <summary>
    /// For every accessory that is a valid selection and that the filter, if any, does not deny,
    /// adds one clone of the product to result. An accessory with an order code is attached to its
    /// clone: the definition synchronizes the order code, the clone's accessories are removed, and
    /// a new accessory product is added and synchronized. That product is built for the series in
    /// metric units, with its order code restored from the selection state. Each accessory needs a
    /// matching definition in groupDef, or First throws.
    /// </summary>
    private void CreateList(
      IAccessoryGroup group,
      AccessoryGroupDefinition groupDef,
      IListProductSelectorFilter filter,
      IProduct product,
      ref List<IProduct> result)
    {
      foreach (IAccessory accessory in group.Accessories.Where<IAccessory>((Func<IAccessory, bool>) (a => a.IsValidSelection)))
      {
        IOrderCode accessoryOrdercode = accessory.Ordercode == null ? (IOrderCode) null : (IOrderCode) ((object) accessory.Ordercode.OriginalOrderCode).CloneDataContract<object>();
        AccessoryDefinition accessoryDefinition = groupDef.Accessories.First<AccessoryDefinition>((Func<AccessoryDefinition, bool>) (a => a.Id == accessory.Id));
        if (filter == null || !filter.DenyAccessory(group.GroupId, product, accessoryOrdercode, accessoryDefinition))
        {
          IProduct clonedProduct = this._factory.GetClonedProduct(product);
          if (accessory.Ordercode != null)
          {
            Action<IProduct, IOrderCode> synchronizeOrdercode = accessoryDefinition.SynchronizeOrdercode;
            if (synchronizeOrdercode != null)
              synchronizeOrdercode(clonedProduct, accessoryOrdercode);
            // Calculation stays off while accessories are replaced and is switched back on once
            // the new accessory has been added.
            clonedProduct.SetCalculationState(CalculationState.Deactivated);
            clonedProduct.RemoveAllAccessories(true);
            AccessorySelectionData accessorySelectionData = this.CreateAccessorySelectionData(group.GroupId, accessoryDefinition.Id, accessoryOrdercode, accessory.QuantityFactor);
            if (accessoryOrdercode != null)
            {
              IProduct accessoryProduct = this._factory.GetProduct(accessoryOrdercode.SerieId, (string) null, CYSADEXSystemOfUnits.Metric);
              accessoryProduct.Ordercode = CommonServiceLocator.ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode(accessorySelectionData.OrdercodeState);
              clonedProduct.AddOrUpdateAccessory(accessorySelectionData, accessoryProduct, true);
              clonedProduct.SetCalculationState(CalculationState.Activated);
              Action<IProduct, IProduct> synchronizeProduct = accessoryDefinition.SynchronizeProduct;
              if (synchronizeProduct != null)
                synchronizeProduct(clonedProduct, accessoryProduct);
            }
          }
          result.Add(clonedProduct);
        }
      }
    }

    /// <summary>
    /// Returns null when the clone does not offer the source product's strategy or when copying
    /// fails, including when the clone lacks a property; the failure is logged and callers skip
    /// null variants. Otherwise the clone gets the given order code, the same strategy and the
    /// values of every Input and Internal property. These are written while calculation is off, and
    /// calculation is switched back on after the last one.
    /// </summary>
    private IProduct CreateListProduct(IProduct product, IOrderCode ordercode)
    {
      IProduct clonedProduct = this._factory.GetClonedProduct(product);
      clonedProduct.Ordercode = ordercode;
      if (clonedProduct.Strategies.Select<IStrategy, Guid>(x => x.Id).ToList<Guid>().Contains(product.StrategyId))
      {
        try
        {
          clonedProduct.StrategyId = product.StrategyId;
          clonedProduct.SetCalculationState(CalculationState.Deactivated);

          foreach (ITechnicalProperty property in product.AllTechnicalProperties.Where(tp => tp.Mode == TPM.Input || tp.Mode == TPM.Internal))
            clonedProduct.TechnicalPropertiesByIdDict[property.Id].Value = property.Value;
          clonedProduct.SetCalculationState(CalculationState.Activated);
          return clonedProduct;
        }
        catch (Exception ex)
        {
          CYSADEX.Business.Product.ObjectSelectors.ListProductSelectorFireDampers.Log.Error(ex);
          return (IProduct) null;
        }
      }
      return (IProduct) null;
    }

    /// <summary>
    /// Bundles group, accessory, series, presentation, the state from IOCService and the quantity
    /// factor under the fixed product id; ordercode must not be null.
    /// </summary>
    private AccessorySelectionData CreateAccessorySelectionData(
      Guid groupId,
      Guid accessoryId,
      IOrderCode ordercode,
      int quantityFactor)
    {
      return new AccessorySelectionData()
      {
        Id = CYSADEX.Business.Product.Objects.Product.FIXED_ID,
        AccessoryGroupId = groupId,
        AccessoryId = accessoryId,
        SerieId = ordercode.SerieId,
        Ordercode = ordercode.CurrentPresentation,
        OrdercodeState = CommonServiceLocator.ServiceLocator.Current.GetInstance<IOCService>().GetState(ordercode, (IOrderCode) null),
        QuantityFactor = quantityFactor
      };
    }

    /// <summary>
    /// Returns the index of the first entry whose relevant options have the same signature keys as
    /// findItem and that holds each of findItem's accessories with an equal presentation; extra
    /// accessories on the entry are allowed. Returns 0 when nothing matches or the list is empty.
    /// </summary>
    private int FindIndex(IProduct findItem, List<IProduct> list)
    {
      foreach (IProduct itme in list)
      {
        if (this._relevantOptionReferences.All<OrderCodeOptionReference>((Func<OrderCodeOptionReference, bool>) (r => findItem.Ordercode.GetOptionByReference(r).CurrentSignature.SignaturKey == itme.Ordercode.GetOptionByReference(r).CurrentSignature.SignaturKey)) && findItem.Accessories.All<KeyValuePair<Guid, IProduct>>((Func<KeyValuePair<Guid, IProduct>, bool>) (a => itme.Accessories.ContainsKey(a.Key) && itme.Accessories[a.Key].Ordercode.CurrentPresentation == a.Value.Ordercode.CurrentPresentation)))
          return list.IndexOf(itme);
      }
      return 0;
    }

    /// <summary>
    /// Without forced, a row equal to the current index or past the end is ignored; forced skips
    /// both checks, so the caller must pass a valid index. The row's order-code state is written
    /// into the current item through IOCService, its accessories are copied and propagated, the
    /// filter data is stored and the input-filter values are captured.
    /// </summary>
    public void SetCurrentItem(int row, bool forced = false)
    {
      if ((row == this._listIndex || row >= this.List.Count) && !forced)
        return;
      this._settingCurrentItem = true;
      this._listIndexPrevious = this._listIndex;
      this._listIndex = row;
      IProduct product = this.List[row];
      IOCService instance = CommonServiceLocator.ServiceLocator.Current.GetInstance<IOCService>();
      instance.SetState(this.CurrentItem.Ordercode, instance.GetState(product.Ordercode, (IOrderCode) null), (IOrderCode) null);
      product.CopyAccessories(this.CurrentItem, true);
      this.CurrentItem.PropagateAccessories();
      this.CurrentItem.ListFilterData = this.Filter?.GetData();
      this._currentPropertiesFilter = ((IEnumerable<ITechnicalPropertySet>) this.CurrentItem.TechnicalPropertySetsInputFilter).SelectMany<ITechnicalPropertySet, ITechnicalProperty>((Func<ITechnicalPropertySet, IEnumerable<ITechnicalProperty>>) (tps => tps.Properties)).ToDictionary<ITechnicalProperty, Guid, double>((Func<ITechnicalProperty, Guid>) (k => k.Id), (Func<ITechnicalProperty, double>) (v => v.Value));
      this._settingCurrentItem = false;
    }

    /// <summary>
    /// After one call with disposing true, later calls return at once. Detaching the handler stops
    /// the filter from calling into this object, and every listed variant is disposed. The flag is
    /// set only when disposing is true, while the base class is called in both cases.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
      if (this._disposed)
        return;
      if (disposing)
      {
        this._accessoryDefinitions?.Clear();
        this._dimensions = (List<DiscriminatorBase>) null;
        this._dimensionSet = (DimensionSetList) null;
        if (this._currentFilter != null)
        {
          this._currentFilter.PropertyChanged -= new System.ComponentModel.PropertyChangedEventHandler(this._currentFilter_PropertyChanged);
          this._currentFilter = (IListFilterSilencers) null;
        }
        this._list?.ForEach((Action<IProduct>) (i => i.Dispose()));
        this._list?.Clear();
        this._list = (List<IProduct>) null;
        this._disposed = true;
      }
      base.Dispose(disposing);
    }
  }
}
