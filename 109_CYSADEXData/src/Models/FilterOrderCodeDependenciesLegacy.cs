/*
 * Reads rows of the FilterOrderCodeDependencies table into read-only DataCollectionItem objects.
 * The Column enum supplies both the select list of the static query and the ordinal each property
 * hands to a base-class getter. GetList builds a collection for the whole table or with condition
 * text appended, and GetByKey selects by Id.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Data.Common;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.Models
{
    public class FilterOrderCodeDependenciesLegacy : DataCollectionItem
    {
        /// <summary>
        /// With 21 implicitly numbered members, 0 to 20, this becomes "select Id, SerieId,
        /// Filter_class, ... dp_nom from [FilterOrderCodeDependencies]". Each name is sent as SQL
        /// exactly as spelled, so renaming a member renames the queried column.
        /// </summary>
        private static string sql = string.Format("select {0} from [FilterOrderCodeDependencies]", string.Join(", ", Enum.GetNames(typeof(Column))));

        [EditorBrowsable(EditorBrowsableState.Never)]
        public FilterOrderCodeDependenciesLegacy() {}

        [EditorBrowsable(EditorBrowsableState.Never)]
        public FilterOrderCodeDependenciesLegacy(IDataReader rdr) : base(rdr) { }

        /// <summary>
        /// Position here is the contract: a property's ordinal, such as 20 for dp_nom, is also its
        /// column's position in the generated select list.
        /// </summary>
        public enum Column
        {
            Id,
            SerieId,
            Filter_class,
            Frame_profile,
            Depth,
            Pleat_depth,
            Width_min,
            Width_max,
            Width_set,
            Width_selectable,
            Height_min,
            Height_max,
            Height_set,
            Height_selectable,
            Protection_grid,
            Seal,
            Handle,
            Test_method,
            Laminar_fleece,
            v_nom,
            dp_nom
        }

        #region Public properties

        /// <summary>
        /// Setter bodies are empty, so assigned values are dropped.
        /// </summary>
        [DisplayName("Id")]
        public virtual int Id { get { return GetNonNullableValue<int>((int)Column.Id); } set { } }

		[DisplayName("SerieId")]
		public virtual int SerieId { get { return GetNonNullableValue<int>((int)Column.SerieId); } set { } }

		[DisplayName("Filter_class")]
		public virtual string Filter_class { get { return GetStringValue((int)Column.Filter_class); } set { } }

		[DisplayName("Frame_profile")]
		public virtual string Frame_profile { get { return GetStringValue((int)Column.Frame_profile); } set { } }

		/// <summary>
		/// Depth, Pleat_depth and the width and height min, max and set values are non-nullable
		/// decimals read through GetNonNullableValue. Only v_nom and dp_nom are nullable.
		/// </summary>
		[DisplayName("Depth")]
		public virtual decimal Depth { get { return GetNonNullableValue<decimal>((int)Column.Depth); } set { } }

		[DisplayName("Pleat_depth")]
		public virtual decimal Pleat_depth { get { return GetNonNullableValue<decimal>((int)Column.Pleat_depth); } set { } }

		[DisplayName("Width_min")]
		public virtual decimal Width_min { get { return GetNonNullableValue<decimal>((int)Column.Width_min); } set { } }

		[DisplayName("Width_max")]
		public virtual decimal Width_max { get { return GetNonNullableValue<decimal>((int)Column.Width_max); } set { } }

		[DisplayName("Width_set")]
		public virtual decimal Width_set { get { return GetNonNullableValue<decimal>((int)Column.Width_set); } set { } }

		[DisplayName("Width_selectable")]
		public virtual string Width_selectable { get { return GetStringValue((int)Column.Width_selectable); } set { } }

		[DisplayName("Height_min")]
		public virtual decimal Height_min { get { return GetNonNullableValue<decimal>((int)Column.Height_min); } set { } }

		[DisplayName("Height_max")]
		public virtual decimal Height_max { get { return GetNonNullableValue<decimal>((int)Column.Height_max); } set { } }

		[DisplayName("Height_set")]
		public virtual decimal Height_set { get { return GetNonNullableValue<decimal>((int)Column.Height_set); } set { } }

		[DisplayName("Height_selectable")]
		public virtual string Height_selectable { get { return GetStringValue((int)Column.Height_selectable); } set { } }

		[DisplayName("Protection_grid")]
		public virtual string Protection_grid { get { return GetStringValue((int)Column.Protection_grid); } set { } }

		[DisplayName("Seal")]
		public virtual string Seal { get { return GetStringValue((int)Column.Seal); } set { } }

		[DisplayName("Handle")]
		public virtual string Handle { get { return GetStringValue((int)Column.Handle); } set { } }

		[DisplayName("Test_method")]
		public virtual string Test_method { get { return GetStringValue((int)Column.Test_method); } set { } }

		/// <summary>
		/// Laminar_fleece is the only string here read through GetNullOrStringValue; the other
		/// strings use GetStringValue.
		/// </summary>
		[DisplayName("Laminar_fleece")]
		public virtual string Laminar_fleece { get { return GetNullOrStringValue((int)Column.Laminar_fleece); } set { } }

		[DisplayName("v_nom")]
		public virtual double? v_nom { get { return GetNullableValue<double>((int)Column.v_nom); } set { } }

		[DisplayName("dp_nom")]
		public virtual double? dp_nom { get { return GetNullableValue<double>((int)Column.dp_nom); } set { } }
		#endregion

        #region Public methods
        internal static DataCollection<FilterOrderCodeDependenciesLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<FilterOrderCodeDependenciesLegacy>(sql, cn);
        }

        internal static DataCollection<FilterOrderCodeDependenciesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // Nothing is inserted between the table name and the condition text, so ToQuery's
            // result must start with its own space and WHERE.
            return new DataCollection<FilterOrderCodeDependenciesLegacy>(sql + whereCondition.ToQuery(), cn);
        }

		internal static FilterOrderCodeDependenciesLegacy GetByKey(int id, DbConnection cn)
		{
			// First throws InvalidOperationException when no row has this Id. Among duplicates,
			// which row comes first is not fixed, because the query has no ORDER BY.
			return GetList(new AndCondition(new List<IWhereCondition> { new EqualCondition(Column.Id, id) }.ToArray()), cn).First();
		}
        #endregion
    }
}
