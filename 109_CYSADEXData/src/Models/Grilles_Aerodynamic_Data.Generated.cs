/*
 * Maps rows of the Grilles_Aerodynamic_Data table onto read-only objects. The static sql text
 * selects every name of the nested Column enum in declaration order. Each property reads its value
 * back by casting its Column member to an int ordinal. GetList runs that query, with or without an
 * appended condition, through a DataCollection built from the query text and a connection, and
 * GetByKey narrows it to one Id. Because the select list and the ordinals come from the same enum,
 * its names must equal the table's column names and its order fixes every ordinal.
 */
#pragma warning disable CS0168, CS1591

using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Data.SqlClient;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using System.Data.Common;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Each instance stands for one row and has no instance fields; every getter goes through the
    /// base class's typed accessors.
    /// </summary>
    public class Grilles_Aerodynamic_DataLegacy : DataCollectionItem
    {
        #region Constructors
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Grilles_Aerodynamic_DataLegacy() : base()
        {
        }

        /// <summary>
        /// The row must come from a select whose column order matches the Column enum, as the sql
        /// field's does, because the getters fetch values by ordinal.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Grilles_Aerodynamic_DataLegacy(IDataReader rdr): base(rdr)
        {
        }
        #endregion

        #region Properties & Columns
        [DisplayName("Id")]
        public virtual int Id
        {
            // Id is Column member 0, so it reads the first select column; likewise Cv, member 3,
            // reads the fourth column, after Id, Type and Category.
            get => this.GetNonNullableValue<int>((int)Column.Id);
            // The setter is empty, so an assignment compiles but is discarded and the getter keeps
            // returning the row's value; every property here behaves this way.
            set { }
        }

        [DisplayName("Type")]
        public virtual string Type
        {
            get => GetStringValue((int)Column.Type);
            set { }
        }

        [DisplayName("Category")]
        public virtual string Category
        {
            get => GetStringValue((int)Column.Category);
            set { }
        }

        [DisplayName("Cv")]
        public virtual double Cv
        {
            get => this.GetNonNullableValue<double>((int)Column.Cv);
            set { }
        }

        [DisplayName("Ct")]
        public virtual double Ct
        {
            get => this.GetNonNullableValue<double>((int)Column.Ct);
            set { }
        }

        [DisplayName("K0")]
        public virtual double K0
        {
            get => this.GetNonNullableValue<double>((int)Column.K0);
            set { }
        }

        [DisplayName("K1")]
        public virtual double K1
        {
            get => this.GetNonNullableValue<double>((int)Column.K1);
            set { }
        }

        [DisplayName("K2")]
        public virtual double K2
        {
            get => this.GetNonNullableValue<double>((int)Column.K2);
            set { }
        }

        [DisplayName("K3")]
        public virtual double K3
        {
            get => this.GetNonNullableValue<double>((int)Column.K3);
            set { }
        }

        [DisplayName("K4")]
        public virtual double K4
        {
            get => this.GetNonNullableValue<double>((int)Column.K4);
            set { }
        }

        [DisplayName("K5")]
        public virtual double K5
        {
            get => this.GetNonNullableValue<double>((int)Column.K5);
            set { }
        }

        [DisplayName("K6")]
        public virtual double K6
        {
            get => this.GetNonNullableValue<double>((int)Column.K6);
            set { }
        }

        [DisplayName("K7")]
        public virtual double K7
        {
            get => this.GetNonNullableValue<double>((int)Column.K7);
            set { }
        }

        [DisplayName("K8")]
        public virtual double K8
        {
            get => this.GetNonNullableValue<double>((int)Column.K8);
            set { }
        }

        [DisplayName("DH")]
        public virtual int DH
        {
            get => this.GetNonNullableValue<int>((int)Column.DH);
            set { }
        }

        [DisplayName("DL")]
        public virtual int DL
        {
            get => this.GetNonNullableValue<int>((int)Column.DL);
            set { }
        }

        [DisplayName("E1")]
        public virtual double E1
        {
            get => this.GetNonNullableValue<double>((int)Column.E1);
            set { }
        }

        [DisplayName("E2")]
        public virtual double E2
        {
            get => this.GetNonNullableValue<double>((int)Column.E2);
            set { }
        }

        [DisplayName("E3")]
        public virtual double E3
        {
            get => this.GetNonNullableValue<double>((int)Column.E3);
            set { }
        }

        [DisplayName("E4")]
        public virtual double E4
        {
            get => this.GetNonNullableValue<double>((int)Column.E4);
            set { }
        }

        [DisplayName("E5")]
        public virtual double E5
        {
            get => this.GetNonNullableValue<double>((int)Column.E5);
            set { }
        }

        [DisplayName("E6")]
        public virtual double? E6
        {
            // E6, E7, K9 and K10 are the only properties read through GetNullableValue and typed
            // double?; all other numbers use GetNonNullableValue.
            get => this.GetNullableValue<double>((int)Column.E6);
            set { }
        }

        [DisplayName("E7")]
        public virtual double? E7
        {
            get => this.GetNullableValue<double>((int)Column.E7);
            set { }
        }

        [DisplayName("K9")]
        public virtual double? K9
        {
            get => this.GetNullableValue<double>((int)Column.K9);
            set { }
        }

        [DisplayName("K10")]
        public virtual double? K10
        {
            get => this.GetNullableValue<double>((int)Column.K10);
            set { }
        }

        #endregion

        #region Methods

        internal static DataCollection<Grilles_Aerodynamic_DataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<Grilles_Aerodynamic_DataLegacy>(sql, cn);
        }

        internal static DataCollection<Grilles_Aerodynamic_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // ToQuery's text is appended directly after the table name with no separator added
            // here, so it must supply its own keyword and spacing.
            return new DataCollection<Grilles_Aerodynamic_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static Grilles_Aerodynamic_DataLegacy GetByKey(int id, DbConnection cn)
        {
            var whereCondition = new AndCondition(new List<IWhereCondition>
            {
                new EqualCondition(Column.Id, id)
            }.ToArray());

            // First is used, not FirstOrDefault, so a missing Id does not come back as null; if
            // several rows match, only the first returned is kept.
            return GetList(whereCondition, cn).First();
        }

        /// <summary>
        /// Enum.GetNames returns the names in value order, giving select Id, Type, Category, Cv,
        /// ... K10 from [Grilles_Aerodynamic_Data], 25 columns.
        /// </summary>
        private static string sql = string.Format("select {0} from [Grilles_Aerodynamic_Data]", string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Member K10 is 24, the 25th column; inserting, removing or reordering a member shifts
        /// every later property's ordinal, and renaming one renames the queried column.
        /// </summary>
        public enum Column
        {
            Id,
            Type,
            Category,
            Cv,
            Ct,
            K0,
            K1,
            K2,
            K3,
            K4,
            K5,
            K6,
            K7,
            K8,
            DH,
            DL,
            E1,
            E2,
            E3,
            E4,
            E5,
            E6,
            E7,
            K9,
            K10,
        }
        #endregion
    }
}
