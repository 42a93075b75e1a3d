/*
 * Reads rows of the Filters_Media_Data table into read-only DataCollectionItem objects. The thirty
 * Column names, in declaration order, form the select list of the static query, and every property
 * passes its member's ordinal to a base-class getter. Index and select-list position therefore
 * stay equal because the enum is the single source of both. GetList returns a collection for the
 * full table or with appended condition text, and GetByKey picks one row by Id.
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
    public class Filters_Media_DataLegacy : DataCollectionItem
    {
        /// <summary>
        /// Built once per type. With implicit values 0 to 29 it reads "select Id, Type,
        /// Construction, ... aux3, m from [Filters_Media_Data]", with each name emitted unbracketed
        /// as spelled.
        /// </summary>
        private static string sql = string.Format("select {0} from [Filters_Media_Data]", string.Join(", ", Enum.GetNames(typeof(Column))));

        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filters_Media_DataLegacy() {}

        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filters_Media_DataLegacy(IDataReader rdr) : base(rdr) { }

        /// <summary>
        /// A renamed member renames the queried column, and a moved member moves both its
        /// select-list position and its ordinal. Names must exist in the table, or the database
        /// rejects the query.
        /// </summary>
        public enum Column
        {
            Id,
            Type,
            Construction,
            Options,
            B,
            H,
            T,
            FP,
            ePM,
            Ei,
            Coarse,
            ePM1,
            ePM2,
            ePM10,
            K1DeltaP,
            K2DeltaP,
            K3_init,
            E1_dp,
            E2_dp,
            Class,
            Vnom,
            dpinit,
            Afm,
            K1,
            K2,
            K3,
            aux1,
            aux2,
            aux3,
            m
        }

        #region Public properties

        /// <summary>
        /// All setters are empty bodies, so assignments are silently discarded. Id is the only
        /// numeric column read as non-nullable.
        /// </summary>
        [DisplayName("Id")]
        public virtual int Id { get { return GetNonNullableValue<int>((int)Column.Id); } set { } }

		[DisplayName("Type")]
		public virtual string Type { get { return GetStringValue((int)Column.Type); } set { } }

		/// <summary>
		/// Construction, Options and Class use GetNullOrStringValue; Type is the only string read
		/// through GetStringValue.
		/// </summary>
		[DisplayName("Construction")]
		public virtual string Construction { get { return GetNullOrStringValue((int)Column.Construction); } set { } }

		[DisplayName("Options")]
		public virtual string Options { get { return GetNullOrStringValue((int)Column.Options); } set { } }

		[DisplayName("B")]
		public virtual double? B { get { return GetNullableValue<double>((int)Column.B); } set { } }

		[DisplayName("H")]
		public virtual double? H { get { return GetNullableValue<double>((int)Column.H); } set { } }

		[DisplayName("T")]
		public virtual double? T { get { return GetNullableValue<double>((int)Column.T); } set { } }

		[DisplayName("FP")]
		public virtual int? FP { get { return GetNullableValue<int>((int)Column.FP); } set { } }

		/// <summary>
		/// ePM is read as double?, while ePM1, ePM2 and ePM10 are int?, so these similarly named
		/// columns do not share a type.
		/// </summary>
		[DisplayName("ePM")]
		public virtual double? ePM { get { return GetNullableValue<double>((int)Column.ePM); } set { } }

		[DisplayName("Ei")]
		public virtual int? Ei { get { return GetNullableValue<int>((int)Column.Ei); } set { } }

		[DisplayName("Coarse")]
		public virtual int? Coarse { get { return GetNullableValue<int>((int)Column.Coarse); } set { } }

		[DisplayName("ePM1")]
		public virtual int? ePM1 { get { return GetNullableValue<int>((int)Column.ePM1); } set { } }

		[DisplayName("ePM2")]
		public virtual int? ePM2 { get { return GetNullableValue<int>((int)Column.ePM2); } set { } }

		[DisplayName("ePM10")]
		public virtual int? ePM10 { get { return GetNullableValue<int>((int)Column.ePM10); } set { } }

		[DisplayName("K1DeltaP")]
		public virtual double? K1DeltaP { get { return GetNullableValue<double>((int)Column.K1DeltaP); } set { } }

		[DisplayName("K2DeltaP")]
		public virtual double? K2DeltaP { get { return GetNullableValue<double>((int)Column.K2DeltaP); } set { } }

		[DisplayName("K3_init")]
		public virtual double? K3_init { get { return GetNullableValue<double>((int)Column.K3_init); } set { } }

		[DisplayName("E1_dp")]
		public virtual double? E1_dp { get { return GetNullableValue<double>((int)Column.E1_dp); } set { } }

		[DisplayName("E2_dp")]
		public virtual double? E2_dp { get { return GetNullableValue<double>((int)Column.E2_dp); } set { } }

		[DisplayName("Class")]
		public virtual string Class { get { return GetNullOrStringValue((int)Column.Class); } set { } }

		[DisplayName("Vnom")]
		public virtual int? Vnom { get { return GetNullableValue<int>((int)Column.Vnom); } set { } }

		[DisplayName("dpinit")]
		public virtual int? dpinit { get { return GetNullableValue<int>((int)Column.dpinit); } set { } }

		[DisplayName("Afm")]
		public virtual double? Afm { get { return GetNullableValue<double>((int)Column.Afm); } set { } }

		[DisplayName("K1")]
		public virtual double? K1 { get { return GetNullableValue<double>((int)Column.K1); } set { } }

		[DisplayName("K2")]
		public virtual double? K2 { get { return GetNullableValue<double>((int)Column.K2); } set { } }

		[DisplayName("K3")]
		public virtual double? K3 { get { return GetNullableValue<double>((int)Column.K3); } set { } }

		[DisplayName("aux1")]
		public virtual double? aux1 { get { return GetNullableValue<double>((int)Column.aux1); } set { } }

		[DisplayName("aux2")]
		public virtual double? aux2 { get { return GetNullableValue<double>((int)Column.aux2); } set { } }

		[DisplayName("aux3")]
		public virtual double? aux3 { get { return GetNullableValue<double>((int)Column.aux3); } set { } }

		/// <summary>
		/// m is the last member, ordinal 29, matching the last column of the select list.
		/// </summary>
		[DisplayName("m")]
		public virtual double? m { get { return GetNullableValue<double>((int)Column.m); } set { } }
		#endregion

        #region Public methods
        internal static DataCollection<Filters_Media_DataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<Filters_Media_DataLegacy>(sql, cn);
        }

        internal static DataCollection<Filters_Media_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // Nothing separates the table name from the appended text, so ToQuery's result must
            // begin with its own space and WHERE.
            return new DataCollection<Filters_Media_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

		internal static Filters_Media_DataLegacy GetByKey(int id, DbConnection cn)
		{
			// Wraps one Id equality in an AndCondition. First throws InvalidOperationException
			// when no row matches, and with no ORDER BY, the database decides which of several
			// duplicate Ids is returned.
			return GetList(new AndCondition(new List<IWhereCondition> { new EqualCondition(Column.Id, id) }.ToArray()), cn).First();
		}
        #endregion
    }
}
