/*
 * Builds a selectable list of product variants for the current product, filters it, and keeps the
 * current product in step with the chosen row. Init maps the select properties, locks order-code
 * part 02, creates a filter object and calls UpdateList. UpdateList gets candidates from
 * CreateList, narrows them with SurvivesFilter or GenericFilter, finds the matching row with
 * FindIndex and applies it through SetCurrentItem. CreateList steps through order-code variants
 * over the option references stored by SetDimensions and may expand each variant into accessory
 * combinations; its result is cached in _productList until a forced rebuild or _recreateList.
 * Handlers on the current item and the filter clear or rebuild the list, and _settingCurrentItem
 * stops the changes SetCurrentItem makes from starting a rebuild.
 */
using System;
using System.Collections.Generic;
using System.Collections.Immutable;
using System.ComponentModel;
using System.Linq;
using System.Text.RegularExpressions;
using CommonServiceLocator;
using CYSADEX.Business;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.Blg;
using CYSADEX.Core.Model.Dimensions;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.Service;
using CYSADEX.Core.UI;
using CYSADEX.Data.Product.Models;
using NLog;

namespace CYSADEX.Business.Product.ObjectSelectors
{
	/// <summary>
	/// SetDimensions must run before Init, because list building reads the option references it
	/// stores; SetColumns, when given column sets, switches filtering and building to the generic
	/// path.
	/// </summary>
	public class ListProductSelectorFilterProducts : BusinessObjectSelectorBase, IListProductSelector
	{
		#region variables
		private static readonly Logger Log = LogManager.GetLogger(typeof(ListProductSelectorFilterProducts).FullName);

		public static readonly Guid ID_DEFINITION = Guid.Parse("83417e64-24f8-405e-894d-f14fff2af91f");
		public static readonly Guid ID_PREFILTER_GROUP = Guid.Parse("34960eec-dfa3-4641-b923-580d7e24e592");
		public static readonly Guid ID_MAINFILTER_GROUP = Guid.Parse("4fcdfb69-f645-4d30-81e3-089ab6a3b88c");
		public static readonly Guid ID_Q_V_NOM = Guid.Parse("4e179781-43b0-4691-95a8-97d2ac423e63");
		public static readonly Guid ID_Q_V_NOM_ELEMENT = Guid.Parse("4e179781-43b0-4691-95a8-97d2ac423e63");
		public static readonly Guid ID_FILTER_ELEMENT_TYPE_1 = Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b");//значение свойства "Тип первого картриджа"
		public static readonly Guid ID_FILTER_ELEMENT_TYPE_2 = Guid.Parse("ecb218b1-2e5b-4ba0-956e-ff474a7e9ef9");
		public static readonly Guid ID_SELECT_V = Guid.Parse("edcb616b-aa24-4713-973b-2ce55cf86d44");
		public static readonly Guid ID_SELECT_FILTER_ELEMENT_TYPE_1 = Guid.Parse("3b770d23-f443-4144-bc2c-609a3e669a6b");
		public static readonly Guid ID_SELECT_FILTER_ELEMENT_TYPE_2 = Guid.Parse("f2232358-e1a6-42a4-9722-70095e7bff30");

		/// <summary>
		/// Pairs each select-element property id (key) with a filter-element property id (value);
		/// Init copies values from the value property into the key property, and CreateList copies
		/// them the other way before cloning.
		/// </summary>
		public static readonly ImmutableDictionary<Guid, Guid> MAPPING = new Dictionary<Guid, Guid> {
			{
				ID_SELECT_FILTER_ELEMENT_TYPE_1,
				ID_FILTER_ELEMENT_TYPE_1
			},
			{
				ID_SELECT_FILTER_ELEMENT_TYPE_2,
				ID_FILTER_ELEMENT_TYPE_2
			}
		}.ToImmutableDictionary();

		private DimensionSetList _dimensionSet;
		protected List<DiscriminatorBase> _dimensions;
		protected List<TechnicalPropertyColumnSet> _columnlistProperies;
		/// <summary>
		/// Built from the vertical dimension discriminators; they decide which options OCIterator
		/// varies, which options the regex covers and which signatures FindIndex compares.
		/// </summary>
		protected List<OrderCodeOptionReference> _relevantOptionReferences;
		protected IListFilterFilterMedia _currentFilter;
		/// <summary>
		/// Snapshot of input-filter property values by id, taken after a successful update or row
		/// selection and written back by RestoreSavedProperties when filtering leaves no rows.
		/// </summary>
		private Dictionary<Guid, double> _currentPropertiesFilter;
		protected Dictionary<Guid, AccessoryGroupDefinition> _accessoryDefinitions;
		/// <summary>
		/// The filtered rows shown to the user, while _productList holds the unfiltered variants
		/// cached by CreateList.
		/// </summary>
		protected List<IProduct> _list;
		protected VolumflowModes _volumeflowMode;
		/// <summary>
		/// Row in _list that the current item was last set from.
		/// </summary>
		protected int _listIndex;
		protected int _listIndexPrevious;
		/// <summary>
		/// True while SetCurrentItem copies a row into the current item, so handlers fired by that
		/// copy skip rebuilding; _recreateList marks the CreateList cache as stale.
		/// </summary>
		private bool _settingCurrentItem;
		private bool _handlingInputs;
		private bool _recreateList;
		private List<IProduct> _productList;
		public event EventHandler<EventArgs> Changed;
		/// <summary>
		/// Before and AfterUpdateList bracket only real rebuilds in CreateList, not cache hits;
		/// AfterUpdateList is raised from a finally block, so it also fires when building throws.
		/// </summary>
		public event EventHandler<EventArgs> BeforeUpdateList;
		/// <summary>
		/// Raised with the order-code presentation of each variant product as it is built.
		/// </summary>
		public event EventHandler<string> NextProductHandler;
		public event EventHandler<EventArgs> AfterUpdateList;
		protected void OnChanged()
		{
			Changed?.Invoke(this, new EventArgs());
		}
		public event EventHandler<ChangeDeniedEventArgs> ChangeDenied;

		protected void OnChangeDenied( string message, params string[] messageArgs )
		{
			ChangeDenied?.Invoke( this, new ChangeDeniedEventArgs( message, messageArgs ) );
		}

		#endregion

		#region ctor/dtor

		public ListProductSelectorFilterProducts()
		{
		}

		#endregion

		#region properties
		public List<IProduct> List
		{
			get
			{
				return _list;
			}
		}
		public int CurrentItemRowIndex
		{
			get
			{
				return _listIndex;
			}
		}

		/// <summary>
		/// Neither vertical-dimension accessor is supported here; dimensions come only through
		/// SetDimensions.
		/// </summary>
		public IEnumerable<string> DimensionsVerticalEnhanced
		{
			get
			{
				throw new NotSupportedException();
			}
		}
		public IEnumerable<string> DimensionsVerticalStandard
		{
			get
			{
				throw new NotSupportedException();
			}
		}
		public IListProductSelectorFilter Filter
		{
			get
			{
				return _currentFilter;
			}
		}
		public VolumflowModes VolumeflowMode
		{
			get
			{
				return _volumeflowMode;
			}
		}
		#endregion

		#region events

		protected override void _CurrentItem_OrdercodeChanged( object sender, OrderCodeChangedEventArgs e )
		{
			LockCurrentOrdercode();

			// A change made by SetCurrentItem itself only marks the cache stale and keeps the
			// shown list.
			if (_settingCurrentItem)
			{
				_recreateList = true;
				return;
			}

			List<OrdercodeChangeInfo> relevantChangesInfos = new List<OrdercodeChangeInfo>();

			foreach (OrdercodeChangeInfo changeInfo in e.Changes)
			{
				if (changeInfo.ChangedOption.Parent != null) // != null fuer Serie!
				{
					relevantChangesInfos.Add(changeInfo);
				}
			}
			// Only changes to options that have a parent invalidate the list; because
			// _recreateList is set, the next UpdateList rebuilds instead of reusing the cache.
			if (relevantChangesInfos.Any())
			{
				_recreateList = true;
				ClearList();
				OnChanged();
			}
		}

		/// <summary>
		/// Strategy changes refilter the cached variants without forcing a rebuild; while
		/// SetCurrentItem runs they only raise Changed.
		/// </summary>
		protected override void _CurrentItem_StrategyChanged( object sender, ProductStrategyChangedEventArgs e )
		{
			if (!_settingCurrentItem) UpdateList(false);
			OnChanged();
		}

		protected override void _CurrentItem_InputChanged( object sender, ProductInputChangedEventArgs e )
		{
			_handlingInputs = false;
			if (List.Count == 0) return;
			// Writes the input values of the row at _listIndex back onto the current item, so its
			// inputs follow the selected row.
			foreach (ITechnicalProperty tp in List[_listIndex].AllTechnicalProperties.Where(tp => tp.Mode == TechnicalPropertyMode.Input))
			{
				CurrentItem.TechnicalPropertiesByIdDict[tp.Id].Value = tp.Value;
			}
			// The filtered list depends on the inputs, so it is cleared rather than refiltered;
			// the cache in _productList stays.
			if (!_settingCurrentItem) ClearList();
			OnChanged();
		}

		/// <summary>
		/// Only order-code property changes are forwarded, with the name compared
		/// case-insensitively.
		/// </summary>
		protected override void _CurrentItem_PropertyChanged( object sender, PropertyChangedEventArgs e )
		{
			if (e.PropertyName.ToLowerInvariant() == "ordercode")
			{
				NotifyPropertyChanged("CurrentItem");
				OnChanged();
			}
		}
		/// <summary>
		/// Same handling as strategy changes: refilter without a forced rebuild unless
		/// SetCurrentItem is running.
		/// </summary>
		protected override void _CurrentItem_AccessoryChanged( object sender, EventArgs e )
		{
			if (!_settingCurrentItem) UpdateList(false);
			OnChanged();
		}
		private void _currentFilter_PropertyChanged( object sender, PropertyChangedEventArgs e )
		{
			// Changes that arrive while SetCurrentItem or input handling runs only raise Changed
			// and start no rebuild.
			if (_settingCurrentItem || _handlingInputs)
			{
				OnChanged();
				return;
			}

			if (e.PropertyName != "SilencerType" && e.PropertyName != "CladdingType") //костыль
			{
				// Keeps the previous filter data so a change that yields no rows can be rolled
				// back.
				string originalListFilterData = CurrentItem.ListFilterData;
				CurrentItem.ListFilterData = _currentFilter.GetData();
				// Forces a fresh CreateList so the new filter data's deny decisions apply to every
				// variant before UpdateList refilters.
				CreateList(CurrentItem, true);
				// UpdateList returns false when no product survives; the user is told, the list is
				// cleared and, if the data really changed, the old data is written back, reloaded
				// into the filter and the list rebuilt with force.
				if (!UpdateList(false))
				{
					if (!CurrentItem.ListFilterData.Equals(originalListFilterData))
					{
						OnChangeDenied("{0}{1}{2}", "No VFC for this value", Environment.NewLine, "Set value back");
					}
					else
					{
						OnChangeDenied("{0}", "No VFC for this value");
					}
					ClearList();
					if (!CurrentItem.ListFilterData.Equals(originalListFilterData))
					{
						CurrentItem.ListFilterData = originalListFilterData;
						_currentFilter.LoadData(CurrentItem.ListFilterData);
						UpdateList(true);
					}
				}
			}
			else
			{
				// For these two property names the list is only cleared, not rebuilt, so it stays
				// empty until another event updates it.
				ClearList();
			}
			OnChanged();
		}

		/// <summary>
		/// Sets LockUi on every option of order-code part 02; Init and each order-code change call
		/// it, so the lock is put back after changes.
		/// </summary>
		private void LockCurrentOrdercode()
		{
			foreach (IOrderCodeOption option in CurrentItem.Ordercode.GetPart("02").GetOptions())
			{
				option.LockUi = true;
			}
		}
		#endregion
		/// <summary>
		/// Without column sets, every output property of the current item becomes a column; with
		/// column sets, only entries whose exact type is TechnicalPropertyKey do.
		/// </summary>
		public List<ListColumnInfo> GetAdditionalListColumnInfos()
		{
			List<ListColumnInfo> infos = new List<ListColumnInfo>();
			if (_columnlistProperies == null)
			{
				foreach (ITechnicalPropertySet tps in CurrentItem.TechnicalPropertySetsOutput)
				{
					foreach (ITechnicalProperty tp in tps.Properties)
					{
						infos.Add(new ListColumnInfo(tp.Id, tp.Name, TechnicalPropertyTarget.Input));
					}
				}
				return infos;
			}

			foreach (TechnicalPropertyColumnSet columnSet in _columnlistProperies)
			{
				foreach (TechnicalPropertyKey tpkk in columnSet.TechnicalProperties.Where(x => x.GetType() == typeof(TechnicalPropertyKey)).ToList())
				{
					// Column names are taken from the first list row, so List must hold at least
					// one product that has each keyed property.
					ITechnicalProperty tp = List[0].AllTechnicalProperties.FirstOrDefault(x => x.Id == Guid.Parse(tpkk.Guid));
					infos.Add(new ListColumnInfo(Guid.Parse(tpkk.Guid), tp.Name, TechnicalPropertyTarget.Input));
				}
			}
			return infos;
		}
		public void SetDimensions(DimensionSetList dimensionSet)
		{
			// A null set throws; the discriminators and references are replaced on every call.
			_dimensionSet = dimensionSet ?? throw new ArgumentNullException();
			_dimensions = dimensionSet.VerticalDimension.Discriminators;
			// Cast needs every vertical discriminator to be a DiscriminatorOption; any other type
			// throws InvalidCastException here.
			_relevantOptionReferences = _dimensions.Cast<DiscriminatorOption>().Select(r => new OrderCodeOptionReference(r.PartKey, r.OptionKey)).ToList();

		}
		/// <summary>
		/// A null argument keeps the earlier column sets instead of clearing them.
		/// </summary>
		public void SetColumns(ColumnSetList columnsSet)
		{
			if (columnsSet != null)
			{
				_columnlistProperies = columnsSet.TechnicalPropertyColumnSet;
			}
		}

		public override bool Init(IProduct business, Dictionary<Guid, SettingsEntry> legacySettings = null, bool forceUpdate = false)
		{
			// перемапка технических параметров
			foreach (KeyValuePair<Guid, Guid> mappedPair in MAPPING)
			{
				ITechnicalProperty mappedKey;
				ITechnicalProperty mappedValue;
				// A pair is skipped when either property is missing on the product.
				if (!business.TechnicalPropertiesByIdDict.TryGetValue(mappedPair.Key, out mappedKey) 
					|| !business.TechnicalPropertiesByIdDict.TryGetValue(mappedPair.Value, out mappedValue))
				{
					continue;
				}
				// сначала устанавливаем все значения
				mappedKey.Values = mappedValue.Values;
				mappedKey.Value = mappedValue.Value;

				// затем их же снова
				mappedKey.Values = mappedValue.Values;
				mappedKey.Value = mappedValue.Value;
			}

			// From here on this product is the CurrentItem that every handler and list method
			// reads and writes.
			CurrentItem = business;
			LockCurrentOrdercode();
			// For the three listed series ids, the prefilter and main filter group definitions,
			// where present, feed a filter-media filter; other series get a filter without groups.
			// Both start from the product's stored ListFilterData.
			if (new[] { 1219, 1218, 1217 }.Contains(CurrentItem.Ordercode.SerieId))
			{
				_accessoryDefinitions = ProductFactory.GetAccessoryDefinitions(CurrentItem.Ordercode.SerieId);
				_accessoryDefinitions.TryGetValue(ID_PREFILTER_GROUP, out AccessoryGroupDefinition preFilterGroup);
				_accessoryDefinitions.TryGetValue(ID_MAINFILTER_GROUP, out AccessoryGroupDefinition mainFilterGroup);
				_currentFilter = new ListFilterFilterMediaBase(CurrentItem.Ordercode, preFilterGroup, mainFilterGroup, CurrentItem.ListFilterData);
			}
			else
			{
				_currentFilter = new ListFilterNoFilterMedia(CurrentItem.Ordercode, null, null, CurrentItem.ListFilterData);
			}
			// First snapshot of input-filter values, so RestoreSavedProperties has something to
			// restore if the first update yields no rows.
			_currentPropertiesFilter = CurrentItem.TechnicalPropertySetsInputFilter.SelectMany(tps => tps.Properties).ToDictionary(k => k.Id, v => v.Value);

			// Removing the handler before adding it keeps a single subscription; the product's
			// ListFilterData is set to the filter's own serialization of its state.
			_currentFilter.PropertyChanged -= _currentFilter_PropertyChanged;
			CurrentItem.ListFilterData = _currentFilter.GetData();
			_currentFilter.PropertyChanged += _currentFilter_PropertyChanged;
			
			// Starts empty; UpdateList fills it and returns false if nothing survives filtering.
			_list = new List<IProduct>();
			return UpdateList(forceUpdate);
		}
		private bool IsRelevant( IOrderCode ordercode, OrderCodeOptionReference reference, out IOrderCodeOption option )
		{
			option = ordercode.GetOptionByReference(reference);
			// True when the referenced option exists and both it and its parent are Normal or
			// Hidden; the option is handed out even when the result is false.
			return option != null && (option.AccessState == AccessState.Normal || option.AccessState == AccessState.Hidden) && (option.Parent.AccessState == AccessState.Normal || option.Parent.AccessState == AccessState.Hidden);
		}
		private VolumflowModes DetermineVolumeflowMode()
		{
			// Always yields none, so UpdateList forces a rebuild through this path at most once,
			// on the first call where the stored mode differs.
			return VolumflowModes.none;
		}
		private void ClearList()
		{
			// Empties only the shown list; the cache in _productList stays, so a later unforced
			// UpdateList just refilters it.
			List.Clear();
			NotifyItemsChanged();
		}
		private bool UpdateList( bool forceUpdate = false )
		{
			VolumflowModes newVolumeflowMode = DetermineVolumeflowMode();
			if (_volumeflowMode != newVolumeflowMode)
			{
				_volumeflowMode = newVolumeflowMode;
				forceUpdate = true;
			}

			List<IProduct> list = CreateList(CurrentItem, forceUpdate);
			List<IProduct> filteredList = new List<IProduct>();
			// Without column sets, the fixed flow window of SurvivesFilter applies; with them,
			// GenericFilter uses the property pairs of the column sets.
			if (_columnlistProperies == null)
				filteredList = list.Where(p => SurvivesFilter(p)).ToList();
			else
				filteredList = GenericFilter(list);

			if (filteredList.Count() > 0)
			{
				_list = filteredList.ToList();
				_listIndexPrevious = _listIndex;
				// If no row matches the current item, FindIndex gives 0, so the current product
				// takes on the state of the first row.
				_listIndex = FindIndex(CurrentItem, filteredList);

				// Forced, so the row is applied even when the index did not change.
				SetCurrentItem(_listIndex, true);

				// For products other than the definition id, the input property's allowed range is
				// bounded by the nominal flow range of the list, converted from the nominal
				// property's unit to the input's display unit.
				if (CurrentItem.Id != ID_DEFINITION)
				{
					string qUnit = string.Empty;
					if (_columnlistProperies == null)
					{
						qUnit = CurrentItem.TechnicalPropertiesByIdDict[ID_Q_V_NOM].DisplayUnit;
					}
					else
					{
						// With column sets, the unit comes from the first property of the first
						// column set, which must be a TechnicalPropertyKey.
						Guid _id_q_v_nom_element_id = Guid.Parse((_columnlistProperies[0].TechnicalProperties[0] as TechnicalPropertyKey).Guid);
						qUnit = CurrentItem.TechnicalPropertiesByIdDict[_id_q_v_nom_element_id].DisplayUnit;
					}
					// Min and max come from the unfiltered list, so the bounds span all variants
					// and not just the shown rows; for example, nominal values 800, 1200 and 1600
					// give 800 and 1600 before conversion.
					double minValue = list.Min(l => l.TechnicalPropertiesByIdDict[ID_Q_V_NOM].Value);
					double maxValue = list.Max(l => l.TechnicalPropertiesByIdDict[ID_Q_V_NOM].Value);

					if (CurrentItem.TechnicalPropertiesByIdDict.TryGetValue(ID_SELECT_V, out ITechnicalProperty inputProperty))
					{
						// Calculation stays off while both bounds are set; the minimum is adjusted
						// with Ceiling and the maximum with Floor.
						CurrentItem.SetCalculationState( CalculationState.Deactivated );
						inputProperty.ValueMin = GetAdjustedValue( minValue, qUnit, inputProperty.DisplayUnit, Adaption.Ceiling );
						inputProperty.ValueMax = GetAdjustedValue( maxValue, qUnit, inputProperty.DisplayUnit, Adaption.Floor );
						CurrentItem.SetCalculationState( CalculationState.Activated );
					}
				}
				NotifyItemsChanged();
				SavePropertiesState();
				return true;
			}
			// When no row survives, the shown list keeps its old rows and the input-filter values
			// go back to the last snapshot.
			RestoreSavedProperties();
			return false;
		}
		private List<IProduct> CreateList( IProduct currentItem, bool forceCreation = false )
		{
			// A forced call or a pending _recreateList discards the cache; otherwise the earlier
			// list is returned without raising Before or AfterUpdateList.
			if (forceCreation || _recreateList)
			{
				_productList = null;
				_recreateList = false;
			}
			if (_productList != null) return _productList;
			_productList = new List<IProduct>();
			// result is the cache list itself, so products are cached as they are added.
			List<IProduct> result = _productList;

			if (_columnlistProperies == null)
			{
				BeforeUpdateList?.Invoke(this, EventArgs.Empty);
				try
				{
					//копируем значения
					foreach (KeyValuePair<Guid, Guid> mappedPair in MAPPING)
					{
						ITechnicalProperty mappedKey;
						ITechnicalProperty mappedValue;
						// Here values flow from the key (select) property into the value
						// (filter-element) property, the reverse of Init.
						if (!currentItem.TechnicalPropertiesByIdDict.TryGetValue(mappedPair.Value, out mappedKey) ||
							!currentItem.TechnicalPropertiesByIdDict.TryGetValue(mappedPair.Key, out mappedValue))
						{
							continue;
						}
						mappedKey.Values = mappedValue.Values;
						mappedKey.Value = mappedValue.Value;
					}

					// The clone is used to resolve accessory data for the current order code; a
					// null clone throws out of the whole build rather than skipping a variant.
					IProduct cloneProduct = ProductFactory.GetClonedProduct( currentItem );
					if (cloneProduct == null)
					{
						throw new InvalidOperationException();
					}
					cloneProduct.Ordercode = currentItem.Ordercode;

					IEnumerable<IAccessoryGroup> groups = ProductFactory.GetAccessoryData( currentItem.Ordercode, cloneProduct ).Groups;
					IAccessoryGroup preFilterGroup = groups.FirstOrDefault(g => g.GroupId == ID_PREFILTER_GROUP);
					IAccessoryGroup mainFilterGroup = groups.FirstOrDefault(g => g.GroupId == ID_MAINFILTER_GROUP);
					IOrderCode clonedOrdercode = currentItem.Ordercode.CloneDataContract();
					// The pattern and the iterator work on the same cloned order code; after each
					// NextVariant, the variant's signatures are read from that clone.
					string filterPattern = clonedOrdercode.CreateRegex( _relevantOptionReferences );
					OCIterator iterator = new OCIterator(clonedOrdercode, _relevantOptionReferences);

					while (iterator.NextVariant())
					{

						try
						{
							// Each variant starts from a fresh clone of the current order code and
							// takes the iterated signature of every relevant option except part 01
							// option 01, which keeps the current item's value.
							IOrderCode tmpOrderCode = currentItem.Ordercode.CloneDataContract();

							foreach (OrderCodeOptionReference r in _relevantOptionReferences.Where(r => r.PartKey != "01" || r.OptionKey != "01").ToList()) //hardcode, убираем, чтобы не было множественных значений в результатах. Вместо каждого значения будет свой элемент
							{
								IOrderCodeOption clonedOption = clonedOrdercode.GetPart(r.PartKey).GetOption(r.OptionKey);
								tmpOrderCode.GetPart(r.PartKey).GetOption(r.OptionKey).SetCurrent(clonedOption.CurrentSignature);
							}
							// A variant is kept only if its unmodified presentation matches the
							// pattern and the filter does not deny it.
							if (Regex.IsMatch(tmpOrderCode.CurrentPresentationUnmodified, filterPattern) && !_currentFilter.DenyProduct(tmpOrderCode))
							{
								IProduct listProduct = CreateListProduct(CurrentItem, tmpOrderCode);
								if (listProduct == null) continue;
								NextProductHandler?.Invoke(this, listProduct.Ordercode.CurrentPresentation);
								listProduct.RemoveAllAccessories(false);
								// Without either filter group, each variant is one row; otherwise
								// it is expanded into one row per allowed accessory combination.
								if (preFilterGroup == null && mainFilterGroup == null)
								{
									result.Add(listProduct);
								}
								else
								{
									CreateList(mainFilterGroup, preFilterGroup, (IListProductSelectorFilter)_currentFilter, listProduct, ref result);
								}
							}
						}
						catch (Exception ex)
						{
							// A failing variant is logged and skipped, and the iteration goes on.
							if (Log.IsErrorEnabled)
							{
								Log.Error(ex);
							}
						}
					}
				}
				finally
				{
					AfterUpdateList?.Invoke(this, EventArgs.Empty);
				}
				return result;
			}

			// With column sets, every iterated variant is used, with no pattern, filter denial or
			// accessory expansion, and all relevant options, including 01/01, are copied.
			BeforeUpdateList?.Invoke(this, EventArgs.Empty);
			try
			{
				IOrderCode clonedOrdercode = currentItem.Ordercode.CloneDataContract();
				OCIterator iterator = new OCIterator(clonedOrdercode, _relevantOptionReferences.ToList());

				while (iterator.NextVariant())
				{
					try
					{
						IOrderCode tmpOrderCode = currentItem.Ordercode.CloneDataContract();

						foreach (OrderCodeOptionReference r in _relevantOptionReferences.ToList())
						{
							IOrderCodeOption clonedOption = clonedOrdercode.GetPart(r.PartKey).GetOption(r.OptionKey);
							tmpOrderCode.GetPart(r.PartKey).GetOption(r.OptionKey).SetCurrent(clonedOption.CurrentSignature);
						}

						IProduct listProduct = CreateListProduct(CurrentItem, tmpOrderCode);
						if (listProduct != null)
						{
							listProduct.RemoveAllAccessories(false);
							NextProductHandler?.Invoke(this, listProduct.Ordercode.CurrentPresentation);
							result.Add(listProduct);
						}
					}
					catch (Exception ex)
					{
						if (Log.IsErrorEnabled)
						{
							Log.Error(ex);
						}
						// On any failure the cache is dropped before rethrowing, so the next call
						// rebuilds instead of returning a partial list.
						_productList = null;
						throw;
					}

				}
			}
			finally
			{
				AfterUpdateList?.Invoke(this, EventArgs.Empty);
			}
			return result;
		}
		private void SavePropertiesState()
		{
			// Replaces the whole snapshot; ToDictionary throws if two input-filter properties
			// share an id.
			_currentPropertiesFilter = CurrentItem.TechnicalPropertySetsInputFilter.SelectMany( tps => tps.Properties ).ToDictionary( k => k.Id, v => v.Value );
		}
		private void RestoreSavedProperties()
		{
			// There is nothing to restore before the first snapshot, and properties missing from
			// the snapshot keep their current value.
			if (_currentPropertiesFilter == null) return;
			foreach (ITechnicalProperty tp in CurrentItem.TechnicalPropertySetsInputFilter.SelectMany( tps => tps.Properties ))
			{
				if (!_currentPropertiesFilter.TryGetValue( tp.Id, out double value )) continue;
				tp.Value = value;
			}
		}
		//фильтр, при котором оставляем значения с номинальным расходом >= расхода в текущей позиции, и не более чем на 20%
		private List<IProduct> GenericFilter(List<IProduct> unfilteredList)
		{
			// Only column sets with more than one entry are used; each needs a
			// TechnicalPropertyKey for the listed value and an InputFilterPropertyKey for the
			// user's input.
			List<TechnicalPropertyColumnSet> valuesEnhForSelect = _columnlistProperies.Where(p => p.TechnicalProperties.Count > 1).ToList();
			List<IProduct> filteredListProperies = new List<IProduct>();

			foreach (TechnicalPropertyColumnSet columnSet in valuesEnhForSelect)
			{
				DiscriminatorBase tp = columnSet.TechnicalProperties.FirstOrDefault(x => x.GetType() == typeof(TechnicalPropertyKey));
				DiscriminatorBase inputFilter = columnSet.TechnicalProperties.FirstOrDefault(x => x.GetType() == typeof(InputFilterPropertyKey));

				TechnicalPropertyKey tpk = tp as TechnicalPropertyKey;
				InputFilterPropertyKey input_filter_key = inputFilter as InputFilterPropertyKey;

				string techPropertyGuid = tpk.Guid;
				string inputFilterGuid = input_filter_key.Guid;

				TechnicalProperty inputProperty = CurrentItem.TechnicalPropertiesByIdDict[Guid.Parse(inputFilterGuid)] as TechnicalProperty;
				double inputValue = inputProperty.Value;

				// An unset input (NaN or zero) returns the unfiltered list at once.
				if (inputValue.Equals(double.NaN) || inputProperty.Value == 0.0 || inputValue.ToString() == string.Empty) return unfilteredList;
				inputValue = inputProperty.Value;
				// Worked example: input 100 keeps rows whose listed value lies from 100 to 120,
				// with both limits checked through IsGreaterOrEqual and IsLowerOrEqual using
				// argument 3.
				double deltaInputValue = inputProperty.Value * 1.2;
				// Each column set filters the full unfiltered list again, so with several sets the
				// last one that runs decides the result.
				filteredListProperies = unfilteredList.Where(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsGreaterOrEqual(inputProperty.Value, 3)
				&& x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsLowerOrEqual(deltaInputValue, 3)
				).ToList();
				// If nothing falls within 20%, the smallest listed value at or above the input is
				// chosen and every row with that value is kept; for example, input 100 with values
				// 90, 130, 130 and 150 keeps both 130 rows.
				if (filteredListProperies.Count == 0)
				{
					IProduct nextItem = unfilteredList.Where(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsGreaterOrEqual(inputProperty.Value, 3)).OrderBy(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value).FirstOrDefault();
					if (nextItem != null)
						filteredListProperies = unfilteredList.Where(x => x.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value.IsEqual(nextItem.TechnicalPropertiesByIdDict[Guid.Parse(techPropertyGuid)].Value, 3)).ToList();
				}
			}
			// No match at all falls back to the full list, so for a non-empty input this method
			// never returns an empty list.
			filteredListProperies = filteredListProperies.Count == 0 ? unfilteredList : filteredListProperies;
			return filteredListProperies;

		}

		#region Filters
		private bool SurvivesFilter( IProduct entry )
		{
			// The definition product is never filtered out.
			if (entry.Id == ID_DEFINITION)
			{
				return true;
			}

			// Only the input property named ID_SELECT_V drives this filter.
			if (!CurrentItem.TechnicalPropertiesByIdDict.TryGetValue( ID_SELECT_V, out ITechnicalProperty inputProperty ) || inputProperty.Value.IsNaNOrZero()) return true; //если входное свойство не задано, то фильтруем по нему не надо

			TechnicalProperty qNomProperty = entry.TechnicalPropertiesByIdDict[ID_Q_V_NOM] as TechnicalProperty;
			// Keeps rows whose nominal flow is at least the input and at most 20% above it; for
			// input 100, nominal 100 to 120 passes (120 / 1.2 = 100), while nominal 125 fails
			// since 125 / 1.2 ≈ 104.2 > 100.
			return qNomProperty.Value / 1.2 <= inputProperty.Value && inputProperty.Value <= qNomProperty.Value;
		}
		#endregion
		/// <summary>
		/// Adds one cloned product per valid accessory of the group that the filter does not deny;
		/// an accessory without an order code still yields a plain clone, and groupDef must list
		/// every accessory id because First throws otherwise.
		/// </summary>
		private void CreateList( IAccessoryGroup group, AccessoryGroupDefinition groupDef, IListProductSelectorFilter filter, IProduct product, ref List<IProduct> result )
		{
			foreach (IAccessory accessory in group.Accessories.Where( a => a.IsValidSelection ))
			{
				IOrderCode clonedOrderCode = accessory.Ordercode != null ? (IOrderCode)accessory.Ordercode.OriginalOrderCode.CloneDataContract() : null;
				AccessoryDefinition definition = groupDef.Accessories.First(a => a.Id == accessory.Id);
				if (filter != null && filter.DenyAccessory(group.GroupId, product, clonedOrderCode, definition)) continue;

				IProduct cloneProduct = ProductFactory.GetClonedProduct( product );
				if (accessory.Ordercode != null)
				{
					// SynchronizeOrdercode runs before calculation is switched off, and existing
					// accessories are removed so the clone carries only this accessory.
					definition.SynchronizeOrdercode?.Invoke( cloneProduct, clonedOrderCode );

					cloneProduct.SetCalculationState( CalculationState.Deactivated );
					cloneProduct.RemoveAllAccessories( true );

					AccessorySelectionData newData = CreateAccessorySelectionData( group.GroupId, definition.Id, clonedOrderCode, accessory.QuantityFactor );

					if (clonedOrderCode != null)
					{
						IProduct accessoryProduct = ProductFactory.GetProduct( clonedOrderCode.SerieId, CYSADEXSystemOfUnits.Standard );
						accessoryProduct.Ordercode = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode( newData.OrdercodeState );
						cloneProduct.AddOrUpdateAccessory( newData,
							accessoryProduct, true );

						cloneProduct.SetCalculationState( CalculationState.Activated );

						definition.SynchronizeProduct?.Invoke( cloneProduct, accessoryProduct );
					}
				}
				result.Add( cloneProduct );

			}
		}
		private void CreateList( IAccessoryGroup mainFilterGroup, IAccessoryGroup preFilterGroup, IListProductSelectorFilter filter, IProduct product, ref List<IProduct> result )
		{
			// mainFilterGroup is used directly and must not be null; only the pre-filter group may
			// be missing.
			AccessoryGroupDefinition mainFilterGroupDef = mainFilterGroup.Definition as AccessoryGroupDefinition;
			AccessoryGroupDefinition preFilterGroupDef = preFilterGroup?.Definition as AccessoryGroupDefinition;

			foreach (IAccessory mainFilterAccessory in mainFilterGroup.Accessories.Where( a => a.IsValidSelection ))
			{

				IOrderCode clonedOrderCode = (IOrderCode)mainFilterAccessory.Ordercode?.OriginalOrderCode.CloneBinary();
				AccessoryDefinition mainFilterDefinition = mainFilterGroupDef.Accessories.First( a => a.Id == mainFilterAccessory.Id );

				if (filter != null && filter.DenyAccessory( mainFilterGroup.GroupId, product, clonedOrderCode, mainFilterDefinition )) continue;

				// With a pre-filter group, every allowed main accessory is paired with every
				// allowed pre-filter accessory, so 3 main and 2 pre-filter accessories give 6
				// rows; without it, each main accessory gives one row.
				if (preFilterGroup != null)
				{
					foreach (IAccessory preFilterAccessory in preFilterGroup.Accessories.Where( a => a.IsValidSelection ))
					{

						IOrderCode clonedpreOrderCode = (IOrderCode)preFilterAccessory.Ordercode?.OriginalOrderCode.CloneBinary();
						AccessoryDefinition preFilterDefinition = preFilterGroupDef.Accessories.First( a => a.Id == preFilterAccessory.Id );

						if (filter != null && filter.DenyAccessory( preFilterGroup.GroupId, product, clonedpreOrderCode, preFilterDefinition )) continue;

						IProduct cloneProduct = ProductFactory.GetClonedProduct( product );
						// The main filter is attached first and the pre-filter second on the same
						// clone, each between switching calculation off and on, with its
						// Synchronize callbacks before and after.
						if (mainFilterAccessory.Ordercode != null)
						{
							mainFilterDefinition.SynchronizeOrdercode?.Invoke( cloneProduct, clonedOrderCode );

							cloneProduct.SetCalculationState( CalculationState.Deactivated );

							if (clonedOrderCode != null)
							{
								AccessorySelectionData newData = CreateAccessorySelectionData( mainFilterGroup.GroupId, mainFilterDefinition.Id, clonedOrderCode, mainFilterAccessory.QuantityFactor );

								IProduct accessoryProduct = ProductFactory.GetProduct( clonedOrderCode.SerieId, CYSADEXSystemOfUnits.Standard );
								accessoryProduct.Ordercode = OCService.GetInstance().GetOrdercode( newData.OrdercodeState );
								cloneProduct.AddOrUpdateAccessory( newData,
									accessoryProduct, true );

								cloneProduct.SetCalculationState( CalculationState.Activated );

								mainFilterDefinition.SynchronizeProduct?.Invoke( cloneProduct, accessoryProduct );
							}
						}

						if (preFilterAccessory.Ordercode != null)
						{
							preFilterDefinition.SynchronizeOrdercode?.Invoke( cloneProduct, clonedpreOrderCode );

							cloneProduct.SetCalculationState( CalculationState.Deactivated );

							if (clonedpreOrderCode != null)
							{
								AccessorySelectionData newData = CreateAccessorySelectionData( preFilterGroup.GroupId, preFilterDefinition.Id, clonedpreOrderCode, preFilterAccessory.QuantityFactor );

								IProduct accessoryProduct = ProductFactory.GetProduct( clonedpreOrderCode.SerieId, CYSADEXSystemOfUnits.Standard );
								accessoryProduct.Ordercode = OCService.GetInstance().GetOrdercode( newData.OrdercodeState );
								cloneProduct.AddOrUpdateAccessory( newData,
									accessoryProduct, true );

								cloneProduct.SetCalculationState( CalculationState.Activated );

								preFilterDefinition.SynchronizeProduct?.Invoke( cloneProduct, accessoryProduct );
							}
						}

						result.Add( cloneProduct );
					}
				}
				else
				{
					IProduct cloneProduct = ProductFactory.GetClonedProduct( product );
					if (mainFilterAccessory.Ordercode != null)
					{
						mainFilterDefinition.SynchronizeOrdercode?.Invoke( cloneProduct, clonedOrderCode );

						cloneProduct.SetCalculationState( CalculationState.Deactivated );

						if (clonedOrderCode != null)
						{
							AccessorySelectionData newData = CreateAccessorySelectionData( mainFilterGroup.GroupId, mainFilterDefinition.Id, clonedOrderCode, mainFilterAccessory.QuantityFactor );

							IProduct accessoryProduct = ProductFactory.GetProduct( clonedOrderCode.SerieId, CYSADEXSystemOfUnits.Standard );
							accessoryProduct.Ordercode = OCService.GetInstance().GetOrdercode( newData.OrdercodeState );
							cloneProduct.AddOrUpdateAccessory( newData,
								accessoryProduct, true );

							cloneProduct.SetCalculationState( CalculationState.Activated );

							mainFilterDefinition.SynchronizeProduct?.Invoke( cloneProduct, accessoryProduct );
						}
					}
					result.Add( cloneProduct );
				}
			}
		}
		private IProduct CreateListProduct( IProduct product, IOrderCode ordercode )
		{
			// Returns null when the current strategy is not offered for the variant's order code
			// or when copying inputs throws; callers skip those variants.
			IProduct cloneProduct = ProductFactory.GetClonedProduct( product );
			cloneProduct.Ordercode = ordercode;
			if (cloneProduct.Strategies.Select( x => x.Id ).ToList().Contains( product.StrategyId ))
			{
				try
				{
					cloneProduct.StrategyId = product.StrategyId;
					cloneProduct.SetCalculationState( CalculationState.Deactivated );

					// Inputs are copied with calculation off so recalculation happens when it is
					// reactivated; every input id of the source must exist on the clone.
					foreach (ITechnicalProperty technicalProperty in product.AllTechnicalProperties.Where( tp => tp.Mode == TechnicalPropertyMode.Input ))
					{
						cloneProduct.TechnicalPropertiesByIdDict[technicalProperty.Id].Value = technicalProperty.Value;
					}

					cloneProduct.SetCalculationState( CalculationState.Activated );
					return cloneProduct;
				}
				catch (Exception ex)
				{
					if (Log.IsErrorEnabled)
					{
						Log.Error(ex);
					}
					return null;
				}
			}
			return null;
		}
		private AccessorySelectionData CreateAccessorySelectionData( Guid groupId, Guid accessoryId, IOrderCode ordercode, int quantityFactor )
		{
			// Every selection uses the fixed product id and stores the order code both as
			// presentation text and as IOCService state, which CreateList turns back into an order
			// code.
			return new AccessorySelectionData
			{
				Id = Objects.Product.FIXED_ID,
				AccessoryGroupId = groupId,
				AccessoryId = accessoryId,
				SerieId = ordercode.SerieId,
				Ordercode = ordercode.CurrentPresentation,
				OrdercodeState = ServiceLocator.Current.GetInstance<IOCService>().GetState( ordercode ),
				QuantityFactor = quantityFactor
			};
		}

		private int FindIndex( IProduct findItem, List<IProduct> list )
		{
			foreach (IProduct item in list)
			{
				// A row matches when every relevant option has the same signature key and each
				// accessory of the searched product is on the row with the same order-code
				// presentation; extra accessories on the row don't matter, and without a match row
				// 0 is returned.
				if (_relevantOptionReferences.All( r => findItem.Ordercode.GetOptionByReference( r ).CurrentSignature.SignaturKey == item.Ordercode.GetOptionByReference( r ).CurrentSignature.SignaturKey ) &&
					findItem.Accessories.All( a =>
						item.Accessories.ContainsKey( a.Key ) && item.Accessories[a.Key].Ordercode.CurrentPresentation == a.Value.Ordercode.CurrentPresentation ))
				{
					return list.IndexOf( item );
				}
			}
			return 0;
		}

		public void SetCurrentItem( int row, bool forced = false )
		{

			// Unforced calls ignore the current row and rows past the end; forced calls skip both
			// checks, so row must be a valid index.
			if ((row != _listIndex && row < List.Count) || forced)
			{
				// Stays set for the whole copy, so order-code, accessory and input events raised
				// by it skip rebuilding.
				_settingCurrentItem = true;

				_listIndexPrevious = _listIndex;
				_listIndex = row;

				IProduct newItem = List[row];

				IOCService oCService = ServiceLocator.Current.GetInstance<IOCService>();
				// The row's order-code state is copied into the current item's own order code, so
				// the current item object stays the same.
				oCService.SetState( CurrentItem.Ordercode, oCService.GetState( newItem.Ordercode ) );

				newItem.CopyAccessories( CurrentItem, true );
				CurrentItem.PropagateAccessories();

				// The current filter state goes along with the row, so the product stores the
				// filter data in effect when the row was chosen.
				CurrentItem.ListFilterData = Filter?.GetData();

				_currentPropertiesFilter = CurrentItem.TechnicalPropertySetsInputFilter.SelectMany( tps => tps.Properties ).ToDictionary( k => k.Id, v => v.Value );

				_settingCurrentItem = false;
			}
		}

		#region idisposable
		private bool _disposed;
		protected override void Dispose( bool disposing )
		{
			// A second call returns here without reaching base.Dispose; a call with disposing
			// false skips cleanup, leaves the flag unset and goes straight to base.
			if (_disposed) return;
			if (disposing)
			{
				_accessoryDefinitions?.Clear();
				_dimensions = null;
				_dimensionSet = null;
				if (_currentFilter != null)
				{
					// Unhooking the handler first keeps filter changes from reaching this selector
					// once its fields are cleared.
					_currentFilter.PropertyChanged -= _currentFilter_PropertyChanged;
					_currentFilter = null;
				}
				// Every listed product is disposed before the list is dropped.
				_list?.ForEach( i => i.Dispose() );
				_list?.Clear();
				_list = null;

				_disposed = true;
			}
			base.Dispose( disposing );
		}
		#endregion
	}
}
