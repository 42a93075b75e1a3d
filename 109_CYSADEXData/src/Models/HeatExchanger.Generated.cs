/*
 * Maps rows of the dbo.HeatExchanger table onto read-only objects. Each property reads one column
 * by the int ordinal of its member in the nested Column enum. The static sql text lists the same
 * enum names in the same order, so the enum serves as both the select list and the ordinal map,
 * and its names must stay equal to the table's columns. Get and GetByKey build AndCondition
 * filters from EqualCondition parts and pass them to GetList, which appends the condition text to
 * the sql and hands the query and connection to a DataCollection. Get returns null when nothing
 * matches, while GetByKey uses First instead.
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
    /// Each instance holds one row. The static Get is the public lookup, while GetList and GetByKey
    /// are internal to the assembly.
    /// </summary>
    public class HeatExchangerLegacy : DataCollectionItem
    {
        /// <summary>
        /// Filters on market area, series and HX type only. Valid is not part of the filter, so a
        /// row can be returned whatever its Valid flag, and when several rows match, the first one
        /// the query yields is taken.
        /// </summary>
        public static HeatExchangerLegacy Get(string marketArea, string serie, string hxType, DbConnection cn)
        {
            // The three equalities are joined with AND. Their listing order differs from the
            // Column order, but that does not change which rows match.
            var whereCondition = new AndCondition(new IWhereCondition[]
            {
                new EqualCondition(Column.MarketArea, marketArea),
                new EqualCondition(Column.Serie, serie),
                new EqualCondition(Column.HXType, hxType)
            });

            // FirstOrDefault yields null when no row matches, so a caller has to check the result
            // before reading any property from it.
            return GetList(whereCondition, cn).FirstOrDefault();
        }

        #region Constructors
        [EditorBrowsable(EditorBrowsableState.Never)]
        public HeatExchangerLegacy() : base()
        {
        }

        /// <summary>
        /// The row this constructor receives must have its columns in Column order, as the select
        /// built from the sql field does, since every getter fetches by ordinal.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public HeatExchangerLegacy(IDataReader rdr): base(rdr)
        {
        }
        #endregion

        #region Properties & Columns
        [DisplayName("Serie")]
        public virtual string Serie
        {
            // Serie is Column member 0 and therefore the first select column; MarketArea is 1,
            // Valid 2 and HXType 3, matching the four columns GetByKey filters on.
            get => GetStringValue((int)Column.Serie);
            // The setter is empty, so assigning compiles but is discarded and the getter still
            // returns the row's value; every property in this class works the same way.
            set { }
        }

        [DisplayName("MarketArea")]
        public virtual string MarketArea
        {
            get => GetStringValue((int)Column.MarketArea);
            set { }
        }

        [DisplayName("Valid")]
        public virtual bool Valid
        {
            // Valid is read as a non-nullable bool, and the four CA columns below are read as
            // non-nullable short rather than double.
            get => this.GetNonNullableValue<bool>((int)Column.Valid);
            set { }
        }

        [DisplayName("HXType")]
        public virtual string HXType
        {
            get => GetStringValue((int)Column.HXType);
            set { }
        }

        [DisplayName("CA2C")]
        public virtual short CA2C
        {
            get => this.GetNonNullableValue<short>((int)Column.CA2C);
            set { }
        }

        [DisplayName("CA4C")]
        public virtual short CA4C
        {
            get => this.GetNonNullableValue<short>((int)Column.CA4C);
            set { }
        }

        [DisplayName("CA2H")]
        public virtual short CA2H
        {
            get => this.GetNonNullableValue<short>((int)Column.CA2H);
            set { }
        }

        [DisplayName("CA4H")]
        public virtual short CA4H
        {
            get => this.GetNonNullableValue<short>((int)Column.CA4H);
            set { }
        }

        /// <summary>
        /// Obsolete with its error flag set to true, so any code that uses L1s fails to compile.
        /// The column stays in the Column enum as member 8, so it is still selected, and PC2C keeps
        /// ordinal 9 with every later column unchanged.
        /// </summary>
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName("L1s")]
        public virtual string L1s
        {
            // L1s is the only string column here read with GetNullOrStringValue; Serie,
            // MarketArea, HXType and Formula use GetStringValue.
            get => GetNullOrStringValue((int)Column.L1s);
            set { }
        }

        [DisplayName("PC2C")]
        public virtual double PC2C
        {
            // No property of this class uses GetNullableValue, so every numeric column, from PC2C
            // through pH2100, is typed as a plain non-nullable value.
            get => this.GetNonNullableValue<double>((int)Column.PC2C);
            set { }
        }

        [DisplayName("CC2C")]
        public virtual double CC2C
        {
            get => this.GetNonNullableValue<double>((int)Column.CC2C);
            set { }
        }

        [DisplayName("PZ2C")]
        public virtual double PZ2C
        {
            get => this.GetNonNullableValue<double>((int)Column.PZ2C);
            set { }
        }

        [DisplayName("CZ2C")]
        public virtual double CZ2C
        {
            get => this.GetNonNullableValue<double>((int)Column.CZ2C);
            set { }
        }

        [DisplayName("PC2H")]
        public virtual double PC2H
        {
            get => this.GetNonNullableValue<double>((int)Column.PC2H);
            set { }
        }

        [DisplayName("CC2H")]
        public virtual double CC2H
        {
            get => this.GetNonNullableValue<double>((int)Column.CC2H);
            set { }
        }

        [DisplayName("PZ2H")]
        public virtual double PZ2H
        {
            get => this.GetNonNullableValue<double>((int)Column.PZ2H);
            set { }
        }

        [DisplayName("CZ2H")]
        public virtual double CZ2H
        {
            get => this.GetNonNullableValue<double>((int)Column.CZ2H);
            set { }
        }

        [DisplayName("PC4C")]
        public virtual double PC4C
        {
            get => this.GetNonNullableValue<double>((int)Column.PC4C);
            set { }
        }

        [DisplayName("CC4C")]
        public virtual double CC4C
        {
            get => this.GetNonNullableValue<double>((int)Column.CC4C);
            set { }
        }

        [DisplayName("PZ4C")]
        public virtual double PZ4C
        {
            get => this.GetNonNullableValue<double>((int)Column.PZ4C);
            set { }
        }

        [DisplayName("CZ4C")]
        public virtual double CZ4C
        {
            get => this.GetNonNullableValue<double>((int)Column.CZ4C);
            set { }
        }

        [DisplayName("PC4H")]
        public virtual double PC4H
        {
            get => this.GetNonNullableValue<double>((int)Column.PC4H);
            set { }
        }

        [DisplayName("CC4H")]
        public virtual double CC4H
        {
            get => this.GetNonNullableValue<double>((int)Column.CC4H);
            set { }
        }

        [DisplayName("PZ4H")]
        public virtual double PZ4H
        {
            get => this.GetNonNullableValue<double>((int)Column.PZ4H);
            set { }
        }

        [DisplayName("CZ4H")]
        public virtual double CZ4H
        {
            get => this.GetNonNullableValue<double>((int)Column.CZ4H);
            set { }
        }

        [DisplayName("Height")]
        public virtual double Height
        {
            get => this.GetNonNullableValue<double>((int)Column.Height);
            set { }
        }

        [DisplayName("PipeLenght")]
        public virtual double PipeLenght
        {
            // The Column name is used verbatim as the select text, so the spelling of PipeLenght,
            // PipeLenghtOffset and Connectionlenght must match the table's column names exactly.
            get => this.GetNonNullableValue<double>((int)Column.PipeLenght);
            set { }
        }

        [DisplayName("PipeLenghtOffset")]
        public virtual double PipeLenghtOffset
        {
            get => this.GetNonNullableValue<double>((int)Column.PipeLenghtOffset);
            set { }
        }

        [DisplayName("PipeDiameterInside")]
        public virtual double PipeDiameterInside
        {
            get => this.GetNonNullableValue<double>((int)Column.PipeDiameterInside);
            set { }
        }

        [DisplayName("Connectionlenght")]
        public virtual double Connectionlenght
        {
            get => this.GetNonNullableValue<double>((int)Column.Connectionlenght);
            set { }
        }

        [DisplayName("ConnectionDiameterInside")]
        public virtual double ConnectionDiameterInside
        {
            get => this.GetNonNullableValue<double>((int)Column.ConnectionDiameterInside);
            set { }
        }

        [DisplayName("FinDistance")]
        public virtual double FinDistance
        {
            get => this.GetNonNullableValue<double>((int)Column.FinDistance);
            set { }
        }

        [DisplayName("CopperPipeDistanceT")]
        public virtual double CopperPipeDistanceT
        {
            get => this.GetNonNullableValue<double>((int)Column.CopperPipeDistanceT);
            set { }
        }

        [DisplayName("DistanceX")]
        public virtual double DistanceX
        {
            get => this.GetNonNullableValue<double>((int)Column.DistanceX);
            set { }
        }

        [DisplayName("DistanceY")]
        public virtual double DistanceY
        {
            get => this.GetNonNullableValue<double>((int)Column.DistanceY);
            set { }
        }

        [DisplayName("ZetaPerBend")]
        public virtual double ZetaPerBend
        {
            get => this.GetNonNullableValue<double>((int)Column.ZetaPerBend);
            set { }
        }

        [DisplayName("ZetaPerConnection")]
        public virtual double ZetaPerConnection
        {
            get => this.GetNonNullableValue<double>((int)Column.ZetaPerConnection);
            set { }
        }

        [DisplayName("Correctionfactor2C")]
        public virtual double Correctionfactor2C
        {
            get => this.GetNonNullableValue<double>((int)Column.Correctionfactor2C);
            set { }
        }

        [DisplayName("Correctionfactor2H")]
        public virtual double Correctionfactor2H
        {
            get => this.GetNonNullableValue<double>((int)Column.Correctionfactor2H);
            set { }
        }

        [DisplayName("Correctionfactor4C")]
        public virtual double Correctionfactor4C
        {
            get => this.GetNonNullableValue<double>((int)Column.Correctionfactor4C);
            set { }
        }

        [DisplayName("Correctionfactor4H")]
        public virtual double Correctionfactor4H
        {
            get => this.GetNonNullableValue<double>((int)Column.Correctionfactor4H);
            set { }
        }

        [DisplayName("Formula")]
        public virtual string Formula
        {
            get => GetStringValue((int)Column.Formula);
            set { }
        }

        [DisplayName("pC")]
        public virtual double pC
        {
            get => this.GetNonNullableValue<double>((int)Column.pC);
            set { }
        }

        [DisplayName("x0C")]
        public virtual double x0C
        {
            get => this.GetNonNullableValue<double>((int)Column.x0C);
            set { }
        }

        [DisplayName("y0C")]
        public virtual double y0C
        {
            get => this.GetNonNullableValue<double>((int)Column.y0C);
            set { }
        }

        [DisplayName("A1C")]
        public virtual double A1C
        {
            get => this.GetNonNullableValue<double>((int)Column.A1C);
            set { }
        }

        [DisplayName("A2C")]
        public virtual double A2C
        {
            get => this.GetNonNullableValue<double>((int)Column.A2C);
            set { }
        }

        [DisplayName("A3C")]
        public virtual double A3C
        {
            get => this.GetNonNullableValue<double>((int)Column.A3C);
            set { }
        }

        [DisplayName("t1C")]
        public virtual double t1C
        {
            get => this.GetNonNullableValue<double>((int)Column.t1C);
            set { }
        }

        [DisplayName("t2C")]
        public virtual double t2C
        {
            get => this.GetNonNullableValue<double>((int)Column.t2C);
            set { }
        }

        [DisplayName("pH")]
        public virtual double pH
        {
            get => this.GetNonNullableValue<double>((int)Column.pH);
            set { }
        }

        [DisplayName("x0H")]
        public virtual double x0H
        {
            get => this.GetNonNullableValue<double>((int)Column.x0H);
            set { }
        }

        [DisplayName("y0H")]
        public virtual double y0H
        {
            get => this.GetNonNullableValue<double>((int)Column.y0H);
            set { }
        }

        [DisplayName("A1H")]
        public virtual double A1H
        {
            get => this.GetNonNullableValue<double>((int)Column.A1H);
            set { }
        }

        [DisplayName("A2H")]
        public virtual double A2H
        {
            get => this.GetNonNullableValue<double>((int)Column.A2H);
            set { }
        }

        [DisplayName("A3H")]
        public virtual double A3H
        {
            get => this.GetNonNullableValue<double>((int)Column.A3H);
            set { }
        }

        [DisplayName("t1H")]
        public virtual double t1H
        {
            get => this.GetNonNullableValue<double>((int)Column.t1H);
            set { }
        }

        [DisplayName("t2H")]
        public virtual double t2H
        {
            get => this.GetNonNullableValue<double>((int)Column.t2H);
            set { }
        }

        [DisplayName("_a2c")]
        public virtual double _a2c
        {
            // The leading-underscore names _a2c, _b2c, _a2h and _b2h are used as they stand for
            // the property, the enum member and the queried column; they sit at ordinals 58 to 61.
            get => this.GetNonNullableValue<double>((int)Column._a2c);
            set { }
        }

        [DisplayName("_b2c")]
        public virtual double _b2c
        {
            get => this.GetNonNullableValue<double>((int)Column._b2c);
            set { }
        }

        [DisplayName("_a2h")]
        public virtual double _a2h
        {
            get => this.GetNonNullableValue<double>((int)Column._a2h);
            set { }
        }

        [DisplayName("_b2h")]
        public virtual double _b2h
        {
            get => this.GetNonNullableValue<double>((int)Column._b2h);
            set { }
        }

        [DisplayName("A1C2100")]
        public virtual double A1C2100
        {
            // The eight ...2100 columns occupy the last ordinals, 62 for A1C2100 through 69 for
            // pH2100, so columns added after them would start at 70.
            get => this.GetNonNullableValue<double>((int)Column.A1C2100);
            set { }
        }

        [DisplayName("A2C2100")]
        public virtual double A2C2100
        {
            get => this.GetNonNullableValue<double>((int)Column.A2C2100);
            set { }
        }

        [DisplayName("X0C2100")]
        public virtual double X0C2100
        {
            get => this.GetNonNullableValue<double>((int)Column.X0C2100);
            set { }
        }

        [DisplayName("pC2100")]
        public virtual double pC2100
        {
            get => this.GetNonNullableValue<double>((int)Column.pC2100);
            set { }
        }

        [DisplayName("A1H2100")]
        public virtual double A1H2100
        {
            get => this.GetNonNullableValue<double>((int)Column.A1H2100);
            set { }
        }

        [DisplayName("A2H2100")]
        public virtual double A2H2100
        {
            get => this.GetNonNullableValue<double>((int)Column.A2H2100);
            set { }
        }

        [DisplayName("X0H2100")]
        public virtual double X0H2100
        {
            get => this.GetNonNullableValue<double>((int)Column.X0H2100);
            set { }
        }

        [DisplayName("pH2100")]
        public virtual double pH2100
        {
            get => this.GetNonNullableValue<double>((int)Column.pH2100);
            set { }
        }

        #endregion

        #region Methods

        internal static DataCollection<HeatExchangerLegacy> GetList(DbConnection cn)
        {
            // Returns every row of the table, unfiltered, as a collection built from the shared
            // sql text and the caller's connection.
            return new DataCollection<HeatExchangerLegacy>(sql, cn);
        }

        internal static DataCollection<HeatExchangerLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition's ToQuery text is appended directly after the table name with no
            // separator added here, so the condition must supply its own keyword and spacing.
            return new DataCollection<HeatExchangerLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Matches all four key columns, including Valid. The parameters come in the order serie,
        /// marketArea, valid, hXType, unlike Get's order of marketArea, serie, hxType, so
        /// positional string arguments are easy to swap between the two.
        /// </summary>
        internal static HeatExchangerLegacy GetByKey(string serie, string marketArea, bool valid, string hXType, DbConnection cn)
        {
            var whereCondition = new AndCondition(new List<IWhereCondition>
            {
                new EqualCondition(Column.Serie, serie),
                new EqualCondition(Column.MarketArea, marketArea),
                new EqualCondition(Column.Valid, valid),
                new EqualCondition(Column.HXType, hXType)
            }.ToArray());

            // First is used, not FirstOrDefault, so a missing key does not come back as null; if
            // several rows match, only the first returned is kept.
            return GetList(whereCondition, cn).First();
        }

        /// <summary>
        /// Built once on first use of the class: Enum.GetNames returns the names in value order,
        /// giving select Serie, MarketArea, Valid, HXType, CA2C, ... pH2100 from
        /// [dbo].[HeatExchanger], 70 columns.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[HeatExchanger]", string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Member order is the ordinal contract: pH2100, member 69, is the 70th column. Inserting,
        /// removing or reordering a member shifts every later property's ordinal, and renaming one
        /// changes the queried column.
        /// </summary>
        public enum Column
        {
            Serie,
            MarketArea,
            Valid,
            HXType,
            CA2C,
            CA4C,
            CA2H,
            CA4H,
            L1s,
            PC2C,
            CC2C,
            PZ2C,
            CZ2C,
            PC2H,
            CC2H,
            PZ2H,
            CZ2H,
            PC4C,
            CC4C,
            PZ4C,
            CZ4C,
            PC4H,
            CC4H,
            PZ4H,
            CZ4H,
            Height,
            PipeLenght,
            PipeLenghtOffset,
            PipeDiameterInside,
            Connectionlenght,
            ConnectionDiameterInside,
            FinDistance,
            CopperPipeDistanceT,
            DistanceX,
            DistanceY,
            ZetaPerBend,
            ZetaPerConnection,
            Correctionfactor2C,
            Correctionfactor2H,
            Correctionfactor4C,
            Correctionfactor4H,
            Formula,
            pC,
            x0C,
            y0C,
            A1C,
            A2C,
            A3C,
            t1C,
            t2C,
            pH,
            x0H,
            y0H,
            A1H,
            A2H,
            A3H,
            t1H,
            t2H,
            _a2c,
            _b2c,
            _a2h,
            _b2h,
            A1C2100,
            A2C2100,
            X0C2100,
            pC2100,
            A1H2100,
            A2H2100,
            X0H2100,
            pH2100,
        }
        #endregion
    }
}
