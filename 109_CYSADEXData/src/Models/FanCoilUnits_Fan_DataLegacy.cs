/*
 * Reads rows of the FanCoilUnits_Fan_Data table into read-only objects derived from
 * DataCollectionItem. The Column enum feeds both sides: its names, in declaration order, form the
 * select list of the shared static query. Each property passes its member's ordinal to a
 * base-class getter, so a property's index matches its column's position in that list. The static
 * GetList overloads give that query, optionally followed by condition text, to a DataCollection
 * along with the caller's connection, and GetByKey narrows it to one Id.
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
    public class FanCoilUnits_Fan_DataLegacy : DataCollectionItem
    {
        /// <summary>
        /// Built once per type. Enum.GetNames yields names in value order, which with implicit
        /// values 0 to 26 is declaration order, giving "select Id, Type, NominalSize, ... K5_cu
        /// from [FanCoilUnits_Fan_Data]". Names are emitted unbracketed, exactly as spelled.
        /// </summary>
        private static string sql = string.Format("select {0} from [FanCoilUnits_Fan_Data]", string.Join(", ", Enum.GetNames(typeof(Column))));

        [EditorBrowsable(EditorBrowsableState.Never)]
        public FanCoilUnits_Fan_DataLegacy() {}

        [EditorBrowsable(EditorBrowsableState.Never)]
        public FanCoilUnits_Fan_DataLegacy(IDataReader rdr) : base(rdr) { }

        /// <summary>
        /// Inserting, removing or reordering a member shifts later ordinals and the select list
        /// together, so they stay aligned. Every name must still be a real column of the table, or
        /// the database rejects the query.
        /// </summary>
        public enum Column
        {
            Id,
            Type,
            NominalSize,
            Options,
            Vmin,
            Vmax,
            Umin,
            Umax,
            A1_y00,
            A1_a11,
            A1_t11,
            T1_y00,
            T1_a11,
            T1_t11,
            Y0_y00,
            Y0_a11,
            Y0_t11,
            K1_po,
            K2_po,
            K3_po,
            K4_po,
            K5_po,
            K1_cu,
            K2_cu,
            K3_cu,
            K4_cu,
            K5_cu
        }

        #region Public properties

        /// <summary>
        /// Every setter in this class has an empty body, so assignments compile but are discarded.
        /// Id passes ordinal 0.
        /// </summary>
        [DisplayName("Id")]
        public virtual int Id { get { return GetNonNullableValue<int>((int)Column.Id); } set { } }

		[DisplayName("Type")]
		public virtual string Type { get { return GetStringValue((int)Column.Type); } set { } }

		[DisplayName("NominalSize")]
		public virtual string NominalSize { get { return GetStringValue((int)Column.NominalSize); } set { } }

		/// <summary>
		/// Options uses GetNullOrStringValue, while Type and NominalSize use GetStringValue.
		/// </summary>
		[DisplayName("Options")]
		public virtual string Options { get { return GetNullOrStringValue((int)Column.Options); } set { } }

		/// <summary>
		/// All numeric columns after Id are nullable and read through GetNullableValue: Vmin and
		/// Vmax as int?, the rest as double?.
		/// </summary>
		[DisplayName("Vmin")]
		public virtual int? Vmin { get { return GetNullableValue<int>((int)Column.Vmin); } set { } }

		[DisplayName("Vmax")]
		public virtual int? Vmax { get { return GetNullableValue<int>((int)Column.Vmax); } set { } }

		[DisplayName("Umin")]
		public virtual double? Umin { get { return GetNullableValue<double>((int)Column.Umin); } set { } }

		[DisplayName("Umax")]
		public virtual double? Umax { get { return GetNullableValue<double>((int)Column.Umax); } set { } }

		[DisplayName("A1_y00")]
		public virtual double? A1_y00 { get { return GetNullableValue<double>((int)Column.A1_y00); } set { } }

		[DisplayName("A1_a11")]
		public virtual double? A1_a11 { get { return GetNullableValue<double>((int)Column.A1_a11); } set { } }

		[DisplayName("A1_t11")]
		public virtual double? A1_t11 { get { return GetNullableValue<double>((int)Column.A1_t11); } set { } }

		[DisplayName("T1_y00")]
		public virtual double? T1_y00 { get { return GetNullableValue<double>((int)Column.T1_y00); } set { } }

		[DisplayName("T1_a11")]
		public virtual double? T1_a11 { get { return GetNullableValue<double>((int)Column.T1_a11); } set { } }

		[DisplayName("T1_t11")]
		public virtual double? T1_t11 { get { return GetNullableValue<double>((int)Column.T1_t11); } set { } }

		[DisplayName("Y0_y00")]
		public virtual double? Y0_y00 { get { return GetNullableValue<double>((int)Column.Y0_y00); } set { } }

		[DisplayName("Y0_a11")]
		public virtual double? Y0_a11 { get { return GetNullableValue<double>((int)Column.Y0_a11); } set { } }

		[DisplayName("Y0_t11")]
		public virtual double? Y0_t11 { get { return GetNullableValue<double>((int)Column.Y0_t11); } set { } }

		[DisplayName("K1_po")]
		public virtual double? K1_po { get { return GetNullableValue<double>((int)Column.K1_po); } set { } }

		[DisplayName("K2_po")]
		public virtual double? K2_po { get { return GetNullableValue<double>((int)Column.K2_po); } set { } }

		[DisplayName("K3_po")]
		public virtual double? K3_po { get { return GetNullableValue<double>((int)Column.K3_po); } set { } }

		[DisplayName("K4_po")]
		public virtual double? K4_po { get { return GetNullableValue<double>((int)Column.K4_po); } set { } }

		[DisplayName("K5_po")]
		public virtual double? K5_po { get { return GetNullableValue<double>((int)Column.K5_po); } set { } }

		[DisplayName("K1_cu")]
		public virtual double? K1_cu { get { return GetNullableValue<double>((int)Column.K1_cu); } set { } }

		[DisplayName("K2_cu")]
		public virtual double? K2_cu { get { return GetNullableValue<double>((int)Column.K2_cu); } set { } }

		[DisplayName("K3_cu")]
		public virtual double? K3_cu { get { return GetNullableValue<double>((int)Column.K3_cu); } set { } }

		[DisplayName("K4_cu")]
		public virtual double? K4_cu { get { return GetNullableValue<double>((int)Column.K4_cu); } set { } }

		[DisplayName("K5_cu")]
		public virtual double? K5_cu { get { return GetNullableValue<double>((int)Column.K5_cu); } set { } }
		#endregion

        #region Public methods
        internal static DataCollection<FanCoilUnits_Fan_DataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<FanCoilUnits_Fan_DataLegacy>(sql, cn);
        }

        internal static DataCollection<FanCoilUnits_Fan_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended right after the closing bracket of the table name
            // with nothing between, so whatever ToQuery returns must begin with its own separating
            // space and WHERE.
            return new DataCollection<FanCoilUnits_Fan_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

		internal static FanCoilUnits_Fan_DataLegacy GetByKey(int id, DbConnection cn)
		{
			// A single Id equality is wrapped in an AndCondition. LINQ First throws
			// InvalidOperationException if no row matches, and since the query has no ORDER BY,
			// the database decides which of several matches comes first.
			return GetList(new AndCondition(new List<IWhereCondition> { new EqualCondition(Column.Id, id) }.ToArray()), cn).First();
		}
        #endregion
    }
}
