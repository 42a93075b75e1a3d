#region Using Directives

using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.Dimensions;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CommonServiceLocator;
using NLog;
#endregion

namespace CYSADEX.Business.Product.ObjectSelectors
{
	using System.Collections.Generic;
	using System;
	using System.Linq;
	using System.Reflection;
	using Calculation;
	using Common;
	using System.Data;

	/// <summary>
	/// Summary description for ListProductSelectorDecentralizedAirUnitsRA.
	/// </summary>
	public class ListProductSelectorDecentralizedAirUnitsRA : ListProductSelectorDecentralizedAirUnits, IListProductSelector
	{
		private static readonly ILogger Log = LogManager.GetLogger(typeof (ListProductSelectorDecentralizedAirUnitsRA).FullName);
		private static readonly string LogTypeName = "ListProductSelectorDecentralizedAirUnitsRA";

		#region Private Fields

		private DimensionSetList _dimensionSet;
		private IProductFactory _factory;
		private bool _recreateList;

		#endregion //Private Fields

		#region Constructor and Initializing

		/// <summary>
		/// Default Constructor
		/// </summary>
		public ListProductSelectorDecentralizedAirUnitsRA(IProductFactory factory) : base(factory)
		{
			_factory = factory;
		}

		#endregion //Constructor and Initializing

		public VolumflowModes VolumeflowMode { get { return VolumflowModes.none; } }


		#region Events

		public event EventHandler<EventArgs> BeforeUpdateList;  

		public event EventHandler<string> NextProductHandler;

		public event EventHandler<EventArgs> AfterUpdateList;

		#endregion //Events

		#region Selections

		protected override void SelectPropertiesToPrintInResultGrid(string heatExchangerType)
		{
			// The Guid is compared as lowercase hyphenated text, so case literals must use that
			// form.
			switch (CurrentItem.StrategyId.ToString())
			{
				case "4636230d-e78c-4bd8-85fe-848088b2eb03":
					this.propertiesToPrintInResultGrid = new string[]
						{
							  "081d1d32-02c6-4189-a2ee-a8085facb96a"  // Nominal volume flow f.supply air fan
							, "40cdce0a-a89d-4a85-9ec0-ea7c9ac442ff"  // Nominal volume flow f.extract air fan
							, "a41f6d2d-9522-4001-9723-93e37474cb9d"  // fan power
							, "7c1bb72a-75d5-422f-b9a4-bdca02b3ccf3"  // Nominal heating power
							, "744b4e10-6694-4319-b848-02a9d030561f"  // Nominal heat water volume flow
							, "4ff74770-9deb-4bbd-aab1-bc8010c8c4e5"  // Nominal heat water temp in
							, "11c5f3ad-0e36-4717-9246-8586943024b1"  // Nominal heat water temp out
							, "fa85c9f7-b7a0-43e9-9c70-cad2e81771a5"  // Pressure drop
						};

					break;

				case "169f35c7-b23d-4858-9933-dbbd0a001a83":

					// Any heat exchanger type other than "4" or "2" leaves the previously chosen
					// columns in place.
					if (heatExchangerType == "4")
					{
						this.propertiesToPrintInResultGrid = new string[]
						{
							  "26745acb-925f-4280-a110-6aa8068f2ee2"	// nominal supply air volume flow (616)
							, "b9fb0d29-16ea-48c1-8e6d-1e2cd87b8cde"	// nominal extract air volume flow (wie df2bd28d-2ea7-431f-9458-26cefd100a9f 616)
							, "9ec11b98-2b9f-4ca4-af74-4368022e2075"    // Fan supply air power (608)
							, "257488b8-fb8e-4105-bde6-8a4bae78f304"	// Nominal water volume flow (604)
							, "df2bd28d-2ea7-431f-9458-26cefd100a9f"	// Nominal heating power (603)
							, "4d60457c-2b18-4ad6-ab6d-44a47ddc2c73"	// Nominal heating water in/out (555)
							, "f481f2c5-ae20-4c04-970a-47e31dc12082"	// Nominal heating water temp. In
							, "2788e5f7-cb58-4c12-8727-c5971a500f06"	// Nominal heating water temp. Out
							, "d99eb02b-f4e7-4d7e-ac4d-3ae093e0d3d3"	// In-/Outlet DN
							, "c53bc681-a590-4486-ab85-d3df535a17a3"	// Available pressure
							, "a4c7bb7e-8431-4c07-a613-65f92b93b3d5"    // Pressure drop

						};
					}
					else if (heatExchangerType == "2")
					{
						this.propertiesToPrintInResultGrid = new string[]
						{
							"26745acb-925f-4280-a110-6aa8068f2ee2"	// nominal supply air volume flow (616)
							, "b9fb0d29-16ea-48c1-8e6d-1e2cd87b8cde"	// nominal extract air volume flow (wie df2bd28d-2ea7-431f-9458-26cefd100a9f 616)
							, "9ec11b98-2b9f-4ca4-af74-4368022e2075"    // Fan supply air power (608)
							, "c53bc681-a590-4486-ab85-d3df535a17a3"	// Available pressure
							, "f481f2c5-ae20-4c04-970a-47e31dc12082"	// Nominal heating water temp. In
							, "2788e5f7-cb58-4c12-8727-c5971a500f06"	// Nominal heating water temp. Out
							, "d99eb02b-f4e7-4d7e-ac4d-3ae093e0d3d3"	// In-/Outlet DN
							, "c53bc681-a590-4486-ab85-d3df535a17a3"	// Available pressure
							, "a4c7bb7e-8431-4c07-a613-65f92b93b3d5"    // Pressure drop
						};

					}
					break;

				default:
					base.SelectPropertiesToPrintInResultGrid(heatExchangerType);
					break;
			}
		}

		protected override void SlimDownBusiness(IProduct business, IEnumerable<CalculatorItemKey> calculatorItemKeys)
		{
			foreach (TechnicalProperty technicalProperty in ((Objects.Product)business).AllTechnicalProperties)
			{
				// A property keeps calculating if a calculator key targets it or it belongs to a set
				// in the list CreateList filled. This only ever sets DoNotCalculate and never clears it.
				if (calculatorItemKeys.Where(x => x.TechnicalPropertyId == technicalProperty.Id).FirstOrDefault() == null && 
						!(business.TechnicalPropertySetsOutput ?? Enumerable.Empty<ITechnicalPropertySet>()).Any(s => coolingHeatingNominalTechnicalPropertySetsToCalculate.Contains(s.Id) && s.Properties.Any(p => p.Id == technicalProperty.Id)))
				{
					technicalProperty.DoNotCalculate = true;
				}
			}
		}

		/// <summary>
		/// Removes the input technical properties that are not needed for this unit.
		/// </summary>
		/// <param name="business">Product to remove the input properties from</param>
		protected override void RemoveNotNeededInputTechnicalProperties(IProduct business)
		{
			string[] propertiesToRemove =
						{
						  "118da706-4253-45f7-a23c-efb06ee729ff"		// presure-drop-cooling_coil
						,"faf04ed7-eb32-424b-95a3-db4093648c11"		// V_Fan,ODA,out
						,"514ad8d4-c66c-445d-a366-9bbb761420b3"		// V_Fan,ETA,out
						,"adfdb98b-2319-45d3-89d9-43c7d570e4fa"		// voltage
						,"879f8497-accb-4ef5-8f2e-11de7d3ff894"		// onTemperature
						,"1c8e2e73-d4d8-42a7-a64a-3aa4fa590fa8"		// onCycle
						,"a660815f-b5ba-4025-a466-ea72d5948dfe"		// powerFromFour
						,"d0ebfac9-e6dd-4e69-8a47-f73a23c28fc2"		// controlSignal
						,"ead1823b-8f0b-46e2-8fdd-3c8fe22629a5"		// Temperature t
						,"df2bd28d-2ea7-431f-9458-26cefd100a9f"		// powerToFour
						,"4d60457c-2b18-4ad6-ab6d-44a47ddc2c73"     // capacity-fluid-Four
						,"c713cd25-3a5f-44f9-9d50-c084ee12b6ac"     // cooling-or-heating-power
						,"3d55ef86-55e3-4c82-bc68-bf1ef71e5242"		// Heat Exchanger
															};

			IEnumerable<ITechnicalPropertySet> propertiesSetsToRemoveFrom = business.TechnicalPropertySetsInput;
			
			foreach (ITechnicalPropertySet item in propertiesSetsToRemoveFrom)
			{
				// The loop walks backwards so RemoveAt does not shift entries that are still
				// unvisited.
				for (int i = item.Properties.Count - 1; i >= 0; i--)
				{
					// Guid.ToString() gives lowercase hyphenated text, so the literals must keep
					// that form to match.
					if (propertiesToRemove.Contains(item.Properties[i].Id.ToString()))
					{
						item.Properties.RemoveAt(i);
					}
				}
			}
		}

		/// <summary>
		/// Sets ordercode and strategy according to the settings made in the UI.
		/// </summary>
		protected override void SetStrategyCorrespondingToUISettings()
		{

			// Toggling from the single view keeps the current strategy untouched.
			if (_justToggleingFromSingleView) return;

			// The four UI filter values are packed into one key. Keys 7, 11, 15 and any other
			// unlisted value hit the default branch and leave ordercode and strategy unchanged,
			// but DealConstructionAccordingToUISettings has already run for them.
			int settingsKey = BuildBinaryFromBits(
							_currentFilter.HeatRecoveryUse,
							_currentFilter.NominalVolumeFlow,
							_currentFilter.FourPipesCoolingHeatingStatus,
							_currentFilter.TwoPipesChangeOverStatus
							);
			
			DealConstructionAccordingToUISettings(settingsKey);

			switch (settingsKey)
			{

				// --- Heating without HR ---
				case 0:
					SetSuitableOrderCodeAndStrategy( null, // ordercode, not visible in UI
													 ListProductSelectorDecentralizedAirUnits.ID_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW);//strategy

					break;

				// --- Cooling and Heating without HR ---
				case 1:
					SetSuitableOrderCodeAndStrategy( null, // ordercode, not visible in UI
													 ListProductSelectorDecentralizedAirUnits.ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW);//strategy
					break;


					// Ordercode and Strategy depends on availablility of Heat Exchanger (HE)
				case 2:
					// The HE ordercode is used only for series FSL-B-ZAB/SEK-2014 with efficiency
					// type 4. This test reads Serie, while the other series checks read
					// SerieAlias.
					if (IsHEVariant())
					{
						SetSuitableOrderCodeAndStrategy("HE", // ordercode, not visible in UI
														ListProductSelectorDecentralizedAirUnits.ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW);
					}
					else
					{
						SetSuitableOrderCodeAndStrategy(HasVariantOption() ? "none" : "", // ordercode, not visible in UI
														ListProductSelectorDecentralizedAirUnits.ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_FLOW);
					}
					break;


				case 3:
					SetSuitableOrderCodeAndStrategy(HasVariantOption() ? "none" : "", // not visible in UI
													ListProductSelectorDecentralizedAirUnits.ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES);
					break;

				case 4:
					SetSuitableOrderCodeAndStrategy(HasVariantOption() ? "none" : "", // not visible in UI
													ListProductSelectorDecentralizedAirUnits.ID_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES);// strategy
					break;

				case 5:
				case 6:
					SetSuitableOrderCodeAndStrategy(HasVariantOption() ? "none" : "", // not visible in UI
													ListProductSelectorDecentralizedAirUnits.ID_COOLING_AND_HEATING_WITHOUT_HEAT_RECOVERY_GIVEN_WATER_TEMPERATURES);// strategy
					break;


				case 8:
					SetSuitableOrderCodeAndStrategy(HasVariantOption() ? "none" : "", // not visible in UI
													ListProductSelectorDecentralizedAirUnits.ID_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW); //strategy
					break;

				case 12:
					SetSuitableOrderCodeAndStrategy(HasVariantOption() ? "none" : "", // not visible in UI
													ListProductSelectorDecentralizedAirUnits.ID_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_TEMPERATURES);// strategy
					break;



				// --- Cooling and Heating with HR and gven water flow ---
				case 9:
				case 10:
					// Only keys 9 and 10 activate calculation before the strategy is set.
					CurrentItem.SetCalculationState(CalculationState.Activated);
					SetSuitableOrderCodeAndStrategy(HasVariantOption() ? "none" : "", // not visible in UI
													ListProductSelectorDecentralizedAirUnits.ID_COOLING_AND_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_FLOW);// strategy
					break;

				// --- Cooling and Heating with HR ---
				case 13:
				case 14:
					SetSuitableOrderCodeAndStrategy(HasVariantOption() ? "none" : "", // not visible in UI
													ListProductSelectorDecentralizedAirUnits.ID_COOLING_AND_HEATING_HEAT_RECOVERY_CALCULATED_GIVEN_WATER_TEMPERATURES);// strategy
					break;

				default:
					return;
			}
		}

		#endregion //Selections

		#region Editing

		protected override bool IsHEVariant()
		{
			return (CurrentItem.Ordercode.Serie.Equals("FSL-B-ZAB/SEK-2014")) && (_currentFilter.HeatRecoveryEfficiencyType == 4);
		}

		private bool HasVariantOption()
		{
			bool retVal = true;
			// Series FSL-B-ZAB+SEK-2014 gets an empty ordercode instead of "none".
			if(CurrentItem.Ordercode.Serie.Equals("FSL-B-ZAB+SEK-2014"))
			{
				retVal = false;
			}
			return retVal;
		}

		protected override bool UpdateList(bool forceUpdate = false, ITechnicalProperty sender = null)
		{
			var translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();

			// Reentry while the current item is being set does nothing and reports no update.
			if (_settingCurrentItem) return false;
			string currentMethodName = MethodBase.GetCurrentMethod().Name;
			Log.Debug("  {0}.{1}: START", LogTypeName, currentMethodName);

			if (!_updateList)
				_updateList = true;

			List<IProduct> unfilteredList = CreateList(forceUpdate);

			// The unfiltered list is captured only the first time it is non-empty. Later updates
			// never refresh it.
			if (_allProductList == null)
			{
				if (unfilteredList?.Count > 0)
				{
					_allProductList = new List<IProduct>();
					foreach(var item in unfilteredList)
					{
						_allProductList.Add(item);
					}
				}
			}
			List<IProduct> filteredList = new List<IProduct>();
			filteredList = unfilteredList.Where(p => SurvivesFilter(p)).ToList();

			// Only a non-empty filtered list replaces _list and moves the index. Otherwise the
			// previous list stays, input filters are disabled and the saved properties are
			// restored.
			if (filteredList.Count() > 0)
			{
				_list = filteredList;
				_listIndexPrevious = _listIndex;
				_listIndex = FindIndex(CurrentItem, filteredList);
				// this forces _currentItem.Calccalled == true, otherwise _currentItem might be overwritten by below called ReadData
				SetCurrentItem(_listIndex, true);

				// after creating a list, notify clients now
				NotifyItemsChanged();

				// save current state of technical properties to compare changes made by OnPropertyChanged to the current item
				this.SavePropertiesState();
				this.SaveInputPropertiesState();
				_updateList = false;
				return true;
			}
			// This END entry is logged only on the no-result path.
			Log.Debug("  {0}.{1}: END", LogTypeName, currentMethodName);

			// otherwise set the flags to the values from the initialized current product to disable the other fields in ui
			_updateList = false;
			SetInputFilterDoNotCalculate(true);

			RestoreSavedProperties();
			OnChangeDenied("{0}", new string[] { translatingService.Translate("No results found that meet your requirements.") });
			// True is returned even when nothing matched, after the user has been told.
			return true;
		}

		#region Methods for creating a list when not built by the ECAD
		private List<IProduct> CreateList(bool forceCreation = false)
		{
			IOrderCode workOrdercode;

			// The list of sets to calculate is rebuilt on every call. An unknown series alias
			// leaves it empty, so every output property below is flagged DoNotCalculate.
			coolingHeatingNominalTechnicalPropertySetsToCalculate = new List<Guid>();
			switch (CurrentItem.Ordercode.SerieAlias)
			{
				case "FSL-B-ZAB/SEK":
					coolingHeatingNominalTechnicalPropertySetsToCalculate.Add(Guid.Parse("3ae3fe25-df67-4dff-9e3f-143df8a990ac"));// Supply air fan RA
					coolingHeatingNominalTechnicalPropertySetsToCalculate.Add(Guid.Parse("8bf96bc5-892a-44bc-9318-be64211a594b"));// Nominal heating Module
					coolingHeatingNominalTechnicalPropertySetsToCalculate.Add(Guid.Parse("4cbc180a-bc74-4609-a06a-09fd015d1183"));// Hater and Nominal Operating conditions
					// The cooling set is added only when the strategy name starts with this exact
					// prefix.
					if (CurrentItem.CurrentStrategyName.StartsWith("Cooling and heating"))
					{
						coolingHeatingNominalTechnicalPropertySetsToCalculate.Add(Guid.Parse("fedf59a2-f861-4453-813c-58e44d8e30a8")); // nominal operating conds Cooling
					}
					break;
				case "FSL-B-ZAB+SEK":
					coolingHeatingNominalTechnicalPropertySetsToCalculate.Add(Guid.Parse("f331f285-7815-4484-b56b-516d532e32fd"));// output Nominal
					coolingHeatingNominalTechnicalPropertySetsToCalculate.Add(Guid.Parse("ce411e9c-51ba-40c9-822c-7c60253b136b"));// output nominal design
					if (CurrentItem.CurrentStrategyName.StartsWith("Cooling and heating"))
					{
						coolingHeatingNominalTechnicalPropertySetsToCalculate.Add(Guid.Parse("57378738-9a58-402d-9df4-3e56aab8721b"));// for cooling
					}
					break;
				case "FSL-V-ZAB/SEK":
					coolingHeatingNominalTechnicalPropertySetsToCalculate.Add(Guid.Parse("8bf96bc5-892a-44bc-9318-be64211a594b"));// Nominal heating Module
					coolingHeatingNominalTechnicalPropertySetsToCalculate.Add(Guid.Parse("4cbc180a-bc74-4609-a06a-09fd015d1183"));// Hater and Nominal Operating conditions
					if (CurrentItem.CurrentStrategyName.StartsWith("Cooling and heating"))
					{
						coolingHeatingNominalTechnicalPropertySetsToCalculate.Add(Guid.Parse("fedf59a2-f861-4453-813c-58e44d8e30a8")); // nominal operating conds Cooling
					}
					break;
			}

			// A null output set collection yields no sets. Flags set here are never cleared in
			// this class.
			IEnumerable<ITechnicalPropertySet> unhandledResultPropertySets = CurrentItem.TechnicalPropertySetsOutput?.Where(x => !coolingHeatingNominalTechnicalPropertySetsToCalculate.Contains(x.Id))
				?? Enumerable.Empty<ITechnicalPropertySet>();
			foreach (var unhandledTechnicalPropertySet in unhandledResultPropertySets)
			{
				foreach (TechnicalProperty prop in unhandledTechnicalPropertySet.Properties)
				{
					prop.DoNotCalculate = true;
					Log.Debug(" Technical Property {0} (ID {1}) was set to 'DoNotCalculate'", prop.Name, prop.Id.ToString());
				}
			}

			// Without forcing, the cached list is always dropped and rebuilt. With forcing, a
			// non-empty cached list is returned as it is unless _recreateList is set. For example,
			// forceCreation false with 5 cached items rebuilds, while forceCreation true with the
			// same 5 items returns them uncalculated.
			if (!forceCreation)
			{
				// if this is true don't recreate _productList, which leads to cancelling the return of this
				//  function and calculation are lost
				if (_productList?.Count == 0)
				{
					forceCreation = true;
				}
			}
			string currentMethodName = MethodBase.GetCurrentMethod().Name;
			Log.Debug("  {0}.{1}: START", LogTypeName, currentMethodName);

			if (!forceCreation || _recreateList)
			{
				_productList = null;
				_recreateList = false;

			}

			if (_productList != null && _productList.Count > 0)
			{
				return _productList;
			}

			_productList = new List<IProduct>();

			// result is the same instance as the _productList cache, so variants added before an
			// exception stay cached.
			List<IProduct> result = _productList;

			// BeforeUpdateList fires here, again before iterating and again for every created
			// product, so subscribers must tolerate repeats. AfterUpdateList fires once in the
			// finally, even when cloning throws.
			BeforeUpdateList?.Invoke(this, EventArgs.Empty);

			List<OrderCodeOptionReference> relevantNotRestrictedOptionReferencesToVary = new List<OrderCodeOptionReference>();

			try
			{
				IProduct variantProduct = _factory.GetClonedProduct(CurrentItem);
				if (variantProduct == null)
				{
					throw new InvalidOperationException();
				}

				variantProduct.Ordercode = this.CurrentItem.Ordercode;

				workOrdercode = this.CurrentItem.Ordercode.CloneDataContract();
				workOrdercode.CreateRegex(_relevantOptionReferences);

				List<string> variantTypesFilterSet = new List<string>();
				IOrderCodeOption typeOption = this.CurrentItem.Ordercode.GetPart("01").GetOption("01");
				// Type 1 allows "none", 2 allows "HE" and 3 allows both. Any other value, such as
				// the 4 that IsHEVariant tests for, leaves the set empty, so IsDeniedByFilter
				// rejects every series except FSL-B-ZAB+SEK.
				switch (_currentFilter.HeatRecoveryEfficiencyType)
				{
					case 1://none
						{
							variantTypesFilterSet.Add(typeOption.GetSignature("none").SignaturKey);
							break;
						}
					case 2://H = HE
						{
							variantTypesFilterSet.Add(typeOption.GetSignature("HE").SignaturKey);
							break;
						}
					case 3://Undefined
						{
							variantTypesFilterSet.Add(typeOption.GetSignature("none").SignaturKey);
							variantTypesFilterSet.Add(typeOption.GetSignature("HE").SignaturKey);
							break;
						}
				}

				List<string> heatExchangersFilterSet = new List<string>();
				IOrderCodeOption heatExchangerOption = this.CurrentItem.Ordercode.GetPart("01").GetOption("02");
				// Signature "2" is always allowed. "4" is added only when TwoPipesChangeOverStatus
				// is 0.
				heatExchangersFilterSet.Add(heatExchangerOption.GetSignature("2").SignaturKey);// water integrated
				if (this._currentFilter.TwoPipesChangeOverStatus == 0)
				{
					heatExchangersFilterSet.Add(heatExchangerOption.GetSignature("4").SignaturKey);// change-over-unit
				}


				// Iterator MODE, parts and options to vary
				if (!_justToggleingFromSingleView)
				{
					foreach (OrderCodeOptionReference reference in _relevantOptionReferences)
					{
						// if AccessState of Optionreference is readWrite offer to vary
						if (workOrdercode.GetPart(reference.PartKey).GetOption(reference.OptionKey)?.AccessState == Core.Model.Enumeration.AccessState.ReadWrite)
						{
							relevantNotRestrictedOptionReferencesToVary.Add(reference);
						}
					}
				}

				BeforeUpdateList?.Invoke(this, EventArgs.Empty);
				OCIterator ocIterator = new OCIterator(workOrdercode, relevantNotRestrictedOptionReferencesToVary);

				while (ocIterator.NextVariant())
				{
					try
					{
						// Each variant starts from a fresh clone of the current ordercode. Only
						// the varied options take the signature the iterator currently holds in
						// workOrdercode.
						IOrderCode newOrderCode = this.CurrentItem.Ordercode.CloneDataContract();
						foreach (OrderCodeOptionReference reference in relevantNotRestrictedOptionReferencesToVary)
						{
							var newOrderCodeOption = workOrdercode.GetPart(reference.PartKey).GetOption(reference.OptionKey);
							newOrderCode.GetPart(reference.PartKey).GetOption(reference.OptionKey).SetCurrent(newOrderCodeOption.CurrentSignature);
						}

						Log.Debug("  {0}: iteration OC = {1}", LogTypeName, workOrdercode.CurrentPresentation);
						if (!IsDeniedByFilter(newOrderCode, variantTypesFilterSet, heatExchangersFilterSet))
						{
							bool skip = false;
							if (result.Count > 0)
							{
								// Variants whose presentation already appears in result are not
								// calculated twice.
								var productsToCheckIfSkipCalculation = result.Where(x => x.Ordercode.CurrentPresentation.Equals(workOrdercode.CurrentPresentation));
								foreach (var calculatedItem in productsToCheckIfSkipCalculation)
								{
									// Skip if allready calculated
									Log.Debug("  {0}: iteration OC has been skipped  = {1}", LogTypeName, workOrdercode.CurrentPresentation);
									skip = true;
								}
							}

							if (!skip)
							{
								IProduct createdProduct = CreateListProduct(this.CurrentItem, newOrderCode);

								BeforeUpdateList?.Invoke(this, EventArgs.Empty);

								// A null product skips NextProductHandler for this variant.
								if (createdProduct == null) continue;

								if (IsResultInRange(createdProduct))
								{
									Log.Debug("  {0}: iteration OC has been added to result  = {1}", LogTypeName, workOrdercode.CurrentPresentation);
									result.Add(createdProduct);
								}
							}

						}

						NextProductHandler?.Invoke(this, workOrdercode.CurrentPresentation);
					}
					catch (Exception ex)
					{
						if (Log.IsErrorEnabled) Log.Error(ex);
					}
				}
			}
			finally
			{
				AfterUpdateList?.Invoke(this, EventArgs.Empty);
			}
			Log.Debug("  {0}.{1}: END", LogTypeName, currentMethodName);
			return result;
		}

		private bool IsDeniedByFilter(IOrderCode variantOrdercode, List<string> variantTypesFilterSet, List<string> heatExchangersFilterSet)
		{
			// set deny if OC filter not meet
			bool retVal = false;
			// no heat recovery = presence only FSL-B-ZAB+SEK
			if (!variantOrdercode.SerieAlias.Equals("FSL-B-ZAB+SEK"))
			{
				// FSL-B-ZAB+SEK skips the type check, matching LockCurrentOrdercode leaving option
				// 01 unlocked for it. A missing option 01 gives a null key, which the set never
				// contains, so the variant is denied.
				if (!variantTypesFilterSet.Contains(variantOrdercode.GetPart("01").GetOption("01")?.CurrentSignature.SignaturKey))
				{
					retVal = true;
				}
			}
			// Option 02 has no null guard, unlike option 01.
			if (!heatExchangersFilterSet.Contains(variantOrdercode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey))
			{
				retVal = true;
			}
			return retVal;
		}

		/// <summary>
		/// calculates the based on ordercode the nominal volume flow to be set
		/// </summary>
		
		protected override double GetNominalVolumeFlow(IOrderCode ordercode, double nominalVolumeFlow1)
		{
			// The nominal flow is 120 for FSL-B-ZAB/SEK and FSL-V-ZAB/SEK and 200 for
			// FSL-B-ZAB+SEK. Other series return the passed value unchanged.
			switch (ordercode.SerieAlias)
			{
				case "FSL-B-ZAB/SEK":
					nominalVolumeFlow1 = 120;
					break;
				case "FSL-B-ZAB+SEK":
					nominalVolumeFlow1 = 200;
					break;
				case "FSL-V-ZAB/SEK":
					nominalVolumeFlow1 = 120;
					break;
			}
			return (nominalVolumeFlow1);
		}

		protected override void SetNominalValuesToCalculate(string currentMethodName, IProduct result, double nominalVolumeFlow1)
		{
			base.SetNominalValuesToCalculate(currentMethodName, result, nominalVolumeFlow1);
			// This writes to the current item, not to result, for FSL-B-ZAB+SEK only.
			if (result.Ordercode.SerieAlias.Equals("FSL-B-ZAB+SEK"))
			{
				((TechnicalProperty)CurrentItem.TechnicalPropertiesByIdDict[new Guid("df2bd28d-2ea7-431f-9458-26cefd100a9f")]).Value = nominalVolumeFlow1;
			}
		}

		protected override void SetNominalFanVolumeFlow(string currentMethodName, double nominalVolumeFlow1, ITechnicalProperty entry)
    {
			// fan is by default not demanded for calculation
			// --> set value even if not needed to calculate
			//
			if (entry.Id == ListProductSelectorDecentralizedAirUnits.ID_QV_FAN ||
					entry.Id == new Guid("df2bd28d-2ea7-431f-9458-26cefd100a9f"))
			{
				((TechnicalProperty)entry).DoNotCalculate = true;
				// The range is only widened so the value fits. For example, ValueMax 100 with flow
				// 120 becomes 120, and a wider range is never narrowed.
				if (entry.ValueMax < nominalVolumeFlow1)
					entry.ValueMax = nominalVolumeFlow1;
				if (entry.ValueMin > nominalVolumeFlow1)
					entry.ValueMin = nominalVolumeFlow1;
				entry.Value = nominalVolumeFlow1;
				Log.Debug("  {0}.{1}: Technical Property {2} was set to {3}",
					new object[] { LogTypeName, currentMethodName, entry.Name, entry.Value });
			}
		}

		/// <summary>
		/// A strategy change is never allowed for this unit.
		/// </summary>
		/// <param name="product"></param>
		/// <param name="result"></param>
		/// <returns>always false</returns>
		private bool IsStrategyChangeAllowed(IProduct product, IProduct result)
		{
			return false;
		}

		/// <summary>
		/// Asks if an entry in the list survives the filter properties set in the UI
		/// </summary>
		/// <param name="entry"></param>
		/// <returns></returns>
		protected override bool SurvivesFilter(IProduct entry)
		{
			return base.SurvivesFilter(entry);
		}

		protected override void LockCurrentOrdercode()
		{
			IOrderCodePart part = CurrentItem.Ordercode.GetPart("01");
			if (!CurrentItem.Ordercode.SerieAlias.Equals("FSL-B-ZAB+SEK"))
			{
				part.GetOption("01").LockUi = true;
			}
			part.GetOption("02").LockUi = true;
			part.GetOption("12").LockUi = true;
		}

		private bool IsInputFilterProperty(Guid senderID)
		{
			bool technicalPropertyIsInputFilterProperty = false;
			Guid selectInterfaceID = new Guid("cd4eb93f-05ec-493c-8de8-477f1f1920c5");
			// SelectInterface ID = cd4eb93f-05ec-493c-8de8-477f1f1920c5
			var inputFilterSets = CurrentItem.TechnicalPropertySetsInputFilter.Where(i => i.Id == selectInterfaceID);
			var technicalPropertyList = CurrentItem.TechnicalPropertySetsInputFilter.SelectMany(tps => tps.Properties);
			foreach (ITechnicalProperty tfp in technicalPropertyList)
			{
				if (tfp.Id == senderID)
				{
					technicalPropertyIsInputFilterProperty = true;
				}
			}
			return technicalPropertyIsInputFilterProperty;
		}
		#endregion

		private void ClearList()
		{
			List?.Clear();
			NotifyItemsChanged();
		}
		#endregion
	}
}
