/*
 * Maps rows of dbo.AeroDynamicData to read-only objects, using the Column enum both to build the
 * select list and to give each getter its reader ordinal. GetList pairs that statement, optionally
 * with a condition's query text appended, with a connection in a new DataCollection. GetByKey
 * filters on Valid, Serie and MarketArea and takes the first item. Id, Valid, DefaultType, DTYP,
 * TMIN and TMAX use GetNonNullableValue, and the string columns use the string helpers. From
 * ordinal 11 onward every getter returns a nullable type. Five properties are compile-time
 * obsolete, yet their columns stay in the enum and are still selected.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using System.Data.Common;

namespace CYSADEX.Data.Models
{
    public class AeroDynamicDataLegacy : DataCollectionItem
    {
        #region Constructors
        /// <summary>
        /// Hidden from IntelliSense. No reader reaches the base class, so this constructor supplies
        /// no row values for the getters.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public AeroDynamicDataLegacy()
        {
        }

        /// <summary>
        /// Hands the reader to the base constructor. Since getters index by Column value, the
        /// reader's fields must follow the order of the sql select list, as readers from GetList's
        /// statement do.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public AeroDynamicDataLegacy(System.Data.IDataReader rdr) : base(rdr)
        {
        }
        #endregion
        #region Properties
        /// <summary>
        /// Id
        /// </summary>
        [System.ComponentModel.DisplayName("Id")]
        public virtual int Id
        {
            get
            {
                // Id is ordinal 0 here, while ADD_ProcondifLegacy puts Id at 44. Ordinals belong
                // to each class's own enum and cannot be reused across classes.
                return GetNonNullableValue<int>((int)Column.Id);
            }
            // Empty, like every setter in this class. An assignment compiles and throws nothing,
            // but the value is dropped.
            set
            {
                /* Id is read only */
            }
        }

        /// <summary>
        /// Valid
        /// </summary>
        [System.ComponentModel.DisplayName("Valid")]
        public virtual bool Valid
        {
            get
            {
                // Valid is ordinal 1, read as a non-nullable bool. GetByKey uses it as the first
                // part of its key.
                return GetNonNullableValue<bool>((int)Column.Valid);
            }
            set
            {
                /* Valid is read only */
            }
        }

        /// <summary>
        /// Serie
        /// </summary>
        [System.ComponentModel.DisplayName("Serie")]
        public virtual string Serie
        {
            get
            {
                // Serie reads ordinal 2 through GetStringValue.
                return this.GetStringValue((int)Column.Serie);
            }
            set
            {
                /* Serie is read only */
            }
        }

        /// <summary>
        /// MarketArea
        /// </summary>
        [System.ComponentModel.DisplayName("MarketArea")]
        public virtual string MarketArea
        {
            get
            {
                // MarketArea reads ordinal 3. Together with Valid and Serie it forms the key
                // GetByKey matches on.
                return this.GetStringValue((int)Column.MarketArea);
            }
            set
            {
                /* MarketArea is read only */
            }
        }

        /// <summary>
        /// AWSLength
        /// </summary>
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [System.ComponentModel.DisplayName("AWSLength")]
        public virtual string AWSLength
        {
            // Obsolete with error set to true, so any C# reference to AWSLength fails to compile.
            // Reflection and name-based binding are not blocked by the attribute, and the column
            // is still fetched as ordinal 4.
            get
            {
                return this.GetStringValue((int)Column.AWSLength);
            }
            set
            {
                /* AWSLength is read only */
            }
        }

        /// <summary>
        /// NozzleType
        /// </summary>
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [System.ComponentModel.DisplayName("NozzleType")]
        public virtual string NozzleType
        {
            get
            {
                // Ordinal 5, read with GetNullOrStringValue, a different helper from the
                // GetStringValue used by Serie, MarketArea and Size. The property is obsolete as a
                // compile error as well.
                return this.GetNullOrStringValue((int)Column.NozzleType);
            }
            set
            {
                /* NozzleType is read only */
            }
        }

        /// <summary>
        /// DefaultType
        /// </summary>
        [System.ComponentModel.DisplayName("DefaultType")]
        public virtual bool DefaultType
        {
            get
            {
                // DefaultType is ordinal 6 and, unlike DP_EXTRACTAIR and DP_SUPPLYAIR, a
                // non-nullable bool.
                return GetNonNullableValue<bool>((int)Column.DefaultType);
            }
            set
            {
                /* DefaultType is read only */
            }
        }

        /// <summary>
        /// Size
        /// </summary>
        [System.ComponentModel.DisplayName("Size")]
        public virtual string Size
        {
            get
            {
                // Size is ordinal 7 and stays a string, read through GetStringValue.
                return this.GetStringValue((int)Column.Size);
            }
            set
            {
                /* Size is read only */
            }
        }

        /// <summary>
        /// DTYP
        /// </summary>
        [System.ComponentModel.DisplayName("DTYP")]
        public virtual double DTYP
        {
            get
            {
                // DTYP, TMIN and TMAX, at ordinals 8 to 10, are the only doubles read as
                // non-nullable. From MaxDB_S at 11 onward every getter returns a nullable type.
                return GetNonNullableValue<double>((int)Column.DTYP);
            }
            set
            {
                /* DTYP is read only */
            }
        }

        /// <summary>
        /// TMIN
        /// </summary>
        [System.ComponentModel.DisplayName("TMIN")]
        public virtual double TMIN
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.TMIN);
            }
            set
            {
                /* TMIN is read only */
            }
        }

        /// <summary>
        /// TMAX
        /// </summary>
        [System.ComponentModel.DisplayName("TMAX")]
        public virtual double TMAX
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.TMAX);
            }
            set
            {
                /* TMAX is read only */
            }
        }

        /// <summary>
        /// MaxDB_S
        /// </summary>
        [System.ComponentModel.DisplayName("MaxDB_S")]
        public virtual short? MaxDB_S
        {
            get
            {
                // MaxDB_S is ordinal 11, read as a nullable short. MaxDB_E at 12 and VH1_VARIANTEN
                // at 48 are the other two short-typed columns.
                return GetNullableValue<short>((int)Column.MaxDB_S);
            }
            set
            {
                /* MaxDB_S is read only */
            }
        }

        /// <summary>
        /// MaxDB_E
        /// </summary>
        [System.ComponentModel.DisplayName("MaxDB_E")]
        public virtual short? MaxDB_E
        {
            get
            {
                return GetNullableValue<short>((int)Column.MaxDB_E);
            }
            set
            {
                /* MaxDB_E is read only */
            }
        }

        /// <summary>
        /// V_MAX_S
        /// </summary>
        [System.ComponentModel.DisplayName("V_MAX_S")]
        public virtual double? V_MAX_S
        {
            get
            {
                // V_MAX_S reads ordinal 13. V_MAX_E at 14 is a separate column, and so is
                // V_MAX_Old at 60.
                return GetNullableValue<double>((int)Column.V_MAX_S);
            }
            set
            {
                /* V_MAX_S is read only */
            }
        }

        /// <summary>
        /// V_MAX_E
        /// </summary>
        [System.ComponentModel.DisplayName("V_MAX_E")]
        public virtual double? V_MAX_E
        {
            get
            {
                return GetNullableValue<double>((int)Column.V_MAX_E);
            }
            set
            {
                /* V_MAX_E is read only */
            }
        }

        /// <summary>
        /// V_MIN
        /// </summary>
        [System.ComponentModel.DisplayName("V_MIN")]
        public virtual double? V_MIN
        {
            get
            {
                // V_MIN is ordinal 15. V_MIN_Old at 59 is read independently and does not feed
                // this value.
                return GetNullableValue<double>((int)Column.V_MIN);
            }
            set
            {
                /* V_MIN is read only */
            }
        }

        /// <summary>
        /// V_Best
        /// </summary>
        [System.ComponentModel.DisplayName("V_Best")]
        public virtual double? V_Best
        {
            get
            {
                return GetNullableValue<double>((int)Column.V_Best);
            }
            set
            {
                /* V_Best is read only */
            }
        }

        /// <summary>
        /// A_EFF
        /// </summary>
        [System.ComponentModel.DisplayName("A_EFF")]
        public virtual double? A_EFF
        {
            get
            {
                return GetNullableValue<double>((int)Column.A_EFF);
            }
            set
            {
                /* A_EFF is read only */
            }
        }

        /// <summary>
        /// VP_MIN
        /// </summary>
        [System.ComponentModel.DisplayName("VP_MIN")]
        public virtual double? VP_MIN
        {
            get
            {
                return GetNullableValue<double>((int)Column.VP_MIN);
            }
            set
            {
                /* VP_MIN is read only */
            }
        }

        /// <summary>
        /// VL_SPEZ
        /// </summary>
        [System.ComponentModel.DisplayName("VL_SPEZ")]
        public virtual double? VL_SPEZ
        {
            get
            {
                return GetNullableValue<double>((int)Column.VL_SPEZ);
            }
            set
            {
                /* VL_SPEZ is read only */
            }
        }

        /// <summary>
        /// XK
        /// </summary>
        [System.ComponentModel.DisplayName("XK")]
        public virtual double? XK
        {
            get
            {
                // XK is ordinal 20. The obsolete XK_C1 and XK_C2 at 57 and 58 are separate fields
                // that this getter never reads.
                return GetNullableValue<double>((int)Column.XK);
            }
            set
            {
                /* XK is read only */
            }
        }

        /// <summary>
        /// VL_MIN_L
        /// </summary>
        [System.ComponentModel.DisplayName("VL_MIN_L")]
        public virtual double? VL_MIN_L
        {
            get
            {
                return GetNullableValue<double>((int)Column.VL_MIN_L);
            }
            set
            {
                /* VL_MIN_L is read only */
            }
        }

        /// <summary>
        /// VL_MAX_L
        /// </summary>
        [System.ComponentModel.DisplayName("VL_MAX_L")]
        public virtual double? VL_MAX_L
        {
            get
            {
                return GetNullableValue<double>((int)Column.VL_MAX_L);
            }
            set
            {
                /* VL_MAX_L is read only */
            }
        }

        /// <summary>
        /// VL_BEST_X
        /// </summary>
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [System.ComponentModel.DisplayName("VL_BEST_X")]
        public virtual double? VL_BEST_X
        {
            get
            {
                // Obsolete as a compile error, but ordinal 23 stays occupied, so VL_MIN_A keeps
                // reading 24. Deleting this enum member would drop it from the select list and
                // shift the reader position of every later column down by one.
                return GetNullableValue<double>((int)Column.VL_BEST_X);
            }
            set
            {
                /* VL_BEST_X is read only */
            }
        }

        /// <summary>
        /// VL_MIN_A
        /// </summary>
        [System.ComponentModel.DisplayName("VL_MIN_A")]
        public virtual double? VL_MIN_A
        {
            get
            {
                return GetNullableValue<double>((int)Column.VL_MIN_A);
            }
            set
            {
                /* VL_MIN_A is read only */
            }
        }

        /// <summary>
        /// VL_MAX_A
        /// </summary>
        [System.ComponentModel.DisplayName("VL_MAX_A")]
        public virtual double? VL_MAX_A
        {
            get
            {
                return GetNullableValue<double>((int)Column.VL_MAX_A);
            }
            set
            {
                /* VL_MAX_A is read only */
            }
        }

        /// <summary>
        /// VL_VEXP
        /// </summary>
        [System.ComponentModel.DisplayName("VL_VEXP")]
        public virtual double? VL_VEXP
        {
            get
            {
                // VL_VEXP reads ordinal 26, between VL_MAX_A at 25 and VL_C1 at 27.
                return GetNullableValue<double>((int)Column.VL_VEXP);
            }
            set
            {
                /* VL_VEXP is read only */
            }
        }

        /// <summary>
        /// VL_C1
        /// </summary>
        [System.ComponentModel.DisplayName("VL_C1")]
        public virtual double? VL_C1
        {
            get
            {
                return GetNullableValue<double>((int)Column.VL_C1);
            }
            set
            {
                /* VL_C1 is read only */
            }
        }

        /// <summary>
        /// VL_C2
        /// </summary>
        [System.ComponentModel.DisplayName("VL_C2")]
        public virtual double? VL_C2
        {
            get
            {
                return GetNullableValue<double>((int)Column.VL_C2);
            }
            set
            {
                /* VL_C2 is read only */
            }
        }

        /// <summary>
        /// VL_AEXP
        /// </summary>
        [System.ComponentModel.DisplayName("VL_AEXP")]
        public virtual double? VL_AEXP
        {
            get
            {
                return GetNullableValue<double>((int)Column.VL_AEXP);
            }
            set
            {
                /* VL_AEXP is read only */
            }
        }

        /// <summary>
        /// VL_D1
        /// </summary>
        [System.ComponentModel.DisplayName("VL_D1")]
        public virtual double? VL_D1
        {
            get
            {
                return GetNullableValue<double>((int)Column.VL_D1);
            }
            set
            {
                /* VL_D1 is read only */
            }
        }

        /// <summary>
        /// VL_D2
        /// </summary>
        [System.ComponentModel.DisplayName("VL_D2")]
        public virtual double? VL_D2
        {
            get
            {
                return GetNullableValue<double>((int)Column.VL_D2);
            }
            set
            {
                /* VL_D2 is read only */
            }
        }

        /// <summary>
        /// VL_D3
        /// </summary>
        [System.ComponentModel.DisplayName("VL_D3")]
        public virtual double? VL_D3
        {
            get
            {
                return GetNullableValue<double>((int)Column.VL_D3);
            }
            set
            {
                /* VL_D3 is read only */
            }
        }

        /// <summary>
        /// VL_MAX_AB
        /// </summary>
        [System.ComponentModel.DisplayName("VL_MAX_AB")]
        public virtual double? VL_MAX_AB
        {
            get
            {
                return GetNullableValue<double>((int)Column.VL_MAX_AB);
            }
            set
            {
                /* VL_MAX_AB is read only */
            }
        }

        /// <summary>
        /// DT_C1
        /// </summary>
        [System.ComponentModel.DisplayName("DT_C1")]
        public virtual double? DT_C1
        {
            get
            {
                // DT_C1 is ordinal 34 and DT_C2 is 35, both nullable doubles.
                return GetNullableValue<double>((int)Column.DT_C1);
            }
            set
            {
                /* DT_C1 is read only */
            }
        }

        /// <summary>
        /// DT_C2
        /// </summary>
        [System.ComponentModel.DisplayName("DT_C2")]
        public virtual double? DT_C2
        {
            get
            {
                return GetNullableValue<double>((int)Column.DT_C2);
            }
            set
            {
                /* DT_C2 is read only */
            }
        }

        /// <summary>
        /// VH1_SPEZ
        /// </summary>
        [System.ComponentModel.DisplayName("VH1_SPEZ")]
        public virtual double? VH1_SPEZ
        {
            get
            {
                return GetNullableValue<double>((int)Column.VH1_SPEZ);
            }
            set
            {
                /* VH1_SPEZ is read only */
            }
        }

        /// <summary>
        /// VH1_RASTER
        /// </summary>
        [System.ComponentModel.DisplayName("VH1_RASTER")]
        public virtual double? VH1_RASTER
        {
            get
            {
                // VH1_RASTER reads ordinal 37, part of the VH1 group that runs from VH1_SPEZ at 36
                // to VH1_BEST_B at 44.
                return GetNullableValue<double>((int)Column.VH1_RASTER);
            }
            set
            {
                /* VH1_RASTER is read only */
            }
        }

        /// <summary>
        /// VH1_MIN_H1
        /// </summary>
        [System.ComponentModel.DisplayName("VH1_MIN_H1")]
        public virtual double? VH1_MIN_H1
        {
            get
            {
                return GetNullableValue<double>((int)Column.VH1_MIN_H1);
            }
            set
            {
                /* VH1_MIN_H1 is read only */
            }
        }

        /// <summary>
        /// VH1_MAX_H1
        /// </summary>
        [System.ComponentModel.DisplayName("VH1_MAX_H1")]
        public virtual double? VH1_MAX_H1
        {
            get
            {
                return GetNullableValue<double>((int)Column.VH1_MAX_H1);
            }
            set
            {
                /* VH1_MAX_H1 is read only */
            }
        }

        /// <summary>
        /// VH1_BEST_H1
        /// </summary>
        [System.ComponentModel.DisplayName("VH1_BEST_H1")]
        public virtual double? VH1_BEST_H1
        {
            get
            {
                return GetNullableValue<double>((int)Column.VH1_BEST_H1);
            }
            set
            {
                /* VH1_BEST_H1 is read only */
            }
        }

        /// <summary>
        /// VH1_MIN_A
        /// </summary>
        [System.ComponentModel.DisplayName("VH1_MIN_A")]
        public virtual double? VH1_MIN_A
        {
            get
            {
                return GetNullableValue<double>((int)Column.VH1_MIN_A);
            }
            set
            {
                /* VH1_MIN_A is read only */
            }
        }

        /// <summary>
        /// VH1_MAX_A
        /// </summary>
        [System.ComponentModel.DisplayName("VH1_MAX_A")]
        public virtual double? VH1_MAX_A
        {
            get
            {
                return GetNullableValue<double>((int)Column.VH1_MAX_A);
            }
            set
            {
                /* VH1_MAX_A is read only */
            }
        }

        /// <summary>
        /// VH1_BEST_A
        /// </summary>
        [System.ComponentModel.DisplayName("VH1_BEST_A")]
        public virtual double? VH1_BEST_A
        {
            get
            {
                return GetNullableValue<double>((int)Column.VH1_BEST_A);
            }
            set
            {
                /* VH1_BEST_A is read only */
            }
        }

        /// <summary>
        /// VH1_BEST_B
        /// </summary>
        [System.ComponentModel.DisplayName("VH1_BEST_B")]
        public virtual double? VH1_BEST_B
        {
            get
            {
                return GetNullableValue<double>((int)Column.VH1_BEST_B);
            }
            set
            {
                /* VH1_BEST_B is read only */
            }
        }

        /// <summary>
        /// X_BEST
        /// </summary>
        [System.ComponentModel.DisplayName("X_BEST")]
        public virtual double? X_BEST
        {
            get
            {
                return GetNullableValue<double>((int)Column.X_BEST);
            }
            set
            {
                /* X_BEST is read only */
            }
        }

        /// <summary>
        /// X_MIN
        /// </summary>
        [System.ComponentModel.DisplayName("X_MIN")]
        public virtual double? X_MIN
        {
            get
            {
                return GetNullableValue<double>((int)Column.X_MIN);
            }
            set
            {
                /* X_MIN is read only */
            }
        }

        /// <summary>
        /// VEXPONENT
        /// </summary>
        [System.ComponentModel.DisplayName("VEXPONENT")]
        public virtual double? VEXPONENT
        {
            get
            {
                return GetNullableValue<double>((int)Column.VEXPONENT);
            }
            set
            {
                /* VEXPONENT is read only */
            }
        }

        /// <summary>
        /// VH1_VARIANTEN
        /// </summary>
        [System.ComponentModel.DisplayName("VH1_VARIANTEN")]
        public virtual short? VH1_VARIANTEN
        {
            get
            {
                // VH1_VARIANTEN is the one short-typed column among the VH1 entries, at ordinal
                // 48.
                return GetNullableValue<short>((int)Column.VH1_VARIANTEN);
            }
            set
            {
                /* VH1_VARIANTEN is read only */
            }
        }

        /// <summary>
        /// VH1_C1
        /// </summary>
        [System.ComponentModel.DisplayName("VH1_C1")]
        public virtual double? VH1_C1
        {
            get
            {
                return GetNullableValue<double>((int)Column.VH1_C1);
            }
            set
            {
                /* VH1_C1 is read only */
            }
        }

        /// <summary>
        /// VH1_C2
        /// </summary>
        [System.ComponentModel.DisplayName("VH1_C2")]
        public virtual double? VH1_C2
        {
            get
            {
                return GetNullableValue<double>((int)Column.VH1_C2);
            }
            set
            {
                /* VH1_C2 is read only */
            }
        }

        /// <summary>
        /// H1EXPONENT
        /// </summary>
        [System.ComponentModel.DisplayName("H1EXPONENT")]
        public virtual double? H1EXPONENT
        {
            get
            {
                return GetNullableValue<double>((int)Column.H1EXPONENT);
            }
            set
            {
                /* H1EXPONENT is read only */
            }
        }

        /// <summary>
        /// H1_SPEZ
        /// </summary>
        [System.ComponentModel.DisplayName("H1_SPEZ")]
        public virtual double? H1_SPEZ
        {
            get
            {
                return GetNullableValue<double>((int)Column.H1_SPEZ);
            }
            set
            {
                /* H1_SPEZ is read only */
            }
        }

        /// <summary>
        /// ET
        /// </summary>
        [System.ComponentModel.DisplayName("ET")]
        public virtual double? ET
        {
            get
            {
                return GetNullableValue<double>((int)Column.ET);
            }
            set
            {
                /* ET is read only */
            }
        }

        /// <summary>
        /// DP_LWA_IND
        /// </summary>
        [System.ComponentModel.DisplayName("DP_LWA_IND")]
        public virtual double? DP_LWA_IND
        {
            get
            {
                return GetNullableValue<double>((int)Column.DP_LWA_IND);
            }
            set
            {
                /* DP_LWA_IND is read only */
            }
        }

        /// <summary>
        /// DP_EXTRACTAIR
        /// </summary>
        [System.ComponentModel.DisplayName("DP_EXTRACTAIR")]
        public virtual bool? DP_EXTRACTAIR
        {
            get
            {
                // A nullable bool at ordinal 55, so callers must handle true, false and null.
                // DP_SUPPLYAIR at 56 has the same shape.
                return GetNullableValue<bool>((int)Column.DP_EXTRACTAIR);
            }
            set
            {
                /* DP_EXTRACTAIR is read only */
            }
        }

        /// <summary>
        /// DP_SUPPLYAIR
        /// </summary>
        [System.ComponentModel.DisplayName("DP_SUPPLYAIR")]
        public virtual bool? DP_SUPPLYAIR
        {
            get
            {
                return GetNullableValue<bool>((int)Column.DP_SUPPLYAIR);
            }
            set
            {
                /* DP_SUPPLYAIR is read only */
            }
        }

        /// <summary>
        /// XK_C1
        /// </summary>
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [System.ComponentModel.DisplayName("XK_C1")]
        public virtual double? XK_C1
        {
            get
            {
                // Compile-time obsolete like XK_C2. Its column is still selected as ordinal 57.
                return GetNullableValue<double>((int)Column.XK_C1);
            }
            set
            {
                /* XK_C1 is read only */
            }
        }

        /// <summary>
        /// XK_C2
        /// </summary>
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [System.ComponentModel.DisplayName("XK_C2")]
        public virtual double? XK_C2
        {
            get
            {
                return GetNullableValue<double>((int)Column.XK_C2);
            }
            set
            {
                /* XK_C2 is read only */
            }
        }

        /// <summary>
        /// V_MIN_Old
        /// </summary>
        [System.ComponentModel.DisplayName("V_MIN_Old")]
        public virtual double? V_MIN_Old
        {
            get
            {
                // V_MIN_Old reads ordinal 59, next to V_MAX_Old at 60.
                return GetNullableValue<double>((int)Column.V_MIN_Old);
            }
            set
            {
                /* V_MIN_Old is read only */
            }
        }

        /// <summary>
        /// V_MAX_Old
        /// </summary>
        [System.ComponentModel.DisplayName("V_MAX_Old")]
        public virtual double? V_MAX_Old
        {
            get
            {
                // V_MAX_Old has the highest ordinal, 60, so it is the last of the 61 selected
                // fields.
                return GetNullableValue<double>((int)Column.V_MAX_Old);
            }
            set
            {
                /* V_MAX_Old is read only */
            }
        }
        #endregion
        #region Statics
        /// <summary>
        /// Internal, so only code in this assembly can load the whole table. It pairs the
        /// unfiltered statement with the caller's connection in a new DataCollection.
        /// </summary>
        internal static DataCollection<AeroDynamicDataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<AeroDynamicDataLegacy>(sql, cn);
        }

        /// <summary>
        /// The condition's ToQuery text is appended straight after the table name with no
        /// separator, so it must start with its own space and WHERE keyword. A null condition
        /// throws NullReferenceException here.
        /// </summary>
        internal static DataCollection<AeroDynamicDataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<AeroDynamicDataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Joins equality tests on Valid, Serie and MarketArea with AND and returns the first item
        /// of the resulting collection. If several rows share that key, the others are ignored.
        /// Parameters come as valid, serie, marketArea, unlike ADD_ProcondifLegacy.Get's marketArea
        /// then serie. Since serie and marketArea are both strings, swapping them still compiles.
        /// </summary>
        internal static AeroDynamicDataLegacy GetByKey(bool valid, string serie, string marketArea, DbConnection cn)
        {
            // The three conditions go through a List and back to an array before reaching
            // AndCondition, so they arrive unchanged and in the order Valid, Serie, MarketArea.
            return GetList(new AndCondition(
                new List<IWhereCondition>(
                new IWhereCondition[]{
                    new EqualCondition(AeroDynamicDataLegacy.Column.Valid, valid),
                    new EqualCondition(AeroDynamicDataLegacy.Column.Serie, serie),
                    new EqualCondition(AeroDynamicDataLegacy.Column.MarketArea, marketArea)
                }).ToArray()), cn).First();
        }

        /// <summary>
        /// Built once at type initialisation as "select Id, Valid, Serie, ..., V_MAX_Old from
        /// [dbo].[AeroDynamicData]". Every enum name, obsolete ones included, must exist as a
        /// column in that table.
        /// </summary>
        private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[AeroDynamicData]";
        #endregion
        #region Columns
        /// <summary>
        /// Values are explicit and consecutive from 0 to 60. The select list follows value order,
        /// so a getter's ordinal and its column's position in the statement stay equal only while
        /// there are no gaps.
        /// </summary>
        public enum Column : int
        {
            /// <summary>
            /// Id = 0 makes Id the first selected field.
            /// </summary>
            Id = 0,
            Valid = 1,
            Serie = 2,
            MarketArea = 3,
            /// <summary>
            /// Kept although the property is obsolete. Removing it would leave a gap at 4, and
            /// every later getter would read one field too far.
            /// </summary>
            AWSLength = 4,
            NozzleType = 5,
            DefaultType = 6,
            Size = 7,
            DTYP = 8,
            TMIN = 9,
            TMAX = 10,
            /// <summary>
            /// MaxDB_S = 11 marks where the nullable columns begin.
            /// </summary>
            MaxDB_S = 11,
            MaxDB_E = 12,
            V_MAX_S = 13,
            V_MAX_E = 14,
            V_MIN = 15,
            V_Best = 16,
            A_EFF = 17,
            VP_MIN = 18,
            VL_SPEZ = 19,
            XK = 20,
            VL_MIN_L = 21,
            VL_MAX_L = 22,
            VL_BEST_X = 23,
            VL_MIN_A = 24,
            VL_MAX_A = 25,
            VL_VEXP = 26,
            VL_C1 = 27,
            VL_C2 = 28,
            VL_AEXP = 29,
            VL_D1 = 30,
            VL_D2 = 31,
            VL_D3 = 32,
            VL_MAX_AB = 33,
            DT_C1 = 34,
            DT_C2 = 35,
            VH1_SPEZ = 36,
            VH1_RASTER = 37,
            VH1_MIN_H1 = 38,
            VH1_MAX_H1 = 39,
            VH1_BEST_H1 = 40,
            VH1_MIN_A = 41,
            VH1_MAX_A = 42,
            VH1_BEST_A = 43,
            VH1_BEST_B = 44,
            X_BEST = 45,
            X_MIN = 46,
            VEXPONENT = 47,
            VH1_VARIANTEN = 48,
            VH1_C1 = 49,
            VH1_C2 = 50,
            H1EXPONENT = 51,
            H1_SPEZ = 52,
            ET = 53,
            DP_LWA_IND = 54,
            DP_EXTRACTAIR = 55,
            DP_SUPPLYAIR = 56,
            /// <summary>
            /// XK_C1 and XK_C2 at 57 and 58 are obsolete but still selected, which keeps V_MIN_Old
            /// at 59 aligned.
            /// </summary>
            XK_C1 = 57,
            XK_C2 = 58,
            V_MIN_Old = 59,
            /// <summary>
            /// Highest value. A new column would take 61 and needs a real column of the same name
            /// in AeroDynamicData.
            /// </summary>
            V_MAX_Old = 60,
        }
        #endregion
    }
}
