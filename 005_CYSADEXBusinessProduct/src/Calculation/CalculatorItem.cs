/*
 * Pairs one technical property with one target and an optional data source that computes the value
 * for that target. The calculator asks each item for its dependencies, which come from the source,
 * to order the items. It then calls Execute, which has the source write the value into the
 * property. With no source, an item has no dependencies and executing it does nothing. The other
 * read-only members show the target and the source as text, giving "n/a" when no source is
 * attached. Items are ordered by their key.
 */
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Data.Product.Models;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace CYSADEX.Business.Product.Calculation
{
	public class CalculatorItem : IComparable, IComparable<CalculatorItem>, IDisposable
	{
		private CalculatorItemKey _key;
		private TechnicalProperty _technicalProperty;
		private ITechnicalPropertyDataSource _source;
		private bool disposedValue = false;

		internal CalculatorItem(TechnicalProperty target, TechnicalPropertyTarget targetProperty)
		{
			_key = new CalculatorItemKey(target.Id, targetProperty);
			_technicalProperty = target;
			_source = null;
		}

		public CalculatorItemKey Key
		{
			get
			{
				return _key;
			}
		}

		public string TargetName
		{
			get
			{
				return _technicalProperty.Name;
			}
		}

		public string TargetSymbol
		{
			get
			{
				return _technicalProperty.Symbol;
			}
		}

		public string TargetTarget
		{
			get
			{
				return Enum.GetName(typeof(TechnicalPropertyTarget), _key.Target);
			}
		}
		public TechnicalPropertyTarget TargetTargetEnum
		{
			get
			{
				return _key.Target;
			}
		}

		/// <summary>
		/// Numeric targets are read through the property's GetValue, and both external-validation
		/// targets show its message. Values is shown as key='value' pairs joined by commas, so two
		/// entries give "1='a', 2='b'". Any target not listed here throws NotSupportedException.
		/// </summary>
		public string TargetValue
		{
			get
			{
				switch (_key.Target) {
					case TechnicalPropertyTarget.ValueDefault:
					case TechnicalPropertyTarget.ValueMin:
					case TechnicalPropertyTarget.ValueMax:
					case TechnicalPropertyTarget.Value:
					case TechnicalPropertyTarget.ValueMinWarn:
					case TechnicalPropertyTarget.ValueMaxWarn:
					case TechnicalPropertyTarget.ValueThresholdLower:
					case TechnicalPropertyTarget.ValueThresholdUpper:
						return Convert.ToString(_technicalProperty.GetValue(_key.Target));

					case TechnicalPropertyTarget.Precision:
						return _technicalProperty.Precision.ToString();

					case TechnicalPropertyTarget.ExtValMessage:
					case TechnicalPropertyTarget.ExternalValidation:
						return (_technicalProperty.ExternalValidation != null) ? _technicalProperty.ExternalValidation.Message : String.Empty;

					case TechnicalPropertyTarget.Values:
						if ((_technicalProperty.Values == null) || (_technicalProperty.Values.Count == 0))
							return String.Empty;

						var stringBuilder = new StringBuilder();
						foreach (var entry in _technicalProperty.Values) {
							// The trailing ", " left after the last entry is removed by the
							// TrimEnd below.
							stringBuilder.Append($"{entry.Key}='{entry.Value}', ");
						}

						return stringBuilder.ToString().TrimEnd(' ', ',');

					default:
						throw new NotSupportedException();
				}
			}
		}

		public bool HasSource
		{
			get
			{
				return (_source != null);
			}
		}

		public string SourceName
		{
			get
			{
				return (_source != null) ? _source.Name : "n/a";
			}
		}

		public string SourceType
		{
			get
			{
				return (_source != null) ? _source.GetType().Name : "n/a";
			}
		}

		public bool IsDefault
		{
			get
			{
				return (_technicalProperty.Mode == TechnicalPropertyMode.Output && _key.Target == TechnicalPropertyTarget.ValueDefault);
			}
		}

		public bool HasNaNParameter {
			get {
				return (_source != null) ? _source.HasNaNParameter : false;
			}
		}

		public bool IsSolver {
			get {
				return (_source != null) ? _source.IsSolver : false;
			}
		}

		internal IEnumerable<CalculatorItemKey> GetDependencies()
		{
			if (_source == null)
				return Enumerable.Empty<CalculatorItemKey>();

			return _source.GetCalculatorDependencies();
		}

		/// <summary>
		/// A later call replaces an earlier source; the calculator relies on this when a strategy
		/// formula takes over a key that a loader mapped.
		/// </summary>
		internal void SetDataSource(ITechnicalPropertyDataSource source)
		{
			if (source == null)
				throw new ArgumentNullException();

			_source = source;
		}

		internal void Execute()
		{
			_source?.SetValue(_technicalProperty, _key.Target);
		}

		public int CompareTo(object obj)
		{
			if (obj == null)
				return 1;

			CalculatorItem otherItem = obj as CalculatorItem;
			if (otherItem != null)
				return this.CompareTo(otherItem);

			throw new ArgumentException("Object is not a comparable.");
		}

		/// <summary>
		/// The comparison goes to the key, which compares its "{id}#{target}" strings.
		/// </summary>
		public int CompareTo(CalculatorItem other)
		{
			if (other == null)
				return 1;

			return this._key.CompareTo(other._key);
		}

		public override string ToString()
		{
			return $"{_technicalProperty.Symbol}.{_key.Target}";
		}

		public string GetDebugInfos()
		{
			return _source.GetDebugInfos();
		}

		protected virtual void Dispose(bool disposing)
		{
			if (!disposedValue) {
				if (disposing) {
					// Only references are dropped here; the property and the source themselves are
					// not disposed by the item.
					this._key = null;
					this._technicalProperty = null;
					this._source = null;
				}

				disposedValue = true;
			}
		}

		public void Dispose()
		{
			// Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in der Methode "Dispose(bool disposing)" oben ein.
			Dispose(true);
		}
	}
}
