/*
 * Reads rows of [dbo].[Filter_Filterklasse] into read-only objects whose thirteen Column names
 * form the static select list and give each property its index into it. Only the two GetList
 * overloads fetch rows here; this type has no GetByKey.
 */
using System;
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
    public class Filter_FilterklasseLegacy : DataCollectionItem
    {
        /// <summary>
        /// Expands to "select Serie, Filterklasse, ... FaltenTiefe from
        /// [dbo].[Filter_Filterklasse]". With implicit values 0 to 12, FaltenTiefe reads ordinal
        /// 12.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[Filter_Filterklasse]", string.Join(", ", Enum.GetNames(typeof(Column))));

        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_FilterklasseLegacy() {}

        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_FilterklasseLegacy(IDataReader rdr) : base(rdr) { }

        /// <summary>
        /// Member names are sent as SQL unbracketed and must match table columns. Reordering moves
        /// the select list and the ordinals together.
        /// </summary>
        public enum Column
        {
            Serie,
            Filterklasse,
            FilterklasseDarstellung,
            MittlererWirkungsgrad,
            Abscheidegrad,
            AnfangsDruckdifferenz,
            EndDruckdifferenz,
            BetriebsTemperaturMax,
            RelativeFeuchteMax,
            Koeffizient_a,
            Koeffizient_b,
            Koeffizient_c,
            FaltenTiefe
        }

        #region Public properties

        /// <summary>
        /// Setter bodies are empty, so assignments are discarded.
        /// </summary>
        [DisplayName("Serie")]
        public virtual string Serie { get { return GetStringValue((int)Column.Serie); } set { } }

		[DisplayName("Filterklasse")]
		public virtual string Filterklasse { get { return GetStringValue((int)Column.Filterklasse); } set { } }

		[DisplayName("FilterklasseDarstellung")]
		public virtual string FilterklasseDarstellung { get { return GetStringValue((int)Column.FilterklasseDarstellung); } set { } }

		/// <summary>
		/// MittlererWirkungsgrad and Abscheidegrad use GetNullOrStringValue, while the other three
		/// strings use GetStringValue.
		/// </summary>
		[DisplayName("MittlererWirkungsgrad")]
		public virtual string MittlererWirkungsgrad { get { return GetNullOrStringValue((int)Column.MittlererWirkungsgrad); } set { } }

		[DisplayName("Abscheidegrad")]
		public virtual string Abscheidegrad { get { return GetNullOrStringValue((int)Column.Abscheidegrad); } set { } }

		/// <summary>
		/// Nullability differs per column. AnfangsDruckdifferenz, BetriebsTemperaturMax and the
		/// three coefficients use GetNonNullableValue, while EndDruckdifferenz, RelativeFeuchteMax
		/// and FaltenTiefe come back as int?.
		/// </summary>
		[DisplayName("AnfangsDruckdifferenz")]
		public virtual int AnfangsDruckdifferenz { get { return GetNonNullableValue<int>((int)Column.AnfangsDruckdifferenz); } set { } }

		[DisplayName("EndDruckdifferenz")]
		public virtual int? EndDruckdifferenz { get { return GetNullableValue<int>((int)Column.EndDruckdifferenz); } set { } }

		[DisplayName("BetriebsTemperaturMax")]
		public virtual int BetriebsTemperaturMax { get { return GetNonNullableValue<int>((int)Column.BetriebsTemperaturMax); } set { } }

		[DisplayName("RelativeFeuchteMax")]
		public virtual int? RelativeFeuchteMax { get { return GetNullableValue<int>((int)Column.RelativeFeuchteMax); } set { } }

		[DisplayName("Koeffizient_a")]
		public virtual double Koeffizient_a { get { return GetNonNullableValue<double>((int)Column.Koeffizient_a); } set { } }

		[DisplayName("Koeffizient_b")]
		public virtual double Koeffizient_b { get { return GetNonNullableValue<double>((int)Column.Koeffizient_b); } set { } }

		[DisplayName("Koeffizient_c")]
		public virtual double Koeffizient_c { get { return GetNonNullableValue<double>((int)Column.Koeffizient_c); } set { } }

		[DisplayName("FaltenTiefe")]
		public virtual int? FaltenTiefe { get { return GetNullableValue<int>((int)Column.FaltenTiefe); } set { } }
		#endregion

        #region Public methods
        internal static DataCollection<Filter_FilterklasseLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<Filter_FilterklasseLegacy>(sql, cn);
        }

        internal static DataCollection<Filter_FilterklasseLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // Condition text is concatenated right after the table name, so it must carry its own
            // leading space and WHERE.
            return new DataCollection<Filter_FilterklasseLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        #endregion

    }
}
