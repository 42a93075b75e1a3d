/*
 * Builds one calculation item for every pairing of a technical property whose mode is not None
 * with each TechnicalPropertyTarget value. It then attaches a data loader or strategy formula to
 * each item as its source and orders the items by the dependencies they report. The full Calculate
 * pass runs that order, or only the subset chosen by SetTechnicalPropertyDependentItems, which
 * must be called first or the subset is empty. The per-property Calculate runs one property's
 * items and then recurses into the properties that read it. Both passes can skip items whose
 * source is a solver.
 */
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Data.Product.Models;
using NLog;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using Dat = CYSADEX.Data.Product.Models;

namespace CYSADEX.Business.Product.Calculation
{
	public class Calculator : IDisposable
	{
		private bool disposedValue = false;

		private static readonly ILogger Log = LogManager.GetLogger(typeof(Calculator).FullName);
		/// <summary>
		/// Keyed by property id and target and filled only in the constructor, so a source mapping
		/// that names a key missing here throws KeyNotFoundException.
		/// </summary>
		private readonly Dictionary<CalculatorItemKey, CalculatorItem> _items;

		public IList<CalculatorItem> SortedItems {
			get { return _sortedItems; }
		}

		private readonly IList<CalculatorItem> _sortedItems;

		private static readonly string LogTypeName = "Calculator";

		internal Calculator(CYSADEX.Business.Product.Objects.Product product, IStrategy strategy)
		{
			string currentMethod = System.Reflection.MethodBase.GetCurrentMethod().Name;
			Log.Debug("{0}.{1}: ENTER", LogTypeName, currentMethod);
			var stopWatch = Stopwatch.StartNew();

			CalculatorItemKey itemKey = null;

			try {
				_items = new Dictionary<CalculatorItemKey, CalculatorItem>();

				// Each property gets one item per enum member even if no source is ever attached
				// to it; such items have no dependencies and do nothing when executed.
				var targetValues = Enum.GetValues(typeof(TechnicalPropertyTarget)).OfType<TechnicalPropertyTarget>();
				foreach (var technicalProperty in product.AllTechnicalProperties.Where(tp => tp.Mode != TechnicalPropertyMode.None)) {
					foreach (var targetValue in targetValues) {
						var item = new CalculatorItem(technicalProperty as TechnicalProperty, targetValue);

						// Add throws on a duplicate key, for example a property listed twice,
						// which ends the build through the catch below.
						_items.Add(item.Key, item);
					}
				}

				// 1) Zuweisung der DataSources mit den direkten Abhängigkeiten
				foreach (var dataLoader in product.DataLoaders.OfType<DataLoader>()) {
					foreach (DataLoaderMappingDefinitionData mapping in dataLoader.Definition.Mappings) {
						itemKey = new CalculatorItemKey(mapping.TechnicalPropertyId, (TechnicalPropertyTarget)mapping.Target);
						_items[itemKey].SetDataSource(dataLoader);
					}
				}

				// Strategy formulas are applied after the loaders, so when both map the same key
				// the formula replaces the loader as that item's source.
				foreach (StrategyFormulaDefinitionData strategyFormula in (strategy as global::CYSADEX.Business.Product.Objects.Strategy).Definition.StrategyFormulas) {
					itemKey = new CalculatorItemKey(strategyFormula.TechnicalPropertyId, (TechnicalPropertyTarget)strategyFormula.Target);

					// SingleOrDefault yields null when no formula has the id, and SetDataSource
					// then throws ArgumentNullException; two formulas with the same id throw
					// InvalidOperationException.
					global::CYSADEX.Business.Product.Objects.Formula formula = product.Formulas.SingleOrDefault(f => f.Id == strategyFormula.FormulaId) as global::CYSADEX.Business.Product.Objects.Formula;
					_items[itemKey].SetDataSource(formula);
				}

				// 2) Topologischer Sort
				_sortedItems = TopologicalSort.Sort(_items.Values, x => x.GetDependencies(), x => x.Key, false);
			}
			catch (Exception ex) {
				// The exception is logged and not rethrown, so the constructor still returns, and
				// any field not yet assigned keeps its default.
				if (Log.IsErrorEnabled) Log.Error(ex);
			}

			stopWatch.Stop();
			Log.Debug("{0}.{1}: EXIT {2}", LogTypeName, currentMethod, stopWatch.Elapsed);
		}

		internal void Calculate(ITechnicalProperty targetProperty, bool omitSolvers = false)
		{
			try {
				ProcessDependencies(targetProperty.Id, omitSolvers);
			}
			catch (Exception ex)
			{
				if (Log.IsErrorEnabled) Log.Error(ex);
				throw;
			}
		}

		private void ProcessDependencies(Guid targetPropertyId, bool omitSolvers)
		{
			// Runs every sorted item for the property, covering all of its targets in dependency
			// order.
			foreach (var calculatorItem in _sortedItems.Where(si => si.Key.TechnicalPropertyId == targetPropertyId))
				ExecuteCalculation(calculatorItem, omitSolvers);

			// Example: if B reads A and C reads B, processing A runs A's items, then B's, then C's
			// through the recursion on B. A property that reads the target through several items
			// or paths is processed once per match.
			var dependentItems = _sortedItems.Where(i => i.Key.TechnicalPropertyId != targetPropertyId && i.GetDependencies().Any(k => k.TechnicalPropertyId == targetPropertyId));
			dependentItems.ForEach(dependentItem => ProcessDependencies(dependentItem.Key.TechnicalPropertyId, omitSolvers));
		}

		private void ExecuteCalculation(CalculatorItem item, bool omitSolvers)
		{
			if (!item.IsSolver || !omitSolvers)
				item.Execute();
		}

		/// <summary>
		/// All items by key; the sorted order is kept apart in SortedItems.
		/// </summary>
		public Dictionary<CalculatorItemKey, CalculatorItem> Items => _items;

		/// <summary>
		/// The items that depend, directly or through others, on the property last passed to
		/// SetTechnicalPropertyDependentItems, in sorted order.
		/// </summary>
		private List<CalculatorItem> _dependentItems = new List<CalculatorItem>();

		internal void SetTechnicalPropertyDependentItems(ITechnicalProperty property)
		{
			// The set holds property ids, not keys, so an item that reads any target of a changed
			// property counts as dependent.
			var changed = new HashSet<Guid> { property.Id };
			_dependentItems = new List<CalculatorItem>();
			// A single pass relies on the sorted order placing each item after the items it reads.
			// For example, if A changed and B reads A, B is added along with its id; C, which
			// reads B, is then found later in the same pass.
			foreach (var item in _sortedItems) {
				if (item.GetDependencies().Any(k => changed.Contains(k.TechnicalPropertyId))) {
					_dependentItems.Add(item);
					changed.Add(item.Key.TechnicalPropertyId);
				}
			}
		}

		/// <summary>
		/// The keys of the items that compute the property and of everything they read, directly
		/// or through other items.
		/// </summary>
		public IEnumerable<CalculatorItemKey> GetAllDependentTechnicalPropertiesFor(Guid technicalPropertyId)
		{
			var byKey = _sortedItems.ToDictionary(i => i.Key);
			var result = new HashSet<CalculatorItemKey>();
			var pending = new Stack<CalculatorItemKey>(byKey.Keys.Where(k => k.TechnicalPropertyId == technicalPropertyId));
			while (pending.Count > 0) {
				var key = pending.Pop();
				// A key already seen is skipped, which stops repeated visits. A dependency that
				// has no item is still returned but is not expanded.
				if (!result.Add(key) || !byKey.TryGetValue(key, out var item))
					continue;
				foreach (var dependency in item.GetDependencies())
					pending.Push(dependency);
			}
			return result;
		}

		internal void Calculate(bool omitSolvers = false, bool onlyDependentItems = false)
		{
			string currentMethod = System.Reflection.MethodBase.GetCurrentMethod().Name;
			Log.Debug("{0}.{1}: ENTER omitSolers={2}", LogTypeName, currentMethod, omitSolvers);
			var stopWatch = Stopwatch.StartNew();

			try {
				// Until SetTechnicalPropertyDependentItems has been called, _dependentItems is
				// empty and this pass executes nothing.
				foreach (var item in onlyDependentItems ? _dependentItems : _sortedItems) {
					if (!item.IsSolver || !omitSolvers)
						item.Execute();
				}
			}
			catch (Exception ex) {
				if (Log.IsErrorEnabled) Log.Error(ex);
				throw;
			}

			stopWatch.Stop();
			Log.Debug("{0}.{1}: EXIT {2}", LogTypeName, currentMethod, stopWatch.Elapsed);
		}

		protected virtual void Dispose(bool disposing)
		{
			// The same items are reached through both collections; CalculatorItem.Dispose ignores
			// repeat calls.
			if (!disposedValue) {
				if (disposing) {
					if (_items != null) {
						_items.ForEach(x => x.Value.Dispose());
						_items.Clear();
					}
					if (_sortedItems != null) {
						_sortedItems.ForEach(x => x.Dispose());
						_sortedItems.Clear();
					}
				}
				disposedValue = true;
			}
		}

		// Dieser Code wird hinzugefügt, um das Dispose-Muster richtig zu implementieren.
		public void Dispose()
		{
			// Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in der Methode "Dispose(bool disposing)" oben ein.
			Dispose(true);
		}
	}
}
