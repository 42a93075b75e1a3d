/*
 * Maps rows of the SmokeExtractDampers_Acoustic_Data table to
 * SmokeExtractDampers_Acoustic_DataLegacy objects holding integer, double and string columns,
 * including paired K1_/K2_ values for the suffixes 63 to 8K and LWA. The SELECT list is generated
 * from the Column enum, so each member's ordinal is its column position, and every getter reads
 * the base DataCollectionItem at that position. GetList returns a DataCollection for the whole
 * table or with an appended where clause. GetByKey narrows it to one Id through an AndCondition
 * and takes the first row. Setters discard assigned values.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX;
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DDL;
using System.Data;
using System.Data.Common;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Thirty-nine columns map to properties. Among the int columns, Id, H, B, Damper_h, BladeCount
    /// and OffsetDL are non-nullable, while FutureUse, X and K are nullable.
    /// </summary>
    public class SmokeExtractDampers_Acoustic_DataLegacy : DataCollectionItem
    {
        #region CTOR
        /// <summary>
        /// Hidden from editor completion by EditorBrowsable(Never) yet still public; it calls the
        /// base constructor with no reader.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public SmokeExtractDampers_Acoustic_DataLegacy()
        : base()
        { }

        /// <summary>
        /// Gives the reader to DataCollectionItem. The ordinal-based getters below match its fields
        /// when the reader was produced from this class's sql.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public SmokeExtractDampers_Acoustic_DataLegacy(IDataReader rdr)
        : base(rdr)
        { }
        #endregion

        #region Public Properties
        #region Id
        /// <summary>
        /// Id
        /// </summary>
        [DisplayName("Id")]
        public virtual int Id
        {
          get
          {
            // Id is ordinal 0 and is the value GetByKey filters on.
            return this.GetNonNullableValue<int>((int)Column.Id);
          }
          // Empty setter: the assigned value is ignored here and in every other property of this
          // class.
          set
          {
          }
        }
        #endregion
        #region Type
        /// <summary>
        /// Type
        /// </summary>
        [DisplayName("Type")]
        public virtual string Type
        {
          get
          {
            // Type, InstallationType, Grille and Size (ordinals 1 to 4) are strings read through
            // GetStringValue.
            return GetStringValue((int)Column.Type);
          }
          set
          {
          }
        }
        #endregion
        #region InstallationType
        /// <summary>
        /// InstallationType
        /// </summary>
        [DisplayName("InstallationType")]
        public virtual string InstallationType
        {
          get
          {
            return GetStringValue((int)Column.InstallationType);
          }
          set
          {
          }
        }
        #endregion
        #region Grille
        /// <summary>
        /// Grille
        /// </summary>
        [DisplayName("Grille")]
        public virtual string Grille
        {
          get
          {
            return GetStringValue((int)Column.Grille);
          }
          set
          {
          }
        }
        #endregion
        #region Size
        /// <summary>
        /// Size
        /// </summary>
        [DisplayName("Size")]
        public virtual string Size
        {
          get
          {
            return GetStringValue((int)Column.Size);
          }
          set
          {
          }
        }
        #endregion
        #region H
        /// <summary>
        /// H
        /// </summary>
        [DisplayName("H")]
        public virtual int H
        {
          get
          {
            // H is ordinal 5 and B is ordinal 6; both are non-nullable ints.
            return this.GetNonNullableValue<int>((int)Column.H);
          }
          set
          {
          }
        }
        #endregion
        #region B
        /// <summary>
        /// B
        /// </summary>
        [DisplayName("B")]
        public virtual int B
        {
          get
          {
            return this.GetNonNullableValue<int>((int)Column.B);
          }
          set
          {
          }
        }
        #endregion
        #region Cv0
        /// <summary>
        /// Cv0
        /// </summary>
        [DisplayName("Cv0")]
        public virtual double Cv0
        {
          get
          {
            // Cv0 is ordinal 7 and ZetaOpen is ordinal 8; both are non-nullable doubles.
            return this.GetNonNullableValue<double>((int)Column.Cv0);
          }
          set
          {
          }
        }
        #endregion
        #region ZetaOpen
        /// <summary>
        /// ZetaOpen
        /// </summary>
        [DisplayName("ZetaOpen")]
        public virtual double ZetaOpen
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.ZetaOpen);
          }
          set
          {
          }
        }
        #endregion
        #region CircularOrSquare
        /// <summary>
        /// CircularOrSquare
        /// </summary>
        [DisplayName("CircularOrSquare")]
        public virtual string CircularOrSquare
        {
          get
          {
            // CircularOrSquare is ordinal 9 and comes back as the stored string; nothing in this
            // class interprets it.
            return GetStringValue((int)Column.CircularOrSquare);
          }
          set
          {
          }
        }
        #endregion
        #region Asize
        /// <summary>
        /// Asize
        /// </summary>
        [DisplayName("Asize")]
        public virtual double Asize
        {
          get
          {
            // Asize at ordinal 10 is a double, while the next column, Damper_h at ordinal 11, is
            // an int.
            return this.GetNonNullableValue<double>((int)Column.Asize);
          }
          set
          {
          }
        }
        #endregion
        #region Damper_h
        /// <summary>
        /// Damper_h
        /// </summary>
        [DisplayName("Damper_h")]
        public virtual int Damper_h
        {
          get
          {
            return this.GetNonNullableValue<int>((int)Column.Damper_h);
          }
          set
          {
          }
        }
        #endregion
        #region Afree
        /// <summary>
        /// Afree
        /// </summary>
        [DisplayName("Afree")]
        public virtual double Afree
        {
          get
          {
            // Afree is ordinal 12, a non-nullable double.
            return this.GetNonNullableValue<double>((int)Column.Afree);
          }
          set
          {
          }
        }
        #endregion
        #region BladeCount
        /// <summary>
        /// BladeCount
        /// </summary>
        [DisplayName("BladeCount")]
        public virtual int BladeCount
        {
          get
          {
            // BladeCount is ordinal 13, a non-nullable int.
            return this.GetNonNullableValue<int>((int)Column.BladeCount);
          }
          set
          {
          }
        }
        #endregion
        #region FutureUse
        /// <summary>
        /// FutureUse
        /// </summary>
        [DisplayName("FutureUse")]
        public virtual int? FutureUse
        {
          get
          {
            // FutureUse, ordinal 14, is int? and is read with GetNullableValue, so callers must
            // handle null.
            return this.GetNullableValue<int>((int)Column.FutureUse);
          }
          set
          {
          }
        }
        #endregion
        #region OffsetDL
        /// <summary>
        /// OffsetDL
        /// </summary>
        [DisplayName("OffsetDL")]
        public virtual int OffsetDL
        {
          get
          {
            // OffsetDL, ordinal 15, is read as non-nullable, unlike its neighbour FutureUse.
            return this.GetNonNullableValue<int>((int)Column.OffsetDL);
          }
          set
          {
          }
        }
        #endregion
        #region K1DeltaP
        /// <summary>
        /// K1DeltaP
        /// </summary>
        [DisplayName("K1DeltaP")]
        public virtual double K1DeltaP
        {
          get
          {
            // K1DeltaP at 16 and K2DeltaP at 17 open the run of K1/K2 pairs. Each pair sits on
            // consecutive ordinals with K1 first.
            return this.GetNonNullableValue<double>((int)Column.K1DeltaP);
          }
          set
          {
          }
        }
        #endregion
        #region K2DeltaP
        /// <summary>
        /// K2DeltaP
        /// </summary>
        [DisplayName("K2DeltaP")]
        public virtual double K2DeltaP
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.K2DeltaP);
          }
          set
          {
          }
        }
        #endregion
        #region K1_63
        /// <summary>
        /// K1_63
        /// </summary>
        [DisplayName("K1_63")]
        public virtual double K1_63
        {
          get
          {
            // K1_63 is ordinal 18, and the pattern continues two per suffix: counting suffixes
            // from n = 0 at 63, K1_x is 18 + 2n and K2_x is 19 + 2n. For example, K1_125 is 20,
            // K1_250 is 22 and K1_500 is 24.
            return this.GetNonNullableValue<double>((int)Column.K1_63);
          }
          set
          {
          }
        }
        #endregion
        #region K2_63
        /// <summary>
        /// K2_63
        /// </summary>
        [DisplayName("K2_63")]
        public virtual double K2_63
        {
          get
          {
            // K2_63 is ordinal 19, the second half of the first pair.
            return this.GetNonNullableValue<double>((int)Column.K2_63);
          }
          set
          {
          }
        }
        #endregion
        #region K1_125
        /// <summary>
        /// K1_125
        /// </summary>
        [DisplayName("K1_125")]
        public virtual double K1_125
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.K1_125);
          }
          set
          {
          }
        }
        #endregion
        #region K2_125
        /// <summary>
        /// K2_125
        /// </summary>
        [DisplayName("K2_125")]
        public virtual double K2_125
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.K2_125);
          }
          set
          {
          }
        }
        #endregion
        #region K1_250
        /// <summary>
        /// K1_250
        /// </summary>
        [DisplayName("K1_250")]
        public virtual double K1_250
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.K1_250);
          }
          set
          {
          }
        }
        #endregion
        #region K2_250
        /// <summary>
        /// K2_250
        /// </summary>
        [DisplayName("K2_250")]
        public virtual double K2_250
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.K2_250);
          }
          set
          {
          }
        }
        #endregion
        #region K1_500
        /// <summary>
        /// K1_500
        /// </summary>
        [DisplayName("K1_500")]
        public virtual double K1_500
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.K1_500);
          }
          set
          {
          }
        }
        #endregion
        #region K2_500
        /// <summary>
        /// K2_500
        /// </summary>
        [DisplayName("K2_500")]
        public virtual double K2_500
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.K2_500);
          }
          set
          {
          }
        }
        #endregion
        #region K1_1K
        /// <summary>
        /// K1_1K
        /// </summary>
        [DisplayName("K1_1K")]
        public virtual double K1_1K
        {
          get
          {
            // K1_1K is ordinal 26, which is n = 4 in the 18 + 2n pattern.
            return this.GetNonNullableValue<double>((int)Column.K1_1K);
          }
          set
          {
          }
        }
        #endregion
        #region K2_1K
        /// <summary>
        /// K2_1K
        /// </summary>
        [DisplayName("K2_1K")]
        public virtual double K2_1K
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.K2_1K);
          }
          set
          {
          }
        }
        #endregion
        #region K1_2K
        /// <summary>
        /// K1_2K
        /// </summary>
        [DisplayName("K1_2K")]
        public virtual double K1_2K
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.K1_2K);
          }
          set
          {
          }
        }
        #endregion
        #region K2_2K
        /// <summary>
        /// K2_2K
        /// </summary>
        [DisplayName("K2_2K")]
        public virtual double K2_2K
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.K2_2K);
          }
          set
          {
          }
        }
        #endregion
        #region K1_4K
        /// <summary>
        /// K1_4K
        /// </summary>
        [DisplayName("K1_4K")]
        public virtual double K1_4K
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.K1_4K);
          }
          set
          {
          }
        }
        #endregion
        #region K2_4K
        /// <summary>
        /// K2_4K
        /// </summary>
        [DisplayName("K2_4K")]
        public virtual double K2_4K
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.K2_4K);
          }
          set
          {
          }
        }
        #endregion
        #region K1_8K
        /// <summary>
        /// K1_8K
        /// </summary>
        [DisplayName("K1_8K")]
        public virtual double K1_8K
        {
          get
          {
            // K1_8K is ordinal 32 and K2_8K is ordinal 33.
            return this.GetNonNullableValue<double>((int)Column.K1_8K);
          }
          set
          {
          }
        }
        #endregion
        #region K2_8K
        /// <summary>
        /// K2_8K
        /// </summary>
        [DisplayName("K2_8K")]
        public virtual double K2_8K
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.K2_8K);
          }
          set
          {
          }
        }
        #endregion
        #region K1_LWA
        /// <summary>
        /// K1_LWA
        /// </summary>
        [DisplayName("K1_LWA")]
        public virtual double K1_LWA
        {
          get
          {
            // K1_LWA at 34 and K2_LWA at 35 close the pair run. Every value in the run is a
            // non-nullable double.
            return this.GetNonNullableValue<double>((int)Column.K1_LWA);
          }
          set
          {
          }
        }
        #endregion
        #region K2_LWA
        /// <summary>
        /// K2_LWA
        /// </summary>
        [DisplayName("K2_LWA")]
        public virtual double K2_LWA
        {
          get
          {
            return this.GetNonNullableValue<double>((int)Column.K2_LWA);
          }
          set
          {
          }
        }
        #endregion
        #region Rw
        /// <summary>
        /// Rw
        /// </summary>
        [DisplayName("Rw")]
        public virtual double Rw
        {
          get
          {
            // Rw, ordinal 36, is a non-nullable double.
            return this.GetNonNullableValue<double>((int)Column.Rw);
          }
          set
          {
          }
        }
        #endregion
        #region X
        /// <summary>
        /// X
        /// </summary>
        [DisplayName("X")]
        public virtual int? X
        {
          get
          {
            // X and K, ordinals 37 and 38, are the last columns and are both read as nullable
            // ints.
            return this.GetNullableValue<int>((int)Column.X);
          }
          set
          {
          }
        }
        #endregion
        #region K
        /// <summary>
        /// K
        /// </summary>
        [DisplayName("K")]
        public virtual int? K
        {
          get
          {
            return this.GetNullableValue<int>((int)Column.K);
          }
          set
          {
          }
        }
        #endregion
        #endregion

        #region DataCollection methods
        /// <summary>
        /// Wraps the unfiltered query and the caller's connection in a DataCollection.
        /// </summary>
        internal static DataCollection<SmokeExtractDampers_Acoustic_DataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<SmokeExtractDampers_Acoustic_DataLegacy>(sql, cn);
        }

        /// <summary>
        /// ToQuery text is glued directly onto the table name, so it must begin with its own
        /// separator. A null condition throws NullReferenceException.
        /// </summary>
        internal static DataCollection<SmokeExtractDampers_Acoustic_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<SmokeExtractDampers_Acoustic_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Builds an AndCondition holding one EqualCondition on Id and returns First() of the
        /// result. No matching row throws InvalidOperationException, and duplicate Ids yield only
        /// the first row returned.
        /// </summary>
        internal static SmokeExtractDampers_Acoustic_DataLegacy GetByKey(int id, DbConnection cn)
        {
            return GetList(
            new AndCondition(
            new List<IWhereCondition>
            {
                new EqualCondition(Column.Id, id)

            }.ToArray())
            , cn).First();
        }
        #endregion

        #region Column-Names
        /// <summary>
        /// Selects from [SmokeExtractDampers_Acoustic_Data] with no schema prefix, so the name
        /// resolves against the connection's default schema. The list runs from 'select Id, Type,
        /// InstallationType, Grille, Size, H, B, ...' through '..., Rw, X, K'.
        /// </summary>
        private static string sql = string.Format("select {0} from [SmokeExtractDampers_Acoustic_Data]", string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// The trailing comma after K is legal C# and adds no member. New members appended at the
        /// end leave existing ordinals unchanged, and inserting one elsewhere still keeps the query
        /// and the getters aligned because both derive from this enum.
        /// </summary>
        public enum Column
        {
            Id,
            Type,
            InstallationType,
            Grille,
            Size,
            H,
            B,
            Cv0,
            ZetaOpen,
            CircularOrSquare,
            Asize,
            Damper_h,
            Afree,
            BladeCount,
            FutureUse,
            OffsetDL,
            K1DeltaP,
            K2DeltaP,
            K1_63,
            K2_63,
            K1_125,
            K2_125,
            K1_250,
            K2_250,
            K1_500,
            K2_500,
            K1_1K,
            K2_1K,
            K1_2K,
            K2_2K,
            K1_4K,
            K2_4K,
            K1_8K,
            K2_8K,
            K1_LWA,
            K2_LWA,
            Rw,
            X,
            K,
        }
        #endregion

    }
}
