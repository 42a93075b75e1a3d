/*
 * A serializable search criterion made of a value and a flag that chooses substring or exact
 * matching; the integer form of the value is parsed once, at construction.
 */
using System;
namespace DevExpress.Utils.CodedUISupport {
	[Serializable]
	internal struct SearchProperty {
		public string Name;
		public string Value;
		public int ValueAsInt;
		public bool Contains;
		internal SearchProperty(string value, bool contains) {
			Name = null;
			Value = value;
			Contains = contains;
			// TryParse leaves ValueAsInt at 0 when the value is null or is not an integer.
			int.TryParse(value, out ValueAsInt);
		}
		internal SearchProperty(string propertyName, string value, bool contains) {
			Name = propertyName;
			Value = value;
			Contains = contains;
			int.TryParse(value, out ValueAsInt);
		}
		public bool Compare(string value) {
			// A null only matches a null.
			if(value == null || Value == null) return value == Value;
			return Contains ? value.Contains(Value) : value.Equals(Value);
		}
		/// <summary>
		/// When both sides use Contains, each value may be a substring of the other, so "Grid" and
		/// "GridControl" match in either order; when only other uses Contains, Value must contain
		/// other.Value.
		/// </summary>
		public bool Compare(SearchProperty other) {
			if(other.Value == null || Value == null) return Value == other.Value;
			if(Contains) {
				return other.Contains ? other.Value.Contains(Value) || Value.Contains(other.Value) : other.Value.Contains(Value);
			}
			return other.Contains ? Value.Contains(other.Value) : other.Value.Equals(Value);
		}
	}
}
