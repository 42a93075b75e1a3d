/*
 * Builds and filters the list of candidate product variants for a decentralized air unit selector.
 * Init takes a product as CurrentItem, restores or creates the ListFilterDecentralizedUnits filter
 * and wires its events. Filter changes are packed into a 4-bit strategy filter, and that value
 * picks the order-code variant, the construction and the calculation strategy. UpdateList asks
 * CreateList to iterate order-code variants, clones and recalculates one product per variant, and
 * keeps those that pass SurvivesFilter. SetCurrentItem then copies the chosen row back into
 * CurrentItem, raising _settingCurrentItem meanwhile so the change handlers neither clear nor
 * rebuild the list mid-copy. _productList and _allProductList cache built products between
 * rebuilds.
 */
using CYSADEX.Common;
using CYSADEX.Common.Enums;
using CYSADEX.Core.Extensions;
using Unity;
using NLog;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Dimensions = CYSADEX.Core.Model.Dimensions;
using OC = CYSADEX.Core.Model.OC;

namespace CYSADEX.Business.Product.ObjectSelectors
{
	/// <summary>
	/// List selector for decentralized air units.
	/// </summary>
	public class ListProductSelectorDecentralizedAirUnits : BusinessObjectSelectorBase, IListProductSelector
	{
		#region Fields

		/// <summary>
		/// UpdateList raises this on entry and lowers it when it finishes, on both the result path
		/// and the no-result path; the order-code handler also lowers it after refiltering the
		/// cached products.
		/// </summary>
		protected bool _updateList = true;
		/// <summary>
		/// When true, the next CreateList discards the cached _productList, rebuilds it and lowers
		/// the flag. It is raised by the calculation button handler, and by order-code changes that
		/// arrive while a row is being copied into CurrentItem, so those changes take effect on the
		/// next build.
		/// </summary>
		private bool _recreateList;
		private static readonly NLog.ILogger Log = NLog.LogManager.GetLogger(typeof(ListProductSelectorDecentralizedAirUnits).FullName);

		public static readonly Guid ID_Q_V_MAX = Guid.Parse("9d71d015-5be9-4f2d-8517-29217714da17");

		public static readonly Guid ID_Q_v_MAX = Guid.Parse("d52e9e7b-2c0b-456c-b90a-7c6f00702d41");

		/// <summary>
		/// Strategy ids. SetStrategyCorrespondingToUISettings chooses among them, the static
		/// Is...Strategy methods at the end group them, and SelectPropertiesToPrintInResultGrid
		/// switches on their lowercase string forms, so the literals there must match these values
		/// exactly.
		/// </summary>
		public static readonly Guid ID_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW = Guid.Parse("913414c8-0105-491c-9e66-1bd8ad5fc5bb");

		public static readonly Guid ID_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES = Guid.Parse("66a7e58c-179f-4b32-80fa-17ce4dee743a");

		public static readonly Guid ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW = Guid.Parse("169f35c7-b23d-4858-9933-dbbd0a001a83");

		public static readonly Guid ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES = Guid.Parse("facbdebd-817a-401a-834e-edfbc29ea2b1");

		public static readonly Guid ID_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW = Guid.Parse("6445adfa-013e-4fe6-9913-fa58601d6316");

		public static readonly Guid ID_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_TEMPERATURES = Guid.Parse("67c149ec-d7e1-4d02-9a3d-3253576da694");

		public static readonly Guid ID_COOLING_AND_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW = Guid.Parse("1166d9d5-140d-4269-808d-95a330ccf368");

		public static readonly Guid ID_COOLING_AND_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_TEMPERATURES = Guid.Parse("d0d5a6e0-fb57-4560-8116-49814213cde8");

		public static readonly Guid ID_HEATING_GIVEN_WATER_FLOW = Guid.Parse("e21f2e80-7831-427f-a836-39346c9cf093");

		public static readonly Guid ID_HEATING_GIVEN_WATER_TEMPERATURES = Guid.Parse("8828457c-a54e-4f03-b6a1-4d0ffae2a15c");

		public static readonly Guid ID_COOLING_HEATING_GIVEN_WATER_FLOW = Guid.Parse("0bc60140-a39a-4780-b0ae-4759a648fb5d");

		public static readonly Guid ID_COOLING_HEATING_GIVEN_WATER_TEMPERATURES = Guid.Parse("a36d8a7b-1646-48cb-85a0-030122ae6e54");

		public static readonly Guid ID_ELECTRIC_HEATING_WO_HEAT_RECOVERY_CALCULATION = Guid.Parse("a9704499-f872-4fd5-beee-78d16d764ad2");

		public static readonly Guid ID_ELECTRIC_HEATING_HEAT_RECOVERY_CALCULATED = Guid.Parse("70e031e7-ceaa-414b-9460-0a3a0594a387");

		// ZAB/SEK only
		public static readonly Guid ID_HEATING_GIVEN_WATER_FLOW_ZAB_PLUS_SEK = Guid.Parse("212abc64-6d36-42e4-8343-1bef6fa51f21");

		/// <summary>
		/// The ZAB/SEK strategy ids take part only in the grouping methods and in the grid column
		/// switch; no entry in filterToConstructionMapping refers to them.
		/// </summary>
		public static readonly Guid ID_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW_ZAB_PLUS_SEK = Guid.Parse("a1347959-e1ff-4e7a-954b-4050dded11c8");

		public static readonly Guid ID_COOLING_HEATING_GIVEN_WATER_FLOW_ZAB_PLUS_SEK = Guid.Parse("d999b5b2-9a1f-4e91-a908-b0a22c8cc0ee");

		public static readonly Guid ID_COOLING_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW_ZAB_PLUS_SEK = Guid.Parse("4636230d-e78c-4bd8-85fe-848088b2eb03");

		public static readonly Guid ID_COOLING_HEAT_RECOVERY_CALCULATED_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW = Guid.Parse("ac104aee-1e3c-4875-b3c1-31062310d5f0");

		public static readonly Guid ID_COOLING_HEAT_RECOVERY_CALCULATED_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_TEMPERATURES = Guid.Parse("c1607740-9576-4f90-bd5f-7382dbdd9656");

		/// <summary>
		/// Ids of technical properties that SurvivesFilter, SetCurrentItem,
		/// SetInputFilterDoNotCalculate and SetNominalValuesToCalculate read; each lookup through
		/// TechnicalPropertiesByIdDict or First() expects the property to exist on the product, and
		/// throws otherwise.
		/// </summary>
		public static readonly Guid ID_LPA = Guid.Parse("0826ad84-76b5-4a4c-83fe-a3cefa90ed5e");

		public static readonly Guid ID_SELECT_LPA = Guid.Parse("e3cd2edf-f91c-4812-831f-289081de8315");

		public static readonly Guid ID_THERMAL_OUTPUT_ROOM_HEATING = Guid.Parse("f481f2c5-ae20-4c04-970a-47e31dc12082");

		/// <summary>
		/// SurvivesFilter compares thermalOutputRoomHeating against these two selection bounds: an
		/// entry below the MIN_PHI_C value or above the MIN_PHI_H value is rejected.
		/// </summary>
		public static readonly Guid ID_SELECT_MIN_PHI_C = Guid.Parse("3b8517c5-265f-4340-8920-f63b6381029e");

		public static readonly Guid ID_SELECT_MIN_PHI_H = Guid.Parse("2e0995d9-d440-4288-96b8-597bf7d789ba");

		/// <summary>
		/// ID_QV_FAN is copied from the chosen row into CurrentItem and forced to the nominal value
		/// on each list clone; the two water ids are pinned to 170 under given-water-flow
		/// strategies.
		/// </summary>
		public static readonly Guid ID_QV_FAN = Guid.Parse("df2bd28d-2ea7-431f-9458-26cefd100a9f");

		public static readonly Guid ID_QV_WATER_COOL = Guid.Parse("c713cd25-3a5f-44f9-9d50-c084ee12b6ac");

		public static readonly Guid ID_QV_WATER_HEAT = Guid.Parse("4d60457c-2b18-4ad6-ab6d-44a47ddc2c73");

		/// <summary>
		/// _dimensionSet holds the last set passed to SetDimensions; _dimensionSetFromDataBase
		/// keeps the first one passed and is reapplied when the strategy changes.
		/// </summary>
		private Dimensions.DimensionSetList _dimensionSet;

		private Dimensions.DimensionSetList _dimensionSetFromDataBase;

		/// <summary>
		/// The railevant option references.
		/// </summary>
		protected List<OC.OrderCodeOptionReference> _relevantOptionReferences;

		/// <summary>
		/// The dimensions.
		/// </summary>
		protected List<Dimensions.DiscriminatorBase> _dimensions;

		/// <summary>
		/// Clones CurrentItem in CreateList, once as a template and once for each accepted variant
		/// in CreateListProduct.
		/// </summary>
		private IProductFactory _factory;

		/// <summary>
		/// The current item index.
		/// </summary>
		protected int _listIndex;

		/// <summary>
		/// The _list
		/// </summary>
		protected List<Objects.IProduct> _list;

		/// <summary>
		/// The current filter properties
		/// </summary>
		protected Dictionary<Guid, double> _currentPropertiesFilter;

		/// <summary>
		/// Snapshot of CurrentItem's input values, taken by SaveInputPropertiesState after each
		/// successful list build. When a build finds nothing, RestoreSavedProperties writes these
		/// values back; while the snapshot is null that method returns before restoring anything.
		/// </summary>
		protected Dictionary<Guid, double> _currentPropertiesInput;

		/// <summary>
		/// The current item index previous
		/// </summary>
		protected int _listIndexPrevious;

		/// <summary>
		/// The _setting current item
		/// </summary>
		protected bool _settingCurrentItem;

		/// <summary>
		/// The _handling inputs
		/// </summary>
		protected bool _handlingInputs;

		/// <summary>
		/// The _product list
		/// </summary>
		protected List<Objects.IProduct> _productList;

		/// <summary>
		/// Allproduct list
		/// </summary>
		protected List<Objects.IProduct> _allProductList;

		/// <summary>
		/// The _isinitializing
		/// </summary>
		protected bool _isinitializing;

		/// <summary>
		/// The _is setting property set input
		/// </summary>
		protected bool _isSettingPropertySetInput;

		/// <summary>
		/// The _just toggleing from single view
		/// </summary>
        protected bool _justToggleingFromSingleView;

		/// <summary>
		/// The properties to print in result grid
		/// </summary>
		protected string[] propertiesToPrintInResultGrid;

		/// <summary>
		/// The _is changing strategy
		/// </summary>
		protected bool _isChangingStrategy;

		/// <summary>
		/// The coolingHeatingNominalTechnicalPropertySetsToCalculate
		/// </summary>
		protected List<Guid> coolingHeatingNominalTechnicalPropertySetsToCalculate;

		/// <summary>
		/// The current filter
		/// </summary>
		protected ListFilterDecentralizedUnits _currentFilter;

		/// <summary>
		/// Maps (HeatRecoveryEfficiencyType, full series name) to the signature for option 01 of
		/// part 01. Only types 1, 2, 4 and 8 are listed, so any other type misses and the
		/// TryGetValue callers get null. Example: type 4 with SCHOOLAIR-B-2014 yields HE, the same
		/// pair IsHEVariant tests for, and type 2 with SCHOOLAIR-D-2014 yields HV, the pair
		/// IsHeatRecoverySelectedvariant tests for.
		/// </summary>
		private readonly Dictionary<Tuple<int, string>, string> heatRecoveryEfficiencyTypeToVariant = new Dictionary<Tuple<int, string>, string>
		{
			// SCHOOLAIR-B
			{ Tuple.Create(1, "SCHOOLAIR-B-2014"), "none" },
			// SCHOOLAIR-D
			{ Tuple.Create(1, "SCHOOLAIR-D-2014"), "none" },
			// SCHOOLAIR-S
			{ Tuple.Create(1, "SCHOOLAIR-S-2014"), "HV" },
			// SCHOOLAIR-V
			{ Tuple.Create(1, "SCHOOLAIR-V-2014"), "none" },

			// SCHOOLAIR-B
			{ Tuple.Create(2, "SCHOOLAIR-B-2014"), "HV" },
			// SCHOOLAIR-D
			{ Tuple.Create(2, "SCHOOLAIR-D-2014"), "HV" },
			// SCHOOLAIR-S
			{ Tuple.Create(2, "SCHOOLAIR-S-2014"), "HV" },
			// SCHOOLAIR-V
			{ Tuple.Create(2, "SCHOOLAIR-V-2014"), "none" },

			// SCHOOLAIR-B
			{ Tuple.Create(4, "SCHOOLAIR-B-2014"), "HE" },
			// SCHOOLAIR-D
			{ Tuple.Create(4, "SCHOOLAIR-D-2014"), "HV" },
			// SCHOOLAIR-S
			{ Tuple.Create(4, "SCHOOLAIR-S-2014"), "HV" },
			// SCHOOLAIR-V
			{ Tuple.Create(4, "SCHOOLAIR-V-2014"), "HV" },

			// SCHOOLAIR-B
			{ Tuple.Create(8, "SCHOOLAIR-B-2014"), "HE" },
			// SCHOOLAIR-D
			{ Tuple.Create(8, "SCHOOLAIR-D-2014"), "HV" },
			// SCHOOLAIR-S
			{ Tuple.Create(8, "SCHOOLAIR-S-2014"), "HV" },
			// SCHOOLAIR-V
			{ Tuple.Create(8, "SCHOOLAIR-V-2014"), "HE" }
		};

		/// <summary>
		/// Maps (strategy filter, full series name, pipe count plus variant signature) to a pair of
		/// construction signatures for option 05 of part 01. DealConstructionAccordingToUISettings
		/// keeps the current construction when it equals either item and otherwise sets Item1.
		/// Example: filter 9, SCHOOLAIR-V-2014 and 2HV give KM. Combinations or series that are not
		/// listed leave the construction untouched.
		/// </summary>
		private readonly Dictionary<Tuple<int, string, string>, Tuple<string, string>> filterToConstructionMapping = new Dictionary<Tuple<int, string, string>, Tuple<string, string>>
		{
			// SCHOOLAIR-V  Without HEX
			{ Tuple.Create(0, "SCHOOLAIR-V-2014", "2none"), Tuple.Create("none", "KM") },

			{ Tuple.Create(0, "SCHOOLAIR-V-2014", "2HE"), Tuple.Create("KM", "") },

			{ Tuple.Create(1, "SCHOOLAIR-V-2014", "2none"), Tuple.Create("none", "KM") },

			{ Tuple.Create(1, "SCHOOLAIR-V-2014", "2HE"), Tuple.Create("KM", "") },

			{ Tuple.Create(2, "SCHOOLAIR-V-2014", "4none"), Tuple.Create("none", "KM") },

			{ Tuple.Create(2, "SCHOOLAIR-V-2014", "4HE"), Tuple.Create("KM", "") },

			{ Tuple.Create(4, "SCHOOLAIR-V-2014", "2none"), Tuple.Create("none", "KM") },

			{ Tuple.Create(4, "SCHOOLAIR-V-2014", "2HE"), Tuple.Create("KM", "") },

			{ Tuple.Create(5, "SCHOOLAIR-V-2014", "2none"), Tuple.Create("none", "KM") },

			{ Tuple.Create(5, "SCHOOLAIR-V-2014", "2HE"), Tuple.Create("KM", "") },

			{ Tuple.Create(6, "SCHOOLAIR-V-2014", "4none"), Tuple.Create("none", "KM") },

			{ Tuple.Create(6, "SCHOOLAIR-V-2014", "4HE"), Tuple.Create("KM", "") },
			// SCHOOLAIR-V With HEX
			{ Tuple.Create(8, "SCHOOLAIR-V-2014", "2none"), Tuple.Create("none", "KM") },

			{ Tuple.Create(8, "SCHOOLAIR-V-2014", "2HE"), Tuple.Create("KM", "") },

			{ Tuple.Create(8, "SCHOOLAIR-V-2014", "2HV"), Tuple.Create("none", "KM") },

			{ Tuple.Create(9, "SCHOOLAIR-V-2014", "2none"), Tuple.Create("KM", "") },

			{ Tuple.Create(9, "SCHOOLAIR-V-2014", "2HE"), Tuple.Create("KM", "") },

			{ Tuple.Create(9, "SCHOOLAIR-V-2014", "2HV"), Tuple.Create("KM", "") },

			{ Tuple.Create(10, "SCHOOLAIR-V-2014", "4none"), Tuple.Create("KM", "") },

			{ Tuple.Create(10, "SCHOOLAIR-V-2014", "4HE"), Tuple.Create("KM", "") },

			{ Tuple.Create(10, "SCHOOLAIR-V-2014", "4HV"), Tuple.Create("KM", "") },

			{ Tuple.Create(12, "SCHOOLAIR-V-2014", "2none"), Tuple.Create("none", "KM") },

			{ Tuple.Create(12, "SCHOOLAIR-V-2014", "2HE"), Tuple.Create("KM", "") },

			{ Tuple.Create(12, "SCHOOLAIR-V-2014", "2HV"), Tuple.Create("none", "KM") },

			{ Tuple.Create(13, "SCHOOLAIR-V-2014", "2none"), Tuple.Create("KM", "") },

			{ Tuple.Create(13, "SCHOOLAIR-V-2014", "2HE"), Tuple.Create("KM", "") },

			{ Tuple.Create(13, "SCHOOLAIR-V-2014", "2HV"), Tuple.Create("KM", "") },

			{ Tuple.Create(14, "SCHOOLAIR-V-2014", "4none"), Tuple.Create("KM", "") },

			{ Tuple.Create(14, "SCHOOLAIR-V-2014", "4HE"), Tuple.Create("KM", "") },

			{ Tuple.Create(14, "SCHOOLAIR-V-2014", "4HV"), Tuple.Create("KM", "") },
			// SCHOOLAIR-B
			{ Tuple.Create(0, "SCHOOLAIR-B-2014", "2none"), Tuple.Create("KR", "") },

			{ Tuple.Create(0, "SCHOOLAIR-B-2014", "2HE"), Tuple.Create("KR", "") },

			{ Tuple.Create(1, "SCHOOLAIR-B-2014", "2none"), Tuple.Create("KR", "") },

			{ Tuple.Create(1, "SCHOOLAIR-B-2014", "2HE"), Tuple.Create("KR", "")},

			{ Tuple.Create(2, "SCHOOLAIR-B-2014", "4none"), Tuple.Create("KR", "") },

			{ Tuple.Create(4, "SCHOOLAIR-B-2014", "2none"), Tuple.Create("KR", "") },

			{ Tuple.Create(4, "SCHOOLAIR-B-2014", "2HE"), Tuple.Create("KR", "") },

			{ Tuple.Create(5, "SCHOOLAIR-B-2014", "2none"), Tuple.Create("KR", "") },

			{ Tuple.Create(5, "SCHOOLAIR-B-2014", "2HE"), Tuple.Create("KR", "") },

			{ Tuple.Create(6, "SCHOOLAIR-B-2014", "4none"), Tuple.Create("KR", "") },

			{ Tuple.Create(8, "SCHOOLAIR-B-2014", "2none"), Tuple.Create("KR", "") },

			{ Tuple.Create(8, "SCHOOLAIR-B-2014", "2HE"), Tuple.Create("KR", "") },

			{ Tuple.Create(8, "SCHOOLAIR-B-2014", "2HV"), Tuple.Create("KR", "KL") },

			{ Tuple.Create(9, "SCHOOLAIR-B-2014", "2none"), Tuple.Create("KR", "") },

			{ Tuple.Create(9, "SCHOOLAIR-B-2014", "2HE"), Tuple.Create("KR", "") },

			{ Tuple.Create(9, "SCHOOLAIR-B-2014", "2HV"), Tuple.Create("KR", "KL") },

			{ Tuple.Create(10, "SCHOOLAIR-B-2014", "4none"), Tuple.Create("KR", "") },

			{ Tuple.Create(10, "SCHOOLAIR-B-2014", "4HV"), Tuple.Create("KR", "KL") },

			{ Tuple.Create(12, "SCHOOLAIR-B-2014", "2none"), Tuple.Create("KR", "") },

			{ Tuple.Create(12, "SCHOOLAIR-B-2014", "2HE"), Tuple.Create("KR", "") },

			{ Tuple.Create(12, "SCHOOLAIR-B-2014", "2HV"), Tuple.Create("KR", "KL") },

			{ Tuple.Create(13, "SCHOOLAIR-B-2014", "2none"), Tuple.Create("KR", "") },

			{ Tuple.Create(13, "SCHOOLAIR-B-2014", "2HE"), Tuple.Create("KR", "") },

			{ Tuple.Create(13, "SCHOOLAIR-B-2014", "2HV"), Tuple.Create("KR", "KL") },

			{ Tuple.Create(14, "SCHOOLAIR-B-2014", "4none"), Tuple.Create("KR", "") },

			{ Tuple.Create(14, "SCHOOLAIR-B-2014", "4HV"), Tuple.Create("KR", "KL") },

			// SCHOOLAIR-D Without HEX
			{ Tuple.Create(0, "SCHOOLAIR-D-2014", "2none"), Tuple.Create("BB", "")},

			{ Tuple.Create(1, "SCHOOLAIR-D-2014", "2none"), Tuple.Create("BB", "") },

			{ Tuple.Create(2, "SCHOOLAIR-D-2014", "4none"), Tuple.Create("BB", "") },

			{ Tuple.Create(4, "SCHOOLAIR-D-2014", "2none"), Tuple.Create("BB", "") },

			{ Tuple.Create(5, "SCHOOLAIR-D-2014", "2none"), Tuple.Create("BB", "") },

			{ Tuple.Create(6, "SCHOOLAIR-D-2014", "4none"), Tuple.Create("BB", "") },

			// SCHOOLAIR-D With HEX
			{ Tuple.Create(8, "SCHOOLAIR-D-2014", "2none"), Tuple.Create("BB", "") },

			{ Tuple.Create(8, "SCHOOLAIR-D-2014", "2HV"), Tuple.Create("BB", "") },

			{ Tuple.Create(10, "SCHOOLAIR-D-2014", "4HV"), Tuple.Create("BB", "") },

			{ Tuple.Create(12, "SCHOOLAIR-D-2014", "2none"), Tuple.Create("BB", "") },

			{ Tuple.Create(12, "SCHOOLAIR-D-2014", "2HV"), Tuple.Create("BB", "") },

			{ Tuple.Create(14, "SCHOOLAIR-D-2014", "4HV"), Tuple.Create("BB", "") }

			// ZAB/SEK ==> no effect at all
		};
		#endregion Fields

		#region Constructors

		/// <summary>
		/// Initializes a new instance of the <see cref="ListProductSelectorDecentralizedAirUnits"/> class.
		/// </summary>
		/// <param name="factory">The factory.</param>
		public ListProductSelectorDecentralizedAirUnits(IProductFactory factory)
		{
			// All other state stays unset until Init and SetDimensions run; CreateList needs the
			// option references from SetDimensions and the filter created by Init.
			_factory = factory;
		}

		#endregion Constructors

		#region Properties

		public VolumflowModes VolumeflowMode
		{
			// Reports VolumflowModes.none no matter what state the selector is in.
			get { return VolumflowModes.none; }
		}

		/// <summary>
		/// Vertical dimension names are not offered by this selector; reading either property
		/// throws NotSupportedException.
		/// </summary>
		public IEnumerable<string> DimensionsVerticalEnhanced => throw new NotSupportedException();

		public IEnumerable<string> DimensionsVerticalStandard => throw new NotSupportedException();

		public int CurrentItemRowIndex
		{
			// Index into List of the row that SetCurrentItem last copied into CurrentItem;
			// FindIndex falls back to 0 when no row matches.
			get { return _listIndex; }
		}

		public List<Objects.IProduct> List
		{
			// The filtered rows shown to the user. UpdateList and the order-code handler replace
			// the list as a whole, and ClearList empties it in place.
			get { return _list; }
		}

		public IListProductSelectorFilter Filter
		{
			// The same filter object whose events Init subscribes to; it stays null until Init or
			// BuildListFilterData creates one.
			get { return _currentFilter; }
		}

		#endregion Properties

		#region Events

		/// <summary>
		/// During one CreateList pass, BeforeUpdateList is raised several times: at the start,
		/// before iteration and after each created product.
		/// </summary>
		public event EventHandler<EventArgs> BeforeUpdateList;

		/// <summary>
		/// Raised with the presentation of each iterated order code, whether or not a product was
		/// added for it.
		/// </summary>
		public event EventHandler<string> NextProductHandler;

		/// <summary>
		/// Raised once per CreateList build from its finally block, even when cloning throws.
		/// </summary>
		public event EventHandler<EventArgs> AfterUpdateList;

		public event EventHandler<EventArgs> Changed;

		/// <summary>
		/// Raised when CurrentItem reports a change to its order-code property.
		/// </summary>
		protected void OnChanged()
		{
			Changed?.Invoke(this, new EventArgs());
		}

		public event EventHandler<Objects.ChangeDeniedEventArgs> ChangeDenied;

		/// <summary>
		/// Empties the visible list unless a row is being copied into CurrentItem, then raises
		/// ChangeDenied with the message format and its arguments.
		/// </summary>
		protected void OnChangeDenied(string message, params string[] messageArgs)
		{
			if (!_settingCurrentItem)
			{
				ClearList();
			}
			ChangeDenied?.Invoke(this, new Objects.ChangeDeniedEventArgs(message, messageArgs));
		}

		#endregion Events

		#region Public Methods

		/// <summary>
		/// Gets the additional list column infos.
		/// </summary>
		/// <returns></returns>
		public List<ListColumnInfo> GetAdditionalListColumnInfos()
		{
			var translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance<CYSADEX.Core.ITranslatingService>();
			var result = new List<ListColumnInfo>();
			// Passes the current heat exchanger presentation on. The call fills
			// propertiesToPrintInResultGrid as a side effect, and CreateListProduct and
			// SurvivesFilter read that field afterwards.
			var heatExchangerType = CurrentItem.Ordercode.GetPart("01").GetOption("02").CurrentPresentation;
			SelectPropertiesToPrintInResultGrid(heatExchangerType);

			// Columns follow the order of CurrentItem's output properties, not the order of the id
			// array. A property that sits in two output sets yields two columns.
			foreach (Objects.ITechnicalProperty technicalProperty in CurrentItem.TechnicalPropertySetsOutput.SelectMany(tps => tps.Properties))
			{
				// While no strategy has matched a case, the array is null and no columns are
				// added.
				if (propertiesToPrintInResultGrid != null)
				{
					if (propertiesToPrintInResultGrid.Contains(technicalProperty.Id.ToString()))
					{
						result.Add(new ListColumnInfo(technicalProperty.Id, technicalProperty.Name, TechnicalPropertyTarget.Value));
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Picks the result-grid property ids from CurrentItem's strategy by comparing its string
		/// form with literal ids; for example, the first literal equals
		/// ID_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW. A strategy with no case keeps the
		/// array from the previous call.
		/// </summary>
		protected virtual void SelectPropertiesToPrintInResultGrid(string heatExchangerType)
		{
			switch (CurrentItem.StrategyId.ToString())
			{
				// Heating without heat recovery by water flow, and heating by water flow for
				// ZAB/SEK.
				case "913414c8-0105-491c-9e66-1bd8ad5fc5bb":
				case "212abc64-6d36-42e4-8343-1bef6fa51f21":
					propertiesToPrintInResultGrid = new string[]{
																 "a4c7bb7e-8431-4c07-a613-65f92b93b3d5",      // soundPressureLevel SEL_LPA
																 "f481f2c5-ae20-4c04-970a-47e31dc12082",      // thermalOutputRoomHeating
																 "2788e5f7-cb58-4c12-8727-c5971a500f06",      // refrigerationOutputEvaporator roomCooling
																 "d99eb02b-f4e7-4d7e-ac4d-3ae093e0d3d3",      // heatRecoveryTemperatueExchangeEfficiency
																 "963b6928-f951-453b-9ded-f42a68afcaf0",     // condensateMassFlowCooling
																 "c53bc681-a590-4486-ab85-d3df535a17a3"     // condensateMassFlowHeating
					};
					break;

				// Heating without heat recovery by water temperatures; the water heat flow column
				// takes the place of the heat recovery efficiency.
				case "66a7e58c-179f-4b32-80fa-17ce4dee743a":
					propertiesToPrintInResultGrid = new string[]{
																 "a4c7bb7e-8431-4c07-a613-65f92b93b3d5",      // soundPressureLevel SEL_LPA
																 "f481f2c5-ae20-4c04-970a-47e31dc12082",      // thermalOutputRoomHeating
																 "2788e5f7-cb58-4c12-8727-c5971a500f06",      // refrigerationOutputEvaporator roomCooling
																 "4d60457c-2b18-4ad6-ab6d-44a47ddc2c73",      // QV-WATER-HEAT
																 "963b6928-f951-453b-9ded-f42a68afcaf0",     // condensateMassFlowCooling
																 "c53bc681-a590-4486-ab85-d3df535a17a3"     // condensateMassFlowHeating
					};
					break;

				// Cooling and heating without recovery by water flow, cooling-heating by water
				// flow for ZAB/SEK, and the two strategies that calculate recovery for cooling
				// only; this is the widest column set and includes the water cool flow.
				case "169f35c7-b23d-4858-9933-dbbd0a001a83": //CoolingAndHeatingWORecoveryCalculationGivenVolumeFlow
				case "d999b5b2-9a1f-4e91-a908-b0a22c8cc0ee":
				case "ac104aee-1e3c-4875-b3c1-31062310d5f0":
				case "c1607740-9576-4f90-bd5f-7382dbdd9656":
					propertiesToPrintInResultGrid = new string[]{
																  "26745acb-925f-4280-a110-6aa8068f2ee2",      // coolingCapacityRatedPower
																  "b9fb0d29-16ea-48c1-8e6d-1e2cd87b8cde",      // heatExchangeRatedPower
																  "c713cd25-3a5f-44f9-9d50-c084ee12b6ac",      // QV-WATER-COOL
																  "9ec11b98-2b9f-4ca4-af74-4368022e2075",      // thermalOutputRoomHeatingRange
																  "60f9ad91-5aa5-4e2e-9101-f95962c0ecac",      // condensateMassFlowHeating
																  "257488b8-fb8e-4105-bde6-8a4bae78f304",      //  thermalOutputEnergyRecovery
																  "7a46efee-76e5-448a-b811-57133d1d8a70",      //wateFlow
																  "f481f2c5-ae20-4c04-970a-47e31dc12082",      // thermalOutputRoomHeating
																  "2788e5f7-cb58-4c12-8727-c5971a500f06",      // refrigerationOutputEvaporator roomCooling
																  "d99eb02b-f4e7-4d7e-ac4d-3ae093e0d3d3",      // heatRecoveryTemperatueExchangeEfficiency
																  "963b6928-f951-453b-9ded-f42a68afcaf0",      // condensateMassFlowCooling
																  "c53bc681-a590-4486-ab85-d3df535a17a3",       // condensateMassFlowHeating
																  "a4c7bb7e-8431-4c07-a613-65f92b93b3d5"      // soundPressureLevel SEL_LPA
					};
					break;

				// Cooling-heating by water flow, with or without calculated recovery, including
				// its ZAB/SEK form. Both condensate ids are present, so SurvivesFilter runs its
				// construction check for these.
				case "4636230d-e78c-4bd8-85fe-848088b2eb03":
				case "0bc60140-a39a-4780-b0ae-4759a648fb5d":
				case "1166d9d5-140d-4269-808d-95a330ccf368":     //CoolingHeatingHeatRecoveryCalculationGivenVolumeFlow
					propertiesToPrintInResultGrid = new string[]{
																     "a4c7bb7e-8431-4c07-a613-65f92b93b3d5",
																 "26745acb-925f-4280-a110-6aa8068f2ee2",      // coolingCapacityRatedPower
																 "b9fb0d29-16ea-48c1-8e6d-1e2cd87b8cde",      // heatExchangeRatedPower
																 "9ec11b98-2b9f-4ca4-af74-4368022e2075",      // thermalOutputRoomHeatingRange
																 "60f9ad91-5aa5-4e2e-9101-f95962c0ecac",      // condensateMassFlowHeating
																 "257488b8-fb8e-4105-bde6-8a4bae78f304",      //  thermalOutputEnergyRecovery
																 "f481f2c5-ae20-4c04-970a-47e31dc12082",      // thermalOutputRoomHeating
																 "2788e5f7-cb58-4c12-8727-c5971a500f06",      // refrigerationOutputEvaporator roomCooling
																 "d99eb02b-f4e7-4d7e-ac4d-3ae093e0d3d3",      // heatRecoveryTemperatueExchangeEfficiency
																 "963b6928-f951-453b-9ded-f42a68afcaf0",      // condensateMassFlowCooling
																 "c53bc681-a590-4486-ab85-d3df535a17a3"      // condensateMassFlowHeating
					};
					break;

				// Cooling-heating by water temperatures, with calculated recovery or as the plain
				// given-temperature strategy; both water flow columns are shown.
				case "d0d5a6e0-fb57-4560-8116-49814213cde8":
				case "a36d8a7b-1646-48cb-85a0-030122ae6e54":
					propertiesToPrintInResultGrid = new string[]{
																  "a4c7bb7e-8431-4c07-a613-65f92b93b3d5",
																  "26745acb-925f-4280-a110-6aa8068f2ee2",      // coolingCapacityRatedPower
																  "b9fb0d29-16ea-48c1-8e6d-1e2cd87b8cde",      // heatExchangeRatedPower
																  "c713cd25-3a5f-44f9-9d50-c084ee12b6ac",      // QV-WATER-COOL
																  "60f9ad91-5aa5-4e2e-9101-f95962c0ecac",      // condensateMassFlowHeating
																  "257488b8-fb8e-4105-bde6-8a4bae78f304",      //  thermalOutputEnergyRecovery
																  "f481f2c5-ae20-4c04-970a-47e31dc12082",      // thermalOutputRoomHeating
																  "2788e5f7-cb58-4c12-8727-c5971a500f06",      // refrigerationOutputEvaporator roomCooling
																  "4d60457c-2b18-4ad6-ab6d-44a47ddc2c73",  // QV-WATER-HEAT
																  "963b6928-f951-453b-9ded-f42a68afcaf0",  // condensateMassFlowCooling
																  "c53bc681-a590-4486-ab85-d3df535a17a3" // condensateMassFlowHeating
					};
					break;

				// Cooling and heating without recovery by water temperatures; this is the same as
				// the set above but without the first condensate heating id.
				case "facbdebd-817a-401a-834e-edfbc29ea2b1":
					propertiesToPrintInResultGrid = new string[]{
						"a4c7bb7e-8431-4c07-a613-65f92b93b3d5",
						"26745acb-925f-4280-a110-6aa8068f2ee2",      // coolingCapacityRatedPower
						"b9fb0d29-16ea-48c1-8e6d-1e2cd87b8cde",      // heatExchangeRatedPower
						"c713cd25-3a5f-44f9-9d50-c084ee12b6ac",      // QV-WATER-COOL
						"257488b8-fb8e-4105-bde6-8a4bae78f304",      //  thermalOutputEnergyRecovery
						"f481f2c5-ae20-4c04-970a-47e31dc12082",      // thermalOutputRoomHeating
						"2788e5f7-cb58-4c12-8727-c5971a500f06",      // refrigerationOutputEvaporator roomCooling
						"4d60457c-2b18-4ad6-ab6d-44a47ddc2c73",  // QV-WATER-HEAT
						"963b6928-f951-453b-9ded-f42a68afcaf0",  // condensateMassFlowCooling
						"c53bc681-a590-4486-ab85-d3df535a17a3" // condensateMassFlowHeating
					};
					break;

				// Heating by water temperatures, with calculated recovery or plain.
				case "67c149ec-d7e1-4d02-9a3d-3253576da694":
				case "8828457c-a54e-4f03-b6a1-4d0ffae2a15c":
					propertiesToPrintInResultGrid = new string[]{
						"a4c7bb7e-8431-4c07-a613-65f92b93b3d5",
						"f481f2c5-ae20-4c04-970a-47e31dc12082",      // thermalOutputRoomHeating
						"2788e5f7-cb58-4c12-8727-c5971a500f06",      // refrigerationOutputEvaporator roomCooling
						"4d60457c-2b18-4ad6-ab6d-44a47ddc2c73",  // QV-WATER-HEAT
						"963b6928-f951-453b-9ded-f42a68afcaf0",  // condensateMassFlowCooling
						"c53bc681-a590-4486-ab85-d3df535a17a3" // condensateMassFlowHeating
					};
					break;

				// Heating by water flow, plain, with calculated recovery, or in its ZAB/SEK form.
				case "e21f2e80-7831-427f-a836-39346c9cf093":
				case "6445adfa-013e-4fe6-9913-fa58601d6316":
				case "a1347959-e1ff-4e7a-954b-4050dded11c8":
					propertiesToPrintInResultGrid = new string[]{
						"a4c7bb7e-8431-4c07-a613-65f92b93b3d5",
						"f481f2c5-ae20-4c04-970a-47e31dc12082",      // thermalOutputRoomHeating
						"2788e5f7-cb58-4c12-8727-c5971a500f06",      // refrigerationOutputEvaporator roomCooling
						"d99eb02b-f4e7-4d7e-ac4d-3ae093e0d3d3",      // heatRecoveryTemperatueExchangeEfficiency
						"963b6928-f951-453b-9ded-f42a68afcaf0",  // condensateMassFlowCooling
						"c53bc681-a590-4486-ab85-d3df535a17a3" // condensateMassFlowHeating
					};
					break;

				// Electric heating with calculated recovery. Neither condensate id is in this set,
				// so SurvivesFilter skips its construction test for it.
				case "70e031e7-ceaa-414b-9460-0a3a0594a387":
				case "7eeac328-97ca-4b46-882c-a1961c63d59f":
					propertiesToPrintInResultGrid = new string[]{
						"08cb3aaa-a5b7-4cad-843a-10de85399d5f",
						"a4c7bb7e-8431-4c07-a613-65f92b93b3d5",
						"1afbcd8f-7347-45d5-a72e-88b1e96db282",
						"f481f2c5-ae20-4c04-970a-47e31dc12082",     // thermalOutputRoomHeating
						"2788e5f7-cb58-4c12-8727-c5971a500f06"     // refrigerationOutputEvaporator roomCooling
					};
					break;

				// Electric heating without recovery calculation; three columns and no condensate
				// test.
				case "a9704499-f872-4fd5-beee-78d16d764ad2":
					propertiesToPrintInResultGrid = new string[]{
						"08cb3aaa-a5b7-4cad-843a-10de85399d5f",
						"a4c7bb7e-8431-4c07-a613-65f92b93b3d5",
						"f481f2c5-ae20-4c04-970a-47e31dc12082"     // thermalOutputRoomHeating
					};
					break;
			}
		}

		/// <summary>
		/// Prepares the selector for a product. It installs a new calculator for the product's
		/// current strategy, makes sure a filter exists and is wired, snapshots the filter inputs
		/// and picks a strategy from the filter. It then either builds the full list, when opened
		/// from the product tree, or shows the product alone as row 0. Returns false only when
		/// UpdateList does.
		/// </summary>
		public override bool Init(Objects.IProduct business, Dictionary<Guid, SettingsEntry> legacySettings = null, Boolean forceUpdate = false, Boolean isOpenedFromProductTree = false)
		{
			bool result = true;
			var methodName = System.Reflection.MethodBase.GetCurrentMethod().Name;

			// determine current strategy from business
			var currentStrategy = business.Strategies.Where(x => x.Name == business.CurrentStrategyName).FirstOrDefault();

			// The calculator's item list is cleared before SetCalculator installs it on the
			// product.
			var calculator = new Calculation.Calculator(business as Objects.Product, currentStrategy) { };
			calculator.Items.Clear();

			// Records which selector the user came from; the toggle check below compares it with
			// the product selector.
			if (UIControl.CurrentSelectorType != SelectorTypes.ObjectSelector)
			{
				UIControl.PreviousSelectorType = UIControl.CurrentSelectorType;
				UIControl.CurrentSelectorType = SelectorTypes.ObjectSelector;
			}

			business.SetCalculator(calculator);

			Log.Debug("  {0}.{1}: START", LogTypeName, methodName);

			// Legacy settings only fill properties that are still NaN, and they use each entry's
			// ValueMax. Calculation is deactivated before these writes. Every key must exist in
			// TechnicalPropertiesByIdDict, or the indexer throws.
			if (legacySettings != null)
			{
				business.SetCalculationState(Objects.CalculationState.Deactivated);

				foreach (KeyValuePair<Guid, SettingsEntry> item in legacySettings)
				{
					Objects.ITechnicalProperty tp = business.TechnicalPropertiesByIdDict[item.Key];

					if (Double.IsNaN(tp.Value))
					{
						tp.Value = item.Value.ValueMax;
					}
				}
			}
			_justToggleingFromSingleView = UIControl.PreviousSelectorType == SelectorTypes.ProductSelector;

			// With no stored filter data, or when coming from the single view, BuildListFilterData
			// replaces _currentFilter with a new filter built from the product and returns its
			// serialized data; otherwise the stored string is kept.
			business.ListFilterData = BuildListFilterData(business, _justToggleingFromSingleView);
            // The listed input properties are stripped from the product's input sets before the
            // product becomes CurrentItem.
            RemoveNotNeededInputTechnicalProperties(business);

			// The string is captured before CurrentItem is assigned, so the test below can tell
			// whether filter data existed at this point.
			string preparedListFilter = business.ListFilterData?.Clone() as string;

			CurrentItem = business;
			LockCurrentOrdercode();

			// When toggling from the single view, this builds a second fresh filter that replaces
			// the one made above.
			if (preparedListFilter == null || _justToggleingFromSingleView)
			{
				business.ListFilterData = BuildListFilterData(business, _justToggleingFromSingleView);
			}

			if (_currentFilter == null)
				_currentFilter = new ListFilterDecentralizedUnits(business, null);

			// The handlers are detached before the filter data is loaded and attached again
			// afterwards. Events raised by that load do not reach this selector, and repeated Init
			// calls never leave a handler attached twice.
			_currentFilter.CalculationButtonClicked -= CurrentFilter_CalculationButtonClicked;
			_currentFilter.ResetResultListRequested -= CurrentFilter_ResetResultListRequested;
			_currentFilter.AdaptHeatExchangerInOrderCode -= CurrentFilter_AdaptHeatExchangerInOrderCode;
			_currentFilter.AdaptCurrentFilter -= CurrentFilter_Update;

			// A product without filter data gets the filter's current state serialized into it;
			// otherwise the filter is loaded from the product's data.
			if (CurrentItem.ListFilterData == null)
			{
				CurrentItem.ListFilterData = _currentFilter.GetData();
			}
			else
			{
				_currentFilter.SetFilterData(CurrentItem.ListFilterData);
			}
			_currentFilter.CalculationButtonClicked += CurrentFilter_CalculationButtonClicked;
			_currentFilter.ResetResultListRequested += CurrentFilter_ResetResultListRequested;
			_currentFilter.AdaptHeatExchangerInOrderCode += CurrentFilter_AdaptHeatExchangerInOrderCode;
			_currentFilter.AdaptCurrentFilter += CurrentFilter_Update;

			// Re-locks the order-code options after the filter work above.
			LockCurrentOrdercode();
			// initialize filter properties state
			this._currentPropertiesFilter =
				CurrentItem.TechnicalPropertySetsInputFilter
					.SelectMany(tps => tps.Properties)
					.ToDictionary(k => k.Id, v => v.Value);

			// Turns the filter flags into a strategy and an order-code variant; the method itself
			// does nothing while toggling from the single view.
			this.SetStrategyCorrespondingToUISettings();
			this._list = new List<Objects.IProduct>();

			// When _CurrentItem_StrategyChanged has flagged a strategy change, both branches are
			// skipped and the list stays empty until the next update.
			if (isOpenedFromProductTree && !this._isChangingStrategy)
			{
				Log.Debug("  {0}.{1}: END", LogTypeName, methodName);
				result = this.UpdateList(forceUpdate);
			}
			else if (!this._isChangingStrategy)
			{
				// Without a full build, the list holds only CurrentItem. Forcing SetCurrentItem at
				// row 0 copies CurrentItem's own values back into it and stores the filter data on
				// it.
				this._list.Add(this.CurrentItem);

				this._listIndexPrevious = this._listIndex;
				this._listIndex = 0;

				this.SetCurrentItem(this._listIndex, true);   // update list before list selector is opened
			}

			this._isChangingStrategy = false;
			this._isinitializing = false;

			// Marks the LPA selection and both min-phi selections DoNotCalculate on CurrentItem.
			SetInputFilterDoNotCalculate(true);

			_justToggleingFromSingleView = false;           // One-time try. We don't want to get stuck
			UIControl.PreviousSelectorType = SelectorTypes.ObjectSelector;    // Standard if not changing to signatur selector.

			return result;
		}

		/// <summary>
		/// Slims the down business.
		/// </summary>
		protected virtual void SlimDownBusiness(Objects.IProduct business, IEnumerable<Calculation.CalculatorItemKey> calculatorItemKeys)
		{
			// Marks DoNotCalculate on every property of the product that no calculator key refers
			// to, so only the dependency closure of the grid columns stays calculated; the listed
			// dummy id is never marked. The key sequence is searched once per property.
			foreach (Objects.ITechnicalProperty technicalProperty in ((Objects.Product)business).AllTechnicalProperties)
			{
				if (calculatorItemKeys.FirstOrDefault(x => x.TechnicalPropertyId == technicalProperty.Id) == null && technicalProperty.Id != Guid.Parse("118da706-4253-45f7-a23c-efb06ee729ff"))
				{
					// Removes all TPs not needed for available strategies
					// Remember: to disable Heat pump performance TP
					((Objects.TechnicalProperty)technicalProperty).DoNotCalculate = true;
				}
			}
		}
		/// <summary>
		/// Applies the filter choices to CurrentItem. For SCHOOLAIR-S it picks the electric
		/// strategy from HeatRecoveryUse (0 means without recovery) and sets StrategyId without the
		/// availability check in SetSuitableOrderCodeAndStrategy. For other series,
		/// FanAirVolumeFlowType 1 or 4 sets the heat exchanger option to 2 or 4, and other values
		/// leave it alone.
		/// </summary>
		protected void CurrentFilter_AdaptHeatExchangerInOrderCode(object sender, EventArgs e)
		{
			if (sender is ListFilterDecentralizedUnits)
			{
				if (CurrentItem.Ordercode.SerieAlias.Equals("SCHOOLAIR-S"))
				{
					CurrentItem.StrategyId = ((ListFilterDecentralizedUnits)sender).HeatRecoveryUse == 0 ? ID_ELECTRIC_HEATING_WO_HEAT_RECOVERY_CALCULATION : ID_ELECTRIC_HEATING_HEAT_RECOVERY_CALCULATED;
				}
				else
				{
					if (((ListFilterDecentralizedUnits)sender).FanAirVolumeFlowType == 1)
					{
						CurrentItem.Ordercode.GetPart("01").GetOption("02").SetCurrent("2");
					}
					else if (((ListFilterDecentralizedUnits)sender).FanAirVolumeFlowType == 4)
					{
						CurrentItem.Ordercode.GetPart("01").GetOption("02").SetCurrent("4");
					}
				}
			}
		}

		/// <summary>
		/// Copies six filter fields from the sending filter into _currentFilter, then round-trips
		/// the data through GetData and SetFilterData so CurrentItem holds the serialized state.
		/// The strategy is recomputed afterwards, even when the sender is of another type.
		/// </summary>
		protected void CurrentFilter_Update(object sender, EventArgs e)
		{
			if (sender is ListFilterDecentralizedUnits)
			{
				_currentFilter.FanAirVolumeFlowType = ((ListFilterDecentralizedUnits)sender).FanAirVolumeFlowType;
				_currentFilter.HeatRecoveryEfficiencyType = ((ListFilterDecentralizedUnits)sender).HeatRecoveryEfficiencyType;
				_currentFilter.TwoPipesChangeOverStatus = ((ListFilterDecentralizedUnits)sender).TwoPipesChangeOverStatus;
				_currentFilter.HeatRecoveryUse = ((ListFilterDecentralizedUnits)sender).HeatRecoveryUse;
				_currentFilter.NominalVolumeFlow = ((ListFilterDecentralizedUnits)sender).NominalVolumeFlow;
				_currentFilter.FourPipesCoolingHeatingStatus = ((ListFilterDecentralizedUnits)sender).FourPipesCoolingHeatingStatus;
				CurrentItem.ListFilterData = _currentFilter.GetData();
				_currentFilter.SetFilterData(CurrentItem.ListFilterData);
			}
			SetStrategyCorrespondingToUISettings();
		}

		/// <summary>
		/// Sets the strategy corresponding to user interface settings.
		/// </summary>
		protected virtual void SetStrategyCorrespondingToUISettings()
		{
			// Returns without changes while toggling from the single view, so the strategy and
			// order code chosen there are kept.
			if (_justToggleingFromSingleView)
			{
				return;
			}

			// Packs the four filter flags into 0..15, with HeatRecoveryUse as bit 3,
			// NominalVolumeFlow as bit 2, FourPipes as bit 1 and TwoPipes as bit 0. Example:
			// recovery 1, nominal 0, four pipes 1 and change-over 0 give 8 + 2 = 10, which the
			// case shared with 9 handles.
			int strategyFilter = BuildBinaryFromBits(_currentFilter.HeatRecoveryUse, _currentFilter.NominalVolumeFlow, _currentFilter.FourPipesCoolingHeatingStatus, _currentFilter.TwoPipesChangeOverStatus);
			// The construction is adjusted before the variant and the strategy, using the same
			// packed value.
			DealConstructionAccordingToUISettings(strategyFilter);

			// SCHOOLAIR-S always gets variant HV; any filter value other than 0 selects the
			// electric strategy with calculated heat recovery.
			if (CurrentItem.Ordercode.SerieAlias.Equals("SCHOOLAIR-S"))
			{
				SetSuitableOrderCodeAndStrategy("HV", strategyFilter == 0 ? ID_ELECTRIC_HEATING_WO_HEAT_RECOVERY_CALCULATION : ID_ELECTRIC_HEATING_HEAT_RECOVERY_CALCULATED);
				return;
			}

			// Each case first asks whether the filter selects the series' heat recovery variant
			// (HV), then whether it is the HE variant, and otherwise uses none. Values 7, 11 and
			// 15 fall to default and change nothing.
			switch (strategyFilter)
			{
				//HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW --> evtl Zwischenstrategie default
				case 0:
					// Filter 0 with HV: a heating strategy becomes heating by water flow, and any
					// other strategy becomes cooling-heating by water flow.
					if (IsHeatRecoverySelectedvariant())
						{
							if (IsHeatingStrategy(CurrentItem.StrategyId))
								SetSuitableOrderCodeAndStrategy("HV", ID_HEATING_GIVEN_WATER_FLOW);
							else
								SetSuitableOrderCodeAndStrategy("HV", ID_COOLING_HEATING_GIVEN_WATER_FLOW);
						}
						else
						{
							if (IsHEVariant())
								SetSuitableOrderCodeAndStrategy("HE", ID_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW);
							else
								SetSuitableOrderCodeAndStrategy("none", ID_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW);
						}
					break;

				//COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW --> current strategy default
				case 1:
				case 2:
					// For SCHOOLAIR-D with HV, the without-recovery cooling and heating strategy
					// is used rather than the cooling-heating one.
					if (IsHeatRecoverySelectedvariant())
					{
						if (CurrentItem.Ordercode.SerieAlias.Equals("SCHOOLAIR-D"))
							SetSuitableOrderCodeAndStrategy("HV", ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW);
						else
							SetSuitableOrderCodeAndStrategy("HV", ID_COOLING_HEATING_GIVEN_WATER_FLOW);
					}
					else
					{
						if (IsHEVariant())
							SetSuitableOrderCodeAndStrategy("HE", ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW);
						else
							SetSuitableOrderCodeAndStrategy("none", ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW);
					}

					break;

				//COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES --> current strategy default
				case 3:
					if (IsHeatRecoverySelectedvariant())
						SetSuitableOrderCodeAndStrategy("HV", ID_COOLING_HEATING_GIVEN_WATER_TEMPERATURES);
					else
					{
						if (IsHEVariant())
							SetSuitableOrderCodeAndStrategy("HE", ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES);
						else
							SetSuitableOrderCodeAndStrategy("none", ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES);
					}
					break;

				//HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES --> current strategy default
				case 4:
					// With HV, only the variant is set and the current strategy is passed back
					// unchanged.
					if (IsHeatRecoverySelectedvariant())
						SetSuitableOrderCodeAndStrategy("HV", CurrentItem.StrategyId);
					else
					{
						if (IsHEVariant())
							SetSuitableOrderCodeAndStrategy("HE", ID_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES);
						else
							SetSuitableOrderCodeAndStrategy("none", ID_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES);
					}
					break;

				//COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES --> current strategy default
				case 5:
				case 6:
					if (IsHeatRecoverySelectedvariant())
						SetSuitableOrderCodeAndStrategy("HV", ID_COOLING_HEATING_GIVEN_WATER_TEMPERATURES);
					else
					{
						if (IsHEVariant())
							SetSuitableOrderCodeAndStrategy("HE", ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES);
						else
							SetSuitableOrderCodeAndStrategy("none", ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES);
					}
					break;

				//HEATING_WITH_HEAT_RECOVERY_GIVEN_WATER_FLOW
				case 8:
					if (IsHeatRecoverySelectedvariant())
						SetSuitableOrderCodeAndStrategy("HV", ID_HEATING_GIVEN_WATER_FLOW);
					else
					{
						if (IsHEVariant())
							SetSuitableOrderCodeAndStrategy("HE", ID_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW);
						else
							SetSuitableOrderCodeAndStrategy("none", ID_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW);
					}
					break;

				//HEATING_WITH_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES
				case 12:
					if (IsHeatRecoverySelectedvariant())
						SetSuitableOrderCodeAndStrategy("HV", ID_HEATING_GIVEN_WATER_TEMPERATURES);
					else
					{
						if (IsHEVariant())
							SetSuitableOrderCodeAndStrategy("HE", ID_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_TEMPERATURES);
						else
							SetSuitableOrderCodeAndStrategy("none", ID_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_TEMPERATURES);
					}
					break;

				//COOLING_AND_HEATING_WITH_HEAT_RECOVERY_GIVEN_WATER_FLOW --> current strategy default --> variant with new scores
				case 9:
				case 10:
					if (IsHeatRecoverySelectedvariant())
						SetSuitableOrderCodeAndStrategy("HV", ID_COOLING_HEATING_GIVEN_WATER_FLOW);
					else
					{
						// This applies for both D and V ==> Wasserdurchfluss is default
						if (IsHEVariant())
						{
							// Calculation is activated before the variant is set in both non-HV
							// branches; the none branch keeps the current strategy.
							CurrentItem.SetCalculationState(Objects.CalculationState.Activated);
							SetSuitableOrderCodeAndStrategy("HE", ID_COOLING_AND_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW);
						}
						else
						{
							CurrentItem.SetCalculationState(Objects.CalculationState.Activated);
							// FIX here einfach current strategy annehmen, if none
							SetSuitableOrderCodeAndStrategy("none", CurrentItem.StrategyId);
						}
					}
					break;

				//COOLING_AND_HEATING_WITH_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES --> current strategy default --> variant with new scores
				case 13:
				case 14:
					if (IsHeatRecoverySelectedvariant())
						SetSuitableOrderCodeAndStrategy("HV", ID_COOLING_HEATING_GIVEN_WATER_TEMPERATURES);
					else
					{
						if (IsHEVariant())
							SetSuitableOrderCodeAndStrategy("HE", ID_COOLING_AND_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_TEMPERATURES);
						else
							SetSuitableOrderCodeAndStrategy("none", CurrentItem.StrategyId);
					}
					break;

				default:
					break;
			}
		}

		/// <summary>
		/// Deals the priorities and construction accordig to user interface settings.
		/// </summary>
		protected void DealConstructionAccordingToUISettings(int strategyFilter)
		{
			// TryGetValue overwrites this seed and sets null when the key is missing; a null then
			// skips every construction change below.
			Tuple<string, string> constructionValues = Tuple.Create("", "");
			// The key string is the pipe count followed by the variant signature. Example:
			// FourPipes 1 with type 4 on SCHOOLAIR-B-2014 gives 4HE, and filter 2 on that series
			// has only a 4none entry, so that combination leaves the construction as it is.
			string fourPipesString = _currentFilter.FourPipesCoolingHeatingStatus == 1 ? "4" : "2";
			string HeatRecoveryTypeSignature = "";
			// A missed lookup leaves the signature null, which string.Format writes as nothing, so
			// the key is just 2 or 4; the table holds no such key.
			heatRecoveryEfficiencyTypeToVariant.TryGetValue(Tuple.Create(_currentFilter.HeatRecoveryEfficiencyType, CurrentItem.Ordercode.Serie), out HeatRecoveryTypeSignature);
			filterToConstructionMapping.TryGetValue(Tuple.Create(strategyFilter, CurrentItem.Ordercode.Serie, string.Format("{0}{1}", fourPipesString, HeatRecoveryTypeSignature)), out constructionValues);

			if (constructionValues != null)
			{
				// if not in both values there is no special requirement for construction
				// if the current is in the filter nothing should be done beacuse it is part of result list
				// otherwise one can choose the default highest priority construction
				if (!new[] { constructionValues.Item1, constructionValues.Item2 }.Contains(CurrentItem.Ordercode.GetPart("01").GetOption("05").CurrentSignature.SignaturKey))
				{
					// Sets Item1 only when the current construction signature equals neither item
					// of the pair.
					CurrentItem.Ordercode.GetPart("01").GetOption("05").SetCurrent(constructionValues.Item1);
				}
				// GIven temperatures results in additional listing for Schoolair B, V can also be of Height 1800 (with 4 tube and no heat recovery)
				if (CurrentItem.Ordercode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey == "4" && _currentFilter.FourPipesCoolingHeatingStatus == 0 && _currentFilter.TwoPipesChangeOverStatus == 0)
				{
					// When heat exchanger 4 is set but neither pipe flag is on, it is reset to 2;
					// this runs only when a construction entry was found.
					CurrentItem.Ordercode.GetPart("01").GetOption("02").SetCurrent("2");
				}
			}
		}

		/// <summary>
		/// True for SCHOOLAIR-V-2014 with efficiency type 8, or for SCHOOLAIR-B-2014 with type 4;
		/// &amp;&amp; binds before ||, so the two series tests are independent.
		/// </summary>
		protected virtual bool IsHEVariant()
		{
			return CurrentItem.Ordercode.Serie.Equals("SCHOOLAIR-V-2014") && _currentFilter.HeatRecoveryEfficiencyType == 8 || CurrentItem.Ordercode.Serie.Equals("SCHOOLAIR-B-2014") && _currentFilter.HeatRecoveryEfficiencyType == 4;
		}
		/// <summary>
		/// Sets the suitable order code and strategy.
		/// </summary>
		/// <param name="signatureToSetOption01"></param>
		/// <param name="strategyID"></param>
		protected void SetSuitableOrderCodeAndStrategy(string signatureToSetOption01, Guid strategyID)
		{
			// An empty signature leaves the variant option unchanged; otherwise option 01 of part
			// 01 takes the given signature.
			if (signatureToSetOption01 != string.Empty)
			{
				Core.Model.IOC.IOrderCodePart tmpOption01 = CurrentItem.Ordercode.GetPart("01");
				Core.Model.IOC.IOrderCodeOption tmpWithorOrWithoutHeatOptionOption05 = tmpOption01.GetOption("05");
				tmpOption01.GetOption("01").SetCurrent(signatureToSetOption01);
			}

			// Prüfen ob Strategie im Satz der Strategien verfügbar ist. Falls ja dann setze sie
			if (CurrentItem.Strategies.Any(x => x.Id == strategyID))
			{
				// The strategy is applied only when the product offers it. Otherwise the variant
				// change above still stands and the available strategies are logged.
				CurrentItem.StrategyId = strategyID;
			}
			else
			{
				Log.Debug("  {0}: StrategyID {1} is not supported.", LogTypeName, strategyID.ToString());
				foreach (var elem in CurrentItem.Strategies)
					Log.Debug("     available is Stratey {0} with ID = {1}", elem.Name, elem.Id);
			}
		}

		/// <summary>
		/// Builds the binary from bits.
		/// </summary>
		/// <param name="bit1">The bit1.</param>
		/// <param name="bit2">The bit2.</param>
		/// <param name="bit3">The bit3.</param>
		/// <param name="bit4">The bit4.</param>
		/// <returns></returns>
		protected int BuildBinaryFromBits(int bit1, int bit2, int bit3, int bit4)
		{
			// new byte() is 0, so the result is just the four shifted bits OR-ed together. Each
			// argument is expected to be 0 or 1; a 2 passed as bit4 would land on bit 1. Example:
			// (1, 1, 0, 1) gives 8 + 4 + 1 = 13.
			return (new byte() | (bit1 << 3) | (bit2 << 2) | (bit3 << 1) | (bit4 << 0));
		}

		protected virtual void RemoveNotNeededInputTechnicalProperties(Objects.IProduct business)
		{
			// Thirteen input property ids are removed from every input set of the product,
			// wherever they occur.
			var toDeleteItemsTechnicalProperty = new string[]{
							   "faf04ed7-eb32-424b-95a3-db4093648c11",   //dimensionA
							   "514ad8d4-c66c-445d-a366-9bbb761420b3",    //dimensionC
							   "adfdb98b-2319-45d3-89d9-43c7d570e4fa",   //dimensionD
							   "879f8497-accb-4ef5-8f2e-11de7d3ff894",    //dimensionZ
							   "1c8e2e73-d4d8-42a7-a64a-3aa4fa590fa8",      //pitchOnAxisX
							   "a660815f-b5ba-4025-a466-ea72d5948dfe",     //supplyAirVolumeFlow
							   "d0ebfac9-e6dd-4e69-8a47-f73a23c28fc2",     //exhaustAirVolumeFlow
							   "ead1823b-8f0b-46e2-8fdd-3c8fe22629a5",     //outdoorAirTemperature
							   "df2bd28d-2ea7-431f-9458-26cefd100a9f",      //SEL_QV_FAN
							   "4d60457c-2b18-4ad6-ab6d-44a47ddc2c73",      //SEL_QV_WATER_HEAT
							   "c713cd25-3a5f-44f9-9d50-c084ee12b6ac",  // SEL_QV_WATER_COOL
							   "3d55ef86-55e3-4c82-bc68-bf1ef71e5242",  // supplyAirMomentaryFlowAverage
							   "118da706-4253-45f7-a23c-efb06ee729ff"  // dummy input for disabling the support value heat pump Performance Level
						   };

			foreach (Objects.ITechnicalPropertySet propertySet in business.TechnicalPropertySetsInput)
			{
				// Each set is walked backwards so that RemoveAt does not shift entries still to be
				// visited.
				for (int i = propertySet.Properties.Count - 1; i >= 0; i--)
				{
					if (toDeleteItemsTechnicalProperty.Contains(propertySet.Properties[i].Id.ToString()))
					{
						propertySet.Properties.RemoveAt(i);
					}
				}
			}
		}
		/// <summary>
		/// Currents the filter_ calculation button clicked.
		/// </summary>
		/// <param name="sender">The sender.</param>
		/// <param name="e">The Instance containing the event data.</param>
		protected void CurrentFilter_CalculationButtonClicked(object sender, EventArgs e)
		{
			// Forces CreateList to rebuild instead of reusing its cache, and applies the filter
			// and strategy before the build starts.
			_recreateList = true;
			this.CurrentFilter_Update(sender, e);
			UpdateList();
		}

		/// <summary>
		/// Currents the filter_ reset result list requested.
		/// </summary>
		/// <param name="sender">The sender.</param>
		/// <param name="e">The Instance containing the event data.</param>
		protected void CurrentFilter_ResetResultListRequested(object sender, EventArgs e)
		{
			// Drops the cached full product list so that the next order-code change must build
			// anew. It copies five filter fields from the sender (NominalVolumeFlow is not among
			// them), stores the serialized filter on CurrentItem and empties the visible list.
			this._allProductList = null;
			_currentFilter.HeatRecoveryEfficiencyType = ((ListFilterDecentralizedUnits)sender).HeatRecoveryEfficiencyType;
			_currentFilter.FanAirVolumeFlowType = ((ListFilterDecentralizedUnits)sender).FanAirVolumeFlowType;
			_currentFilter.FourPipesCoolingHeatingStatus = ((ListFilterDecentralizedUnits)sender).FourPipesCoolingHeatingStatus;
			_currentFilter.TwoPipesChangeOverStatus = ((ListFilterDecentralizedUnits)sender).TwoPipesChangeOverStatus;
			_currentFilter.HeatRecoveryUse = ((ListFilterDecentralizedUnits)sender).HeatRecoveryUse;
			CurrentItem.ListFilterData = _currentFilter.GetData();
			ClearList();
		}
		/// <summary>
		/// Builds the list of the filter data.
		/// </summary>
		/// <param name="business">The business.</param>
		/// <returns></returns>
		protected string BuildListFilterData(Objects.IProduct business, bool justToggelignFromSingleView)
		{
			string preparedListFilterData = string.Empty;

			// The non-short-circuit | evaluates both conditions. In either case, as a side effect,
			// _currentFilter is replaced by a new filter that carries none of this selector's
			// handlers until Init attaches them.
			if (business.ListFilterData == null | justToggelignFromSingleView)
			{
				ListFilterDecentralizedUnits tempFilter = new ListFilterDecentralizedUnits(business, null);
				this._currentFilter = tempFilter;

				preparedListFilterData = tempFilter.GetData();
			}
			else
			{
				preparedListFilterData = business.ListFilterData;
			}

			return preparedListFilterData;
		}

		/// <summary>
		/// The columns for the list view with dimensions(width, height), 
		/// used for any type of additional columns, n columns per set for range list etc
		/// </summary>
		/// <param name="columnsSet">The columns set.</param>
		public void SetColumns(Core.Model.Dimensions.ColumnSetList columnsSet)
		{
		}

		/// <summary>
		/// Sets the index of the list. with notify property changed
		/// </summary>
		/// <param name="row">The row.</param>
		public void SetCurrentItem(int row, bool forced = false)
		{
			var methodName = System.Reflection.MethodBase.GetCurrentMethod().Name;

			Log.Debug("  {0}.{1}: START", LogTypeName, methodName);

			// Acts when the row differs and lies inside the list, or always when forced. A forced
			// call must still pass a valid row, because List[row] is read without a check.
			if ((row != _listIndex && row < List.Count) | forced)
			{
				// While the copy runs, the order-code, strategy, input and denial handlers see
				// this flag, so they neither clear nor rebuild the list while CurrentItem changes
				// underneath them.
				_settingCurrentItem = true;
				_listIndexPrevious = _listIndex;
				_listIndex = row;

				Objects.IProduct listAdapter = List[row];

				// The fan volume flow is copied only when CurrentItem already has a value, and the
				// range is widened first so the new value fits. Example: bounds 100..300 and a row
				// value of 400 raise ValueMax to 400 before Value is set.
				Objects.ITechnicalProperty vNomBefore = CurrentItem.AllTechnicalProperties.Where(x => x.Id == ID_QV_FAN).First();

				if (!Double.NaN.Equals(vNomBefore.Value))
				{
					Objects.ITechnicalProperty capacityVolumeFlow = CurrentItem.TechnicalPropertiesByIdDict[ID_QV_FAN];
					double newVolumeFlow = listAdapter.TechnicalPropertiesByIdDict[ID_QV_FAN].Value;

					((Objects.TechnicalProperty)capacityVolumeFlow).DoNotCalculate = true;

					if (capacityVolumeFlow.ValueMax < newVolumeFlow)
					{
						capacityVolumeFlow.ValueMax = newVolumeFlow;
					}
					if (capacityVolumeFlow.ValueMin > newVolumeFlow)
					{
						capacityVolumeFlow.ValueMin = newVolumeFlow;
					}

					capacityVolumeFlow.Value = newVolumeFlow;
				}

				Objects.ITechnicalProperty qVWATERHEATBefore = CurrentItem.AllTechnicalProperties.Where(x => x.Id == ID_QV_WATER_HEAT).First();
				// The water heat flow is copied under the same NaN rule, without touching its
				// bounds.
				if (!Double.NaN.Equals(qVWATERHEATBefore.Value))
				{
					CurrentItem.TechnicalPropertiesByIdDict[ID_QV_WATER_HEAT].Value = listAdapter.TechnicalPropertiesByIdDict[ID_QV_WATER_HEAT].Value;
				}

				// due to disabling in product list the MinPhic CondMassFlow  could become updated
				CurrentItem.SetTechnicalPropertySetsOutput(listAdapter.TechnicalPropertySetsOutput);

				// Do not update after signature list is selected, due to data has not changed
				if (CurrentItem.Ordercode.CurrentPresentation == listAdapter.Ordercode.CurrentPresentation)
				{
					CurrentItem.SetCalculationState(Objects.CalculationState.Deactivated);
					CurrentItem.SetCalculationState(Objects.CalculationState.Activated);
				}

				var svc = CommonServiceLocator.ServiceLocator.Current.GetInstance<Core.Service.IOCService>();

				// Calculation is switched off before IOCService copies the row's order-code state
				// into CurrentItem, and this method does not switch it on again.
				CurrentItem.SetCalculationState(Objects.CalculationState.Deactivated);
				svc.SetState(CurrentItem.Ordercode, svc.GetState(listAdapter.Ordercode), null);

				// Stores the filter's serialized data on CurrentItem, or null when no filter
				// exists.
				CurrentItem.ListFilterData = Filter?.GetData();

				// Update filter properties with the result of the last operations..UpdateAll method.
				this._currentPropertiesFilter =
					CurrentItem.TechnicalPropertySetsInputFilter
						.SelectMany(tps => tps.Properties)
						.ToDictionary(k => k.Id, v => v.Value);

				_settingCurrentItem = false;
			}

			// Runs even when nothing was copied, re-locking the order-code options.
			LockCurrentOrdercode();

			Log.Debug("  {0}.{1}: END", LogTypeName, methodName);
		}

		/// <summary>
		/// Sets the dimensions.
		/// </summary>
		/// <param name="dimensionSet">The dimension set.</param>
		/// <exception cref="System.ArgumentNullException"></exception>
		public void SetDimensions(Dimensions.DimensionSetList dimensionSet)
		{
			// A null set throws before any field changes.
			_dimensionSet = dimensionSet ?? throw new ArgumentNullException();

			_dimensions = dimensionSet.VerticalDimension.Discriminators;

			// Every vertical discriminator must be a DiscriminatorOption, or Cast throws. Their
			// part and option keys become the references that FindIndex compares and that
			// CreateList varies when they are hidden.
			this._relevantOptionReferences = _dimensions.Cast<Dimensions.DiscriminatorOption>().Select(r => new OC.OrderCodeOptionReference(r.PartKey, r.OptionKey)).ToList();

			// saving the dimension set if its null
			if (_dimensionSetFromDataBase == null)
				_dimensionSetFromDataBase = dimensionSet;
		}

		/// <summary>
		/// Adjust relevant option reference.
		/// </summary>
		/// <param name="relevantOptionReferences">The relevant option references.</param>
		protected void AdaptRelevantOptionReference(List<OC.OrderCodeOptionReference> relevantOptionReferences)
		{
			if (CurrentItem.CurrentStrategyName.StartsWith("Heating"))
			{
				relevantOptionReferences.Where(x => x.PartKey == "01" && x.OptionKey == "02").FirstOrDefault();
			}
		}

		/// <summary>
		/// Accessory changes leave the list as it is.
		/// </summary>
		protected override void _CurrentItem_AccessoryChanged(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// Checks a changed input on the sending product. An accepted value empties the list so
		/// results must be rebuilt, while a value outside both known bounds is denied and replaced
		/// by its previous value.
		/// </summary>
		protected override void _CurrentItem_InputChanged(object sender, Objects.ProductInputChangedEventArgs e)
		{
			var translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance<CYSADEX.Core.ITranslatingService>();
			var methodName = System.Reflection.MethodBase.GetCurrentMethod().Name;
			Log.Debug("  {0}.{1}: START", LogTypeName, methodName);

			var listAdapter = (Objects.IProduct)sender;
			// The sender must be a product holding the changed property id; otherwise the cast or
			// the lookup throws.
			var inputObject = listAdapter.TechnicalPropertiesByIdDict[e.TechnicalPropertyId];

			double inputValue = inputObject.Value;
			double inputValueMin = inputObject.ValueMin;
			double inputValueMax = inputObject.ValueMax;

			// The match is on the display name, not the id, so the sound level input is marked
			// DoNotCalculate only while its name reads exactly like this.
			if (inputObject.Name == "Maximum sound pressure level")  //a4c7bb7e-8431-4c07-a613-65f92b93b3d5
			{
				((Objects.TechnicalProperty)inputObject).DoNotCalculate = true;
			}

			// Nicht durchgreifen wenn sie nur it  einem Maximum versehen, aber ansonsten leer sind
			if (IsInputValid(inputObject, inputValue, inputValueMin, inputValueMax))
			{
				// For an accepted input, the list is emptied unless a row is being copied into
				// CurrentItem.
				this._handlingInputs = false;

				if (!_settingCurrentItem)
				{
					ClearList();
				}
				Log.Debug("  {0}.{1}: END", LogTypeName, methodName);
				return;
			}
			else
			{
				// Only reached when both bounds are numbers, since NaN bounds count as valid.
				// OnChangeDenied clears the list when no row is being copied, and the ClearList
				// after the restore clears it in every case.
				if (!Double.IsNaN(inputObject.ValueMin) && !Double.IsNaN(inputObject.ValueMax))
				{
					string args =
					string.Format(translatingService.Translate("Attention: The value {0} is out of range."), inputObject.Value);
					OnChangeDenied("{0}", args);
					inputObject.Value = e.PreviousValue;
					ClearList();
				}
			}
		}

		/// <summary>
		/// Accepts when either bound is NaN, when zero is allowed and the value is 0, or when the
		/// value lies within the inclusive range. Example: bounds 20..45 reject 50 and accept 45,
		/// and with ValueZeroAllowed a 0 passes too. A NaN value with numeric bounds fails the
		/// range test.
		/// </summary>
		private static bool IsInputValid(Objects.ITechnicalProperty inputObject, double inputValue, double inputValueMin, double inputValueMax)
		{
			return
				Double.IsNaN(inputObject.ValueMin) ||
				Double.IsNaN(inputObject.ValueMax) ||
				(inputObject.ValueZeroAllowed && inputValue == 0) ||
				(inputValueMin <= inputValue && inputValue <= inputValueMax);
		}

		/// <summary>
		/// Reacts to order-code edits on CurrentItem. It re-locks options and recalculates the
		/// filter inputs, then does one of three things: it defers while a row is being copied,
		/// rebuilds the whole list when any option in part 01 changed, or pushes the changed
		/// options onto every cached product and refilters them.
		/// </summary>
		protected override void _CurrentItem_OrdercodeChanged(object sender, Core.OrderCodeChangedEventArgs e)
		{
			LockCurrentOrdercode();
			this.SetTechnicalPropertySetsInputFilter(this.CurrentItem);

			if (_settingCurrentItem)
			{
				// Deferred: the next CreateList rebuilds instead of returning its cache.
				_recreateList = true;
				return;
			}

			var changes = new List<CYSADEX.Core.Model.OC.OrdercodeChangeInfo>();

			foreach (var change in e.Changes)
			{
				// Only changes whose option has a parent part are kept, because the part key is
				// needed below.
				if (change.ChangedOption.Parent != null)
				{
					changes.Add(change);
				}
			}

			if (changes.Count > 0)
			{
				// Part 01 changes force a full rebuild with the cache dropped; changes elsewhere
				// reuse _allProductList.
				if (changes.Any(x => x.ChangedOption.Parent.Key == "01"))
				{
					ClearList();
					_allProductList = null;
					this.UpdateList(true);
				}
				else
				{
					this.ClearList();
					if (this._allProductList == null)
					{
						// With no cache, a normal update builds one; if that build produced
						// nothing, the handler stops here.
						this.UpdateList();
						if (this._allProductList == null)
						{
							return;
						}
					}

					foreach (Objects.IProduct product in _allProductList)
					{
						// Each cached product's calculation is switched off, then the changed
						// signatures are copied onto it by part and option key.
						product.SetCalculationState(Objects.CalculationState.Deactivated);

						foreach (var change in changes)
						{
							Core.Model.IOC.IOrderCodeOption optionInTest = change.ChangedOption;
							string partKeyOptionInTest = optionInTest.Parent.Key;
							string optionInTestkey = optionInTest.Key;
							product.Ordercode.GetPart(partKeyOptionInTest).GetOption(optionInTestkey).SetCurrent(optionInTest.CurrentSignature.SignaturKey);
						}
					}
					var filteredList = new List<Objects.IProduct>();
					// Only a non-empty result replaces the list; an empty result leaves it cleared
					// and shows no denial message.
					filteredList = _allProductList.Where(p => SurvivesFilter(p)).ToList();

					if (filteredList.Count() > 0)
					{
						this._list = filteredList;

						_listIndexPrevious = _listIndex;
						_listIndex = FindIndex(CurrentItem, filteredList);

						SetCurrentItem(_listIndex, true);

						NotifyItemsChanged();
						SavePropertiesState();
						SaveInputPropertiesState();
						_updateList = false;
					}
				}
			}
		}

		/// <summary>
		/// Calculates the input filter properties that are not excluded from calculation.
		/// </summary>
		/// <param name="business">The business.</param>
		private void SetTechnicalPropertySetsInputFilter(Objects.IProduct business)
		{
			// Every non-empty input filter set on business is walked, but Calculate is called on
			// CurrentItem for each property not marked DoNotCalculate; the only caller passes
			// CurrentItem. Each property must be a TechnicalProperty, since the foreach casts it.
			foreach (Objects.ITechnicalPropertySet propertySet in business.TechnicalPropertySetsInputFilter.Where(x => x.Properties.Count > 0))
			{
				foreach (Objects.TechnicalProperty property in propertySet.Properties)
				{
					if (!property.DoNotCalculate)
					{
						CurrentItem.Calculate(property);
					}
				}
			}
		}

		protected override void _CurrentItem_PropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			// Compared case-insensitively, so any casing of Ordercode raises both notifications.
			if (e.PropertyName.ToLowerInvariant() == "ordercode")
			{
				NotifyPropertyChanged(nameof(CurrentItem));
				OnChanged();
			}
		}
		protected override void _CurrentItem_StrategyChanged(object sender, Objects.ProductStrategyChangedEventArgs e)
		{
			// Outside a row copy, a strategy change empties the list, flags the next Init to skip
			// list building and restores the dimension set first passed to SetDimensions.
			// SetDimensions must therefore have run before, since a null saved set throws.
			if (!_settingCurrentItem)
			{
				_isChangingStrategy = true;

				// Selection of strategy
				// Dimension swchitching for schoolai S to V

				ClearList();
				SetDimensions(_dimensionSetFromDataBase);
				AdaptRelevantOptionReference(_relevantOptionReferences);
            }
        }

		/// <summary>
		/// Updates the list. also for optional product list after order code exchange
		/// </summary>
		/// <param name="forceUpdate">if set to <c>true</c> [force update].</param>
		/// <param name="sender">The sender.</param>
		/// <returns></returns>
		protected virtual bool UpdateList(Boolean forceUpdate = false, Objects.ITechnicalProperty sender = null)
		{
			var translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance<CYSADEX.Core.ITranslatingService>();
			// Returns false only while a row is being copied into CurrentItem; every other path
			// returns true, including the one that finds no results.
			if (_settingCurrentItem)
				return false;

			var methodName = System.Reflection.MethodBase.GetCurrentMethod().Name;

			Log.Debug("  {0}.{1}: START", LogTypeName, methodName);

			if (_updateList == false)
				_updateList = true;

			// CreateList may return its cached list. The copy into _allProductList is made only on
			// the first non-empty build and stays until a reset or a part 01 change sets it to
			// null.
			var allProducts = CreateList(forceUpdate);

			if (_allProductList == null && allProducts?.Count > 0)
			{
				_allProductList = new List<Objects.IProduct>();

				foreach (var adapter in allProducts)
				{
					_allProductList.Add(adapter);
				}
			}

			var filteredList = new List<Objects.IProduct>();
			// Rows are filtered against CurrentItem's selection values, in the order CreateList
			// produced them.
			filteredList = allProducts.Where(p => SurvivesFilter(p)).ToList();
			if (filteredList.Count() > 0)
			{
				this._list = filteredList;
				
				_listIndexPrevious = _listIndex;
				// Selects the row whose relevant options match CurrentItem, or row 0, and copies
				// it back with force so that an unchanged index still refreshes CurrentItem.
				_listIndex = FindIndex(CurrentItem, filteredList);

				SetCurrentItem(_listIndex, true);   // update list before list selector is opened

				NotifyItemsChanged();
				// Filter and input values are snapshotted after the copy, so a later empty build
				// can restore them.
				SavePropertiesState();
				SaveInputPropertiesState();

				_updateList = false;
				return true;
			}

			Log.Debug("  {0}.{1}: END", LogTypeName, methodName);
			_updateList = false;

			SetInputFilterDoNotCalculate(true);   //Restore when result list is empty
			// Writes back the saved input and filter values that differ, before the denial empties
			// the list and informs the UI.
			RestoreSavedProperties();

			OnChangeDenied("{0}", translatingService.Translate("No results found that meet your requirements."));
			return true;
		}

		/// <summary>
		/// Toggles the min phi input between DoNotcalculate and Calculate.
		/// </summary>
		/// <param name="doNotCalculate">if set to <c>true</c> [doNotCalculate].</param>
		/// <returns></returns>
		protected Objects.TechnicalProperty SetInputFilterDoNotCalculate(bool doNotCalculate)
		{
			// Returns null when there is no CurrentItem yet. Otherwise it sets the same flag on
			// the LPA, min-phi-C and min-phi-H selections and returns the last of them; all three
			// must exist, or First throws.
			if (CurrentItem == null)
			{
				return null;
			}
			// As currentItem is shared we have to reset anyway
			((Objects.TechnicalProperty)CurrentItem.AllTechnicalProperties.Where(x => x.Id == ID_SELECT_LPA).First()).DoNotCalculate = doNotCalculate;
			((Objects.TechnicalProperty)CurrentItem.AllTechnicalProperties.Where(x => x.Id == ID_SELECT_MIN_PHI_C).First()).DoNotCalculate = doNotCalculate;
			var retVal = (Objects.TechnicalProperty)CurrentItem.AllTechnicalProperties.Where(x => x.Id == ID_SELECT_MIN_PHI_H).First();
			retVal.DoNotCalculate = doNotCalculate;
			return retVal;
		}

		/// <summary>
		/// Creates list entries. 
		/// </summary>
		/// <param name="forceCreation">if set to <c>true</c> [force creation].</param>
		private List<Objects.IProduct> CreateList(Boolean forceCreation = false)
		{
			var originalTechnicalPropertyOutputSets = CurrentItem.TechnicalPropertySetsOutput;
			// Every output property on CurrentItem is marked DoNotCalculate before the build,
			// except those in the one excluded set.
			foreach (Objects.ITechnicalPropertySet propertySet in originalTechnicalPropertyOutputSets?.Where(x => x.Id != Guid.Parse("4cbc180a-bc74-4609-a06a-09fd015d1183")))
			{
				foreach (Objects.TechnicalProperty property in propertySet.Properties)
				{
					property.DoNotCalculate = true;
				}
			}

			if (!forceCreation)
			{
				if (_productList?.Count == 0)
				{
					forceCreation = true;
				}
			}

			var methodName = System.Reflection.MethodBase.GetCurrentMethod().Name;
			Log.Debug("  {0}.{1}: START", LogTypeName, methodName);

			// The cached list is reused only when forceCreation and _recreateList are both
			// false; in every other case it is discarded and rebuilt. A cached
			// list with zero entries turns forceCreation on above.
			if (forceCreation == true || _recreateList == true)
			{
				_productList = null;
				_recreateList = false;
			}

			if (_productList != null)
			{
				return _productList;
			}

			_productList = new List<Objects.IProduct>();
			var productList = _productList;

			BeforeUpdateList?.Invoke(this, EventArgs.Empty);

			var options = new List<OC.OrderCodeOptionReference>();

			try
			{
				// The template clone only supplies StrategyId for the heat exchanger choice below.
				// A null clone throws, and AfterUpdateList is still raised from the finally block.
				var cloneBusiness = _factory.GetClonedProduct(CurrentItem);

				if (cloneBusiness == null)
					throw new InvalidOperationException();

				cloneBusiness.Ordercode = CurrentItem.Ordercode;

				var clonedCode = CurrentItem.Ordercode.CloneDataContract();
				// The iterator walks this clone of the order code, so CurrentItem's own order code
				// is not changed by the iteration.
				clonedCode.CreateRegex(_relevantOptionReferences);

				var variantTypesList = new List<string>();
				var variantTypesOption = CurrentItem.Ordercode.GetPart("01").GetOption("01");

				var heightList = new List<string>();
				var heightOption = CurrentItem.Ordercode.GetPart("02").GetOption("02");

				string variantSignature = string.Empty;
				// The variant filter starts with the signature from
				// heatRecoveryEfficiencyTypeToVariant, and type 8 adds HE as a further allowed
				// variant. Example: type 2 on SCHOOLAIR-B-2014 allows only HV.
				heatRecoveryEfficiencyTypeToVariant.TryGetValue(Tuple.Create(_currentFilter.HeatRecoveryEfficiencyType, clonedCode.Serie), out variantSignature);
				variantTypesList.Add(variantTypesOption.GetSignature(variantSignature).SignaturKey);

				// Most efficiency types add allowed heights, and only for SCHOOLAIR-V. Types
				// without a case (0, 4, 12, 13) add nothing, which leaves the height filter empty
				// and therefore inactive.
				switch (_currentFilter.HeatRecoveryEfficiencyType)
				{
					case 1:
						AdjustHeightFilterSet(clonedCode.SerieAlias, heightList, heightOption, new List<string> { "2160", "2350" });
						break;

					case 2:
						AdjustHeightFilterSet(clonedCode.SerieAlias, heightList, heightOption, new List<string> { "1800" });
						break;

					case 3:
						AdjustHeightFilterSet(clonedCode.SerieAlias, heightList, heightOption, new List<string> { "1800", "2160", "2350" });
						break;

					case 5:
						AdjustHeightFilterSet(clonedCode.SerieAlias, heightList, heightOption, new List<string> { "2160", "2350" });
						break;

					case 6:
						AdjustHeightFilterSet(clonedCode.SerieAlias, heightList, heightOption, new List<string> { "1800" });
						break;

					case 7:
						AdjustHeightFilterSet(clonedCode.SerieAlias, heightList, heightOption, new List<string> { "1800", "2160", "2350" });
						break;

					case 8:
						variantTypesList.Add(variantTypesOption.GetSignature("HE").SignaturKey);
						break;

					case 9:
						AdjustHeightFilterSet(clonedCode.SerieAlias, heightList, heightOption, new List<string> { "2160", "2350" });
						break;

					case 10:
						AdjustHeightFilterSet(clonedCode.SerieAlias, heightList, heightOption, new List<string> { "1800" });
						break;

					case 11:
						AdjustHeightFilterSet(clonedCode.SerieAlias, heightList, heightOption, new List<string> { "1800", "2160", "2350" });
						break;

					case 14:
						AdjustHeightFilterSet(clonedCode.SerieAlias, heightList, heightOption, new List<string> { "1800" });
						break;

					case 15:
						AdjustHeightFilterSet(clonedCode.SerieAlias, heightList, heightOption, new List<string> { "1800", "2160", "2350" });
						break;
				}

				var heatExchangersList = new List<string>();
				var heatExchangersOption = CurrentItem.Ordercode.GetPart("01").GetOption("02");

				// Allowed heat exchangers: SCHOOLAIR-S gets EH only. Heating strategies allow 2
				// and 4 when the matching pipe flag is 0, and cooling-heating strategies when it
				// is 1. If the list stays empty, every variant is denied, for example a heating
				// strategy with both pipe flags at 1, or a strategy in neither group.
				if (CurrentItem.Ordercode.SerieAlias.Equals("SCHOOLAIR-S"))
				{
					heatExchangersList.Add(heatExchangersOption.GetSignature("EH").SignaturKey);
				}
				else if (IsHeatingStrategy(cloneBusiness.StrategyId))
				{
					if (_currentFilter.TwoPipesChangeOverStatus == 0)
					{
						heatExchangersList.Add(heatExchangersOption.GetSignature("2").SignaturKey);
					}
					if (_currentFilter.FourPipesCoolingHeatingStatus == 0)
					{
						heatExchangersList.Add(heatExchangersOption.GetSignature("4").SignaturKey);
					}
				}
				else if (IsCoolingAndHeatingStrategy(cloneBusiness.StrategyId))
				{
					if (_currentFilter.TwoPipesChangeOverStatus == 1)
					{
						heatExchangersList.Add(heatExchangersOption.GetSignature("2").SignaturKey);
					}
					if (_currentFilter.FourPipesCoolingHeatingStatus == 1)
					{
						heatExchangersList.Add(heatExchangersOption.GetSignature("4").SignaturKey);
					}
				}

				// Outside a toggle, only the relevant options that are hidden on the cloned code
				// are varied, plus option 05 of part 01 in every case; while toggling, options
				// stays empty.
				if (_justToggleingFromSingleView == false)
				{
					foreach (OC.OrderCodeOptionReference comoOrganLoop in this._relevantOptionReferences)
					{
						if (clonedCode.GetPart(comoOrganLoop.PartKey).GetOption(comoOrganLoop.OptionKey)?.AccessState == CYSADEX.Core.Model.Enumeration.AccessState.Hidden)
						{
							options.Add(comoOrganLoop);
						}
					}
					// Add the last element always
					options.Add(new OC.OrderCodeOptionReference("01", "05"));
				}

				BeforeUpdateList?.Invoke(this, EventArgs.Empty);
				// After each NextVariant step, the loop reads the current signatures of the listed
				// options from clonedCode.
				var iterator = new CYSADEX.Core.OCIterator(clonedCode, options);

				while (iterator.NextVariant())
				{
					try
					{
						
						// Each variant starts from a fresh clone of CurrentItem's code, and only
						// signatures marked Customized there are taken from the iterated code.
						// With no options, the variant is CurrentItem's code unchanged.
						CYSADEX.Core.Model.IOC.IOrderCode variantOrdercode = CurrentItem.Ordercode.CloneDataContract();

						foreach (var option in options)
						{
							Core.Model.IOC.IOrderCodeOption optionInClonedCode = clonedCode.GetPart(option.PartKey).GetOption(option.OptionKey);
							Core.Model.IOC.IOrderCodeOption optionInVariant = variantOrdercode.GetPart(option.PartKey).GetOption(option.OptionKey);

							// for hidden signatures to adjust ...i.e. LS
							if (optionInVariant.GetSignature(optionInClonedCode.CurrentSignature.SignaturKey).State == Core.Model.Enumeration.AccessStateSignature.Customized)
							{
								optionInVariant.SetCurrent(optionInClonedCode.CurrentSignature);
							}
						}

						Log.Debug("  {0}: iteration OC = {1}", LogTypeName, clonedCode.CurrentPresentation);

						// A variant that passes the order-code filter is skipped when an earlier
						// product already has the same presentation, so each order code yields at
						// most one row.
						if (!IsDeniedByFilter(variantOrdercode, variantTypesList, heatExchangersList, heightList))
						{
							var alreadyProduced = false;

							if (productList.Count > 0)
							{
								foreach (Objects.IProduct duplicateFinder in productList.Where(x => x.Ordercode.CurrentPresentation.Equals(variantOrdercode.CurrentPresentation)))
								{
									Log.Debug("  {0}: iteration OC has been skipped  = {1}", LogTypeName, clonedCode.CurrentPresentation);
									alreadyProduced = true;
								}
							}

							if (!alreadyProduced)
							{
								// A null product, when the strategy is unsupported or the
								// calculation failed, is dropped without ending the loop.
								var newObj = CreateListProduct(CurrentItem, variantOrdercode);
								BeforeUpdateList?.Invoke(this, EventArgs.Empty);

								if (newObj == null)
									continue;

								if (IsResultInRange(newObj))
								{
									Log.Debug("  {0}: iteration OC has been added to result  = {1}", LogTypeName, clonedCode.CurrentPresentation);
									productList.Add(newObj);
								}
							}
						}

						NextProductHandler?.Invoke(this, clonedCode.CurrentPresentation);
					}
					catch (Exception ex)
					{
						// A failing variant is logged and skipped, and the loop goes on with the
						// next one.
						if (Log.IsErrorEnabled) Log.Error(ex);
					}
				}
			}
			finally
			{
				AfterUpdateList?.Invoke(this, EventArgs.Empty);
			}

			Log.Debug("  {0}.{1}: END", LogTypeName, methodName);
			return productList;
		}

		/// <summary>
		/// Adjust the filter set for the heights for V, depending on the serie and the kind of fan
		/// </summary>
		/// <param name="serieAlias">The serie</param>
		/// <param name="heightFilterSet">The filter</param>
		/// <param name="heightOption">The option height</param>
		/// <param name="valuesList">The list of possible values</param>
		private static void AdjustHeightFilterSet(string serieAlias, List<string> heightFilterSet, CYSADEX.Core.Model.IOC.IOrderCodeOption heightOption, List<string> valuesList)
		{
			// No need design variant filter for schoolair S (height properties are given by the fans during calculation)
			// schoolair B, D are excluded by the variantfilter, so here just V is left
			if (serieAlias == "SCHOOLAIR-V")
			{
				foreach (string heightValue in valuesList)
				{
					// Adds the signature key of the height option for each listed value.
					heightFilterSet.Add(heightOption.GetSignature(heightValue).SignaturKey);
				}
			}
		}

		/// <summary>
		/// Determine, if the orderCode fits to the selection criteria for the filter (to speed up list determination).
		/// </summary>
		/// <param name="variantOrdercode">The orderCode; parameters here are assumed to have been set for the Body, so we can select on them.</param>
		/// <param name="variantTypesFilterSet">The allowed variant types</param>
		/// <param name="heatExchangersFilterSet">The allowed heat exchangers</param>
		/// <param name="heightFilterSet">The height filter</param>
		private bool IsDeniedByFilter(CYSADEX.Core.Model.IOC.IOrderCode variantOrdercode, List<string> variantTypesFilterSet, List<string> heatExchangersFilterSet, List<string> heightFilterSet)
		{
			// All three checks run and log even after one has failed, and the result is true when
			// any of them failed. Example: variant HE against allowed [HV] is denied even if its
			// heat exchanger and height pass.
			bool denieS = false;

			// Variants Filter
			if (!variantTypesFilterSet.Contains(variantOrdercode.GetPart("01").GetOption("01")?.CurrentSignature.SignaturKey))
			{
				Log.Debug("  {0}.{1}: REJECTED due to OC Filter: {2}  = {3}", LogTypeName, "IsDeniedByFilter()", "variantTypesFilter", variantTypesFilterSet[0]);
				denieS = true;
			}

			// Heat exchangers Filter
			if (!heatExchangersFilterSet.Contains(variantOrdercode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey))
			{
				Log.Debug("  {0}.{1}: REJECTED due to OC Filter: {2}  = {3}", LogTypeName, "IsDeniedByFilter()", "heatExchangersFilter", heatExchangersFilterSet.FirstOrDefault());
				denieS = true;
			}


			// Height Filter
			if (heightFilterSet.Count > 0 && !heightFilterSet.Contains(variantOrdercode.GetPart("02").GetOption("02").CurrentSignature.SignaturKey))
			{
				Log.Debug("  {0}.{1}: REJECTED due to OC Filter: {2} ", LogTypeName, "IsDeniedByFilter()", "heightFilter");
				denieS = true;
			}

			return denieS;
		}

		/// <summary>
		/// Determine if the result in the list fits to the selection criteria for the filter, here the range, for instance.
		/// </summary>
		/// <param name="listRowEntry">The result before adding to list</param>
		protected bool IsResultInRange(Objects.IProduct listRowEntry)
		{
			return true;

		}

		/// <summary>
		/// Create the list entry.
		/// </summary>
		/// <param name="product">The product.</param>
		/// <param name="ordercode">The ordercode.</param>
		/// <returns></returns>
		protected CYSADEX.Business.Product.Objects.IProduct CreateListProduct(Objects.IProduct product, Core.Model.IOC.IOrderCode ordercode)
		{
			var methodName = System.Reflection.MethodBase.GetCurrentMethod().Name;
			Log.Debug("  {0}.{1}: START", LogTypeName, methodName);

			var result = _factory.GetClonedProduct(product);
			// Calculation stays off while the order code, the calculator and the nominal values
			// are set, and is switched on only on the success path.
			result.SetCalculationState(Objects.CalculationState.Deactivated);

			// Has to be set here to get it adapted to ordercode
			result.Ordercode = ordercode;

			// IsStrategyChangeAllowed returns false, so a clone whose strategy differs from the
			// template's after the order-code change is dropped with null.
			if (product.StrategyId != result.StrategyId)
			{
				if (IsStrategyChangeAllowed(product, result))
				{
					product.Ordercode = ordercode;
				}
				else
				{
					Log.Debug("  {0}.{1} changed strategy to {2} is rejected", LogTypeName, methodName, product.StrategyId.ToString());
					return null;
				}
			}

			// Set the calculator for the API calls
			Objects.IStrategy currentStrategy = result.Strategies.Where(x => x.Name == result.CurrentStrategyName).FirstOrDefault();
			// Each clone gets its own calculator for its current strategy, and that calculator is
			// then asked for the dependencies below.
			Calculation.Calculator calculator = new Calculation.Calculator(result as Objects.Product, currentStrategy) { };
			result.SetCalculator(calculator);
			GetAdditionalListColumnInfos();//This loads propertiesToPrintInResultGrid based on the selected HE/KD variant

			if (propertiesToPrintInResultGrid == null)
			{
				Log.Debug("  {0}.{1} propertiesToPrintInResultGrid is null but it should not. Check it", LogTypeName, methodName);
			}

			// The dependency keys of each grid column are concatenated lazily. Duplicates are
			// kept, which makes no difference to the existence test in SlimDownBusiness.
			List<string> properties = propertiesToPrintInResultGrid.ToList();
			IEnumerable<Calculation.CalculatorItemKey> tpss2BeKept = null;

			foreach (var tp in properties)
			{
				if (tpss2BeKept == null)
				{
					tpss2BeKept = calculator.GetAllDependentTechnicalPropertiesFor(Guid.Parse(tp));
				}
				else
				{
					IEnumerable<Calculation.CalculatorItemKey> act = calculator.GetAllDependentTechnicalPropertiesFor(Guid.Parse(tp));
					tpss2BeKept = tpss2BeKept.Concat(act);
				}
			}

			SlimDownBusiness(result, tpss2BeKept);

			Log.Debug("");
			Log.Debug(" ------------------------------------------------------------------------------------------");
			Log.Debug("  {0}.{1}: OrderCode set to {2}", LogTypeName, methodName, result.Ordercode.CurrentPresentation);

			// Reads the clone's current value for this property, and GetNominalVolumeFlow may then
			// replace it with a value taken from the order code.
			double nominalVolumeFlow1 = result.TechnicalPropertiesByIdDict[Guid.Parse("7a46efee-76e5-448a-b811-57133d1d8a70")].Value;
			nominalVolumeFlow1 = GetNominalVolumeFlow(ordercode, nominalVolumeFlow1);

			Objects.ITechnicalProperty entry = result.TechnicalPropertiesByIdDict[Guid.Parse("118da706-4253-45f7-a23c-efb06ee729ff")];

			Log.Debug("  {0}: result nominal Volumeflow 1 = {1}", LogTypeName, nominalVolumeFlow1);
			Log.Debug("  {0}: currentItem  nominal Volumeflow 1 = {1}", LogTypeName, CurrentItem.TechnicalPropertiesByIdDict[Guid.Parse("7a46efee-76e5-448a-b811-57133d1d8a70")].Value);

			// The clone is switched to the template's strategy, given its nominal values and
			// activated only when it offers that strategy. An exception in those steps returns
			// null, and so does a missing strategy.
			if (result.Strategies.Select(x => x.Id).ToList().Contains(product.StrategyId))
			{ 
				try
				{
					result.StrategyId = product.StrategyId;

					SetNominalValuesToCalculate(methodName, result, nominalVolumeFlow1);

					result.SetCalculationState(Objects.CalculationState.Activated);

					return result;
				}
				catch (Exception ex)
				{
					if (Log.IsErrorEnabled) Log.Error(ex);
					return null;
				}
			}
			else
			{
				Log.Debug("  {0}.{1} Current Strategy {2} is not supported", LogTypeName, methodName, product.StrategyId.ToString());
				Log.Debug("  {0}.{1}: END", LogTypeName, methodName);
				return null;
			}
		}

		/// <summary>
		/// Sets the nominal values to calculate.
		/// </summary>
		/// <param name="currentMethodName">The name of the current method running</param>
		/// <param name="result">The result being worked with.</param>
		/// <param name="nominalVolumeFlow1">The nominal value for the nominal volume flow</param>
		protected virtual void SetNominalValuesToCalculate(string currentMethodName, Objects.IProduct result, double nominalVolumeFlow1)
		{
			// CurrentItem's water heat and cool properties are first made calculable again. The
			// query is deferred, so each later loop over it runs it again.
			IEnumerable<Objects.ITechnicalProperty> qVWATERHEATandQVWATERCOOL = CurrentItem.AllTechnicalProperties.Where(p => new Guid[] { ID_QV_WATER_COOL, ID_QV_WATER_HEAT }.Contains(p.Id));

			foreach (Objects.ITechnicalProperty tp in qVWATERHEATandQVWATERCOOL)
			{
				((Objects.TechnicalProperty)tp).DoNotCalculate = false;
			}

			// Selects Input and Internal properties with the non-short-circuit |. While
			// initializing or toggling from the single view, no value is forced.
			foreach (Objects.ITechnicalProperty entry in result.AllTechnicalProperties.Where(tp => tp.Mode == Common.Enums.TechnicalPropertyMode.Input | tp.Mode == Common.Enums.TechnicalPropertyMode.Internal))
			{
				if (!_isinitializing && (!_justToggleingFromSingleView))
				{
					// Under a strategy whose name ends with given water flow, each water flow
					// property on the clone and on CurrentItem is pinned to 170, and the clone's
					// property is marked DoNotCalculate.
					if (new Guid[] { ID_QV_WATER_COOL, ID_QV_WATER_HEAT }.Contains(entry.Id) && CurrentItem.CurrentStrategyName.EndsWith("given water flow"))
					{
						((Objects.TechnicalProperty)entry).DoNotCalculate = true;
						entry.Value = 170;
						Log.Debug("  {0}.{1}: Technical Property {2} was set to {3}", LogTypeName, currentMethodName, entry.Name, entry.Value);

						foreach (Objects.ITechnicalProperty tp in qVWATERHEATandQVWATERCOOL)
						{
							((Objects.TechnicalProperty)tp).Value = 170;
						}
					}

					// Each input or internal property is offered to SetNominalFanVolumeFlow, which
					// acts only on the fan and supply air ids.
					SetNominalFanVolumeFlow(currentMethodName, nominalVolumeFlow1, entry);
				}
			}
		}

		/// <summary>
		/// Gets the nominal volume flow.
		/// </summary>
		/// <param name="ordercode">The ordercode.</param>
		/// <param name="nominalVolumeFlow1">The nominal volume flow1.</param>
		/// <returns></returns>
		protected virtual double GetNominalVolumeFlow(Core.Model.IOC.IOrderCode ordercode, double nominalVolumeFlow1)
		{
			// Overrides the given value by series and variant signature; SCHOOLAIR-S without HV
			// and any other series return it unchanged. Example: SCHOOLAIR-V with variant none
			// returns 280 at height 1800 and 250 at other heights.
			switch (ordercode.SerieAlias)
			{
				case "SCHOOLAIR-B":
					if (ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey.Equals("HV"))
					{
						nominalVolumeFlow1 = 400;
					}
					else if (ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey.Equals("HE"))
					{
						nominalVolumeFlow1 = 300;
					}
					else
					{
						nominalVolumeFlow1 = 250;
					}
					break;

				case "SCHOOLAIR-D":
					if (ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey.Equals("HV"))
					{
						nominalVolumeFlow1 = 800;
					}
					else
					{
						nominalVolumeFlow1 = 250;
					}
					break;

				case "SCHOOLAIR-S":
					if (ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey.Equals("HV"))
					{
						nominalVolumeFlow1 = 800;
					}
					break;

				case "SCHOOLAIR-V":
					if (ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey.Equals("HV"))
					{
						nominalVolumeFlow1 = 400;
					}
					else if (ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey.Equals("HE"))
					{
						nominalVolumeFlow1 = 240;
					}
					else if (ordercode.GetPart("02").GetOption("02").CurrentSignature.SignaturKey.Equals("1800"))
					{
						nominalVolumeFlow1 = 280;
					}
					else
					{
						nominalVolumeFlow1 = 250;
					}
					break;
			}

			return nominalVolumeFlow1;
		}

		/// <summary>
		/// Sets the fan nominal volume flow.
		/// </summary>
		/// <param name="currentMethodName">The name of the current method running</param>
		/// <param name="nominalVolumeFlow1">The nominal value for the nominal volume flow</param>
		/// <param name="entry">The entry which is being worked with</param>
		protected virtual void SetNominalFanVolumeFlow(string currentMethodName, double nominalVolumeFlow1, Objects.ITechnicalProperty entry)
		{
			// Widens the bounds so the value fits, then sets it and marks the property
			// DoNotCalculate. Example: bounds 100..200 and a nominal of 250 move ValueMax to 250.
			if (entry.Id == ID_QV_FAN)
			{
				((Objects.TechnicalProperty)entry).DoNotCalculate = true;

				if (entry.ValueMax < nominalVolumeFlow1)
				{
					entry.ValueMax = nominalVolumeFlow1;
				}
				if (entry.ValueMin > nominalVolumeFlow1)
				{
					entry.ValueMin = nominalVolumeFlow1;
				}

				entry.Value = nominalVolumeFlow1;
				Log.Debug("  {0}.{1}: Technical Property {2} was set to {3}", LogTypeName, currentMethodName, entry.Name, entry.Value);
			}
			else if (entry.Id == Guid.Parse("df2bd28d-2ea7-431f-9458-26cefd100a9f") || entry.Id == Guid.Parse("a660815f-b5ba-4025-a466-ea72d5948dfe" /*supplyAirVolumeFlow*/))
			{
				((Objects.TechnicalProperty)entry).DoNotCalculate = true;

				// This branch acts only on the supply air id, because the other listed id equals
				// ID_QV_FAN and is handled above; the steps are the same.
				if (entry.ValueMax < nominalVolumeFlow1)
				{
					entry.ValueMax = nominalVolumeFlow1;
				}
				if (entry.ValueMin > nominalVolumeFlow1)
				{
					entry.ValueMin = nominalVolumeFlow1;
				}

				entry.Value = nominalVolumeFlow1;
				Log.Debug("  {0}.{1}: Technical Property {2} w  as set to {3}", LogTypeName, currentMethodName, entry.Name, entry.Value);
			}
		}

		/// <summary>
		/// decised wether the change of strategy of the clone is to time accepted.
		/// </summary>
		/// <param name="product"></param>
		/// <param name="result"></param>
		/// <returns></returns>
		private bool IsStrategyChangeAllowed(Objects.IProduct product, Objects.IProduct result)
		{
			return false;
		}

		/// <summary>
		/// Restores the saved properties.
		/// </summary>
		protected bool RestoreSavedProperties()
		{
			bool isRestored = false;

			// Calculation is off while the values are written back and is switched on at the end,
			// unless the method returns early.
			CurrentItem.SetCalculationState(Objects.CalculationState.Deactivated);

			foreach (Objects.ITechnicalProperty property in CurrentItem.TechnicalPropertySetsInput.SelectMany(tps => tps.Properties))
			{
				// Abfrage, damit Input trotzdem wenn Scheitert gefüllt wird
				if (_currentPropertiesInput == null) // komplett neu gestartet
				{
					// Without an input snapshot, the method returns true at the first input
					// property. When there are no input properties at all, the loop never reaches
					// this test and the filter values are still restored.
					return true;
				}

				// Each snapshot value is used once: it is removed when it differs and written back
				// only if the property is calculable. The flag keeps only the last such decision,
				// so a later DoNotCalculate property can set it back to false.
				if (_currentPropertiesInput.TryGetValue(property.Id, out double value) && property.Value != value)
				{
					_currentPropertiesInput.Remove(property.Id);

					if (!((Objects.TechnicalProperty)property).DoNotCalculate)
					{
						property.Value = value;
						isRestored = true;
					}
					else
					{
						isRestored = false;
					}
				}
			}

			foreach (Objects.ITechnicalProperty property in CurrentItem.TechnicalPropertySetsInputFilter.SelectMany(tps => tps.Properties))
			{
				// Filter values are restored from _currentPropertiesFilter without the
				// DoNotCalculate test; Init fills that snapshot, so it is expected to be non-null
				// here.
				if (_currentPropertiesFilter.TryGetValue(property.Id, out double value) && property.Value != value)
				{
					property.Value = value;
					isRestored = true;
				}
			}

			CurrentItem.SetCalculationState(Objects.CalculationState.Activated);
			return isRestored;
		}

		/// <summary>
		/// Returns the index of the first product whose signatures match findItem on every relevant
		/// option reference, or 0 when none does. With no references, the first product matches; an
		/// empty list also gives 0, and both callers pass only non-empty lists.
		/// </summary>
		protected int FindIndex(Objects.IProduct findItem, List<Objects.IProduct> list)
		{
			foreach (Objects.IProduct item in list)
			{
				if (this._relevantOptionReferences.All(r => findItem.Ordercode.GetOptionByReference(r).CurrentSignature.SignaturKey == item.Ordercode.GetOptionByReference(r).CurrentSignature.SignaturKey))
				{
					return list.IndexOf(item);
				}
			}
			return 0;
		}
		/// <summary>
		/// Checks the constraints
		/// </summary>
		/// <param name="entry"></param>
		/// <returns></returns>
		protected virtual bool SurvivesFilter(Objects.IProduct entry)
		{
			Log.Debug("        ***********************   Start checking survives filter ***********************");

			// Entry values are compared with the selection values held on CurrentItem; the entry
			// needs the LPA and thermal ids, CurrentItem the three selection ids, or the indexers
			// throw.
			Objects.TechnicalProperty vLPA = entry.TechnicalPropertiesByIdDict[ID_LPA] as Objects.TechnicalProperty;
			Objects.TechnicalProperty vSEL_LPA = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_LPA] as Objects.TechnicalProperty;
			Objects.TechnicalProperty vTHERMAL_OUTPUT_ROOM_HEATING = entry.TechnicalPropertiesByIdDict[ID_THERMAL_OUTPUT_ROOM_HEATING] as Objects.TechnicalProperty;
			Objects.TechnicalProperty vSEL_MIN_PHI_H = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_MIN_PHI_H] as Objects.TechnicalProperty;
			Objects.TechnicalProperty vSEL_MIN_PHI_C = CurrentItem.TechnicalPropertiesByIdDict[ID_SELECT_MIN_PHI_C] as Objects.TechnicalProperty;

			// A NaN sound level passes, and so does any level when the selection is NaN, because
			// comparisons with NaN are false. Example: a level of 38 against a maximum of 35
			// fails, unless toggling from the single view, where the maximum is raised to 38 and
			// the entry passes.
			if (!Double.NaN.Equals(vLPA.Value) && vLPA.Value > vSEL_LPA.Value)
			{
				if (_justToggleingFromSingleView) // adapt to single data defined before one put the diff. view window on
				{
					vSEL_LPA.DoNotCalculate = true;
					vSEL_LPA.Value = vLPA.Value;
				}
				else
				{
					Log.Debug("check failed due to soundPressureLevel {0}", vLPA.Value.ToString());
					return false;
				}
			}

			// A NaN thermal output always fails. Otherwise the output must lie between MIN_PHI_C
			// below and MIN_PHI_H above. When toggling, the violated bound is moved onto the
			// entry's value instead, so later entries in the same pass are judged against the
			// widened bounds.
			if (!Double.NaN.Equals(vTHERMAL_OUTPUT_ROOM_HEATING.Value))
			{
				if (vTHERMAL_OUTPUT_ROOM_HEATING.Value < vSEL_MIN_PHI_C.Value)
				{
					if (_justToggleingFromSingleView) // adapt to single data defined before one put the diff. view window on
					{
						vSEL_MIN_PHI_C.DoNotCalculate = true;
						vSEL_MIN_PHI_C.Value = vTHERMAL_OUTPUT_ROOM_HEATING.Value;
					}
					else
					{
						Log.Debug("check failed due to thermalOutputRoomHeatingMin {0}", vTHERMAL_OUTPUT_ROOM_HEATING.Value.ToString());
						return false;
					}
				}
				if (vTHERMAL_OUTPUT_ROOM_HEATING.Value > vSEL_MIN_PHI_H.Value)
				{
					if (_justToggleingFromSingleView) // adapt to single data defined before one put the diff. view window on
					{
						vSEL_MIN_PHI_H.DoNotCalculate = true;
						vSEL_MIN_PHI_H.Value = vTHERMAL_OUTPUT_ROOM_HEATING.Value;
					}
					else
					{
						Log.Debug("check failed due to thermalOutputRoomHeatingMax {0}", vTHERMAL_OUTPUT_ROOM_HEATING.Value.ToString());
						return false;
					}
				}
			}
			else
			{
				Log.Debug("check failed due to thermalOutputRoomHeating value = {0}", vTHERMAL_OUTPUT_ROOM_HEATING.Value.ToString());
				return false;
			}

			// If condensate is produced and the construction has no condensate option, the result is not shown

			foreach (string column in propertiesToPrintInResultGrid.Where(x => x.Equals("60f9ad91-5aa5-4e2e-9101-f95962c0ecac") || x.Equals("963b6928-f951-453b-9ded-f42a68afcaf0")))
			{
				// The loop runs once for each condensate id present in the grid ids, so zero, one
				// or two times, and repeats the same test each time; grids without those ids skip
				// it. An entry with any positive condensate flow whose construction is none is
				// rejected.
				Objects.TechnicalProperty condensateMassFlowHeating = entry.TechnicalPropertiesByIdDict[Guid.Parse("60f9ad91-5aa5-4e2e-9101-f95962c0ecac")] as Objects.TechnicalProperty;
				Objects.TechnicalProperty condensateMassFlowCooling = entry.TechnicalPropertiesByIdDict[Guid.Parse("963b6928-f951-453b-9ded-f42a68afcaf0")] as Objects.TechnicalProperty;

				if (condensateMassFlowHeating.Value > 0 || condensateMassFlowCooling.Value > 0)
				{
					if (entry.Ordercode.GetPart("01").GetOption("05").CurrentSignature.SignaturKey.Equals("none"))
					{
						Log.Debug("check failed due to condensate mass flowand KO in the order code");
						Log.Debug("ordercode {0}", entry.Ordercode.GetPart("01").GetOption("05").CurrentPresentation);
						Log.Debug("CondensateMassFlowHeating {0}", condensateMassFlowHeating.Value.ToString());
						Log.Debug("CondensateMassFlowCooling {0}", condensateMassFlowCooling.Value.ToString());
						return false;
					}
				}
			}
			return true;
		}

		/// <summary>
		/// Saves the state of the properties.
		/// </summary>
		protected void SavePropertiesState()
		{
			// Update filter properties with the result of the last operations..UpdateAll method.
			this._currentPropertiesFilter =
				CurrentItem.TechnicalPropertySetsInputFilter
					.SelectMany(tps => tps.Properties)
					.ToDictionary(k => k.Id, v => v.Value);
		}
		/// <summary>
		/// Saves the state of the properties.
		/// </summary>
		protected void SaveInputPropertiesState()
		{
			// Update filter properties with the result of the last operations..UpdateAll method.
			this._currentPropertiesInput =
				CurrentItem.TechnicalPropertySetsInput
					.SelectMany(tps => tps.Properties)
					.ToDictionary(k => k.Id, v => v.Value);
		}

		/// <summary>
		/// Locks the ordercode in this selector.
		/// Restricted options: 01,02,05,12 and 02,02
		/// </summary>
		protected virtual void LockCurrentOrdercode()
		{
			// Locks the variant, heat exchanger and construction options of part 01, one further
			// part 01 option, and the height option of part 02 against UI edits; all but that
			// further one are set by the strategy, construction and filter code here.
			Core.Model.IOC.IOrderCodePart part01 = CurrentItem.Ordercode.GetPart("01");
			part01.GetOption("01").LockUi = true;
			part01.GetOption("02").LockUi = true;
			part01.GetOption("05").LockUi = true;
			part01.GetOption("12").LockUi = true;
			CurrentItem.Ordercode.GetPart("02").GetOption("02").LockUi = true;

		}
		/// <summary>
		/// Determines whether the specified sender identifier is input filter property.
		/// </summary>
		/// <param name="senderID">The sender identifier.</param>
		/// <returns>
		///   <c>true</c> if the specified sender identifier is input filter; otherwise, <c>false</c>.
		/// </returns>
		private bool IsInputFilterProperty(Guid senderID)
		{
			bool result = false;
			Guid selectInterfaceID = Guid.Parse("cd4eb93f-05ec-493c-8de8-477f1f1920c5");

			CurrentItem.TechnicalPropertySetsInputFilter.Where(i => i.Id == selectInterfaceID);

			// Returns true when senderID matches any property in the input filter sets; the loop
			// does not stop at the first match.
			foreach (Objects.ITechnicalProperty property in CurrentItem.TechnicalPropertySetsInputFilter.SelectMany(tps => tps.Properties))
			{
				if (property.Id == senderID)
				{
					result = true;
				}
			}

			return result;
		}

		public static bool IsHeatingStrategy(Guid strategy)
		{
			// Membership test over eight heating-only strategy ids, with a new array built on each
			// call. CreateList uses it to choose heat exchangers, and filter 0 uses it to keep a
			// heating strategy.
			return new Guid[] { ID_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW ,
						ID_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES ,
						ID_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW ,
						ID_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_TEMPERATURES ,
						ID_HEATING_GIVEN_WATER_FLOW ,
						ID_HEATING_GIVEN_WATER_TEMPERATURES,
						ID_HEATING_GIVEN_WATER_FLOW_ZAB_PLUS_SEK,
						ID_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW_ZAB_PLUS_SEK}.Contains(strategy);
		}

		public static bool IsCoolingAndHeatingStrategy(Guid strategy)
		{
			// Ten strategy ids that include cooling; for these, CreateList allows heat exchangers
			// 2 and 4 when the matching pipe flag is 1.
			return new Guid[] { ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW  ,
								ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES  ,
								ID_COOLING_AND_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW ,
								ID_COOLING_AND_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_TEMPERATURES ,
								ID_COOLING_HEATING_GIVEN_WATER_FLOW ,
								ID_COOLING_HEATING_GIVEN_WATER_TEMPERATURES,
								ID_COOLING_HEATING_GIVEN_WATER_FLOW_ZAB_PLUS_SEK,
								ID_COOLING_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW_ZAB_PLUS_SEK,
								ID_COOLING_HEAT_RECOVERY_CALCULATED_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW ,
								ID_COOLING_HEAT_RECOVERY_CALCULATED_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_TEMPERATURES}.Contains(strategy);
		}

		public static bool IsHeatRecoveringStrategy(Guid strategy)
		{
			// Eleven strategy ids grouped as heat recovering.
			return new Guid[] {
						ID_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW ,
						ID_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_TEMPERATURES ,
						ID_HEATING_GIVEN_WATER_TEMPERATURES ,
						ID_COOLING_AND_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW ,
						ID_COOLING_AND_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_TEMPERATURES ,
						ID_COOLING_HEATING_GIVEN_WATER_FLOW ,
						ID_COOLING_HEATING_GIVEN_WATER_TEMPERATURES,
						ID_COOLING_HEATING_GIVEN_WATER_FLOW_ZAB_PLUS_SEK,
						ID_COOLING_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW_ZAB_PLUS_SEK,
						ID_COOLING_HEAT_RECOVERY_CALCULATED_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW ,
						ID_COOLING_HEAT_RECOVERY_CALCULATED_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_TEMPERATURES }.Contains(strategy);
		}

		public static bool IsGivenTemperatureStrategy(Guid strategy)
		{
			// Seven strategy ids grouped as given-temperature strategies.
			return new Guid[] {
						ID_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES ,
						ID_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_TEMPERATURES ,
						ID_HEATING_GIVEN_WATER_TEMPERATURES ,
						ID_COOLING_HEATING_GIVEN_WATER_TEMPERATURES ,
						ID_COOLING_AND_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_TEMPERATURES ,
						ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES,
						ID_COOLING_HEAT_RECOVERY_CALCULATED_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_TEMPERATURES  }.Contains(strategy);
		}
		private bool IsHeatRecoverySelectedvariant()
		{
			bool heatRecovery = false;
			// The series alias decides which efficiency type counts as the heat recovery variant:
			// 4 for SCHOOLAIR-V and its ZAB/SEK alias, and 2 for SCHOOLAIR-B, its ZAB/SEK alias
			// and SCHOOLAIR-D. Other aliases, SCHOOLAIR-S among them, give false. The SCHOOLAIR
			// pairs map to HV in heatRecoveryEfficiencyTypeToVariant.
			switch (CurrentItem.Ordercode.SerieAlias)
			{
				case "SCHOOLAIR-V":
				case "FSL-V-ZAB/SEK":
					heatRecovery = _currentFilter.HeatRecoveryEfficiencyType == 4;
					break;

				case "SCHOOLAIR-B":
				case "FSL-B-ZAB/SEK":
					heatRecovery = _currentFilter.HeatRecoveryEfficiencyType == 2;
					break;

				case "SCHOOLAIR-D":
					heatRecovery = _currentFilter.HeatRecoveryEfficiencyType == 2;
					break;
			}
			return heatRecovery;
		}

		private bool IsTwoPipeChangeOver()
		{
			return _currentFilter.TwoPipesChangeOverStatus == 1;
		}
		private bool IsHvVariant()
		{
			return _currentFilter.TwoPipesChangeOverStatus == 1;
		}

		private void ClearList()
		{
			// Empties the shown list in place, so the list object stays the same, then notifies
			// observers; _productList and _allProductList are kept.
			List?.Clear();
			NotifyItemsChanged();
		}

		#endregion Public Methods

		#region Constants

		private static readonly string LogTypeName = nameof(ListProductSelectorDecentralizedAirUnits);
		#endregion Constants
	}


}
