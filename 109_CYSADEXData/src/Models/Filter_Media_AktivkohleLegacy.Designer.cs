using System;
using System.ComponentModel;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataRetrieval.Interfaces;
using CYSADEX.Localization;
using CYSADEX.Data.Models.Interfaces;
using CYSADEX.Data.Utils;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// The class representing an object from Filter_Media_Aktivkohle table
    /// </summary>
    public class Filter_Media_AktivkohleLegacy : DataCollectionItem
    {
        /// <summary>
        /// Enum that contains names of columns of Filter_Media_Aktivkohle table
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// string Serie
            /// </summary>
            Serie,
            /// <summary>
            /// string Variante
            /// </summary>
            Variante,
            /// <summary>
            /// string Abmessung
            /// </summary>
            Abmessung,
            /// <summary>
            /// string Filterklasse
            /// </summary>
            Filterklasse,
            /// <summary>
            /// double Volumenstrom
            /// </summary>
            Volumenstrom,
            /// <summary>
            /// int Druckdifferenz
            /// </summary>
            Druckdifferenz,
            /// <summary>
            /// int? DruckdifferenzMitVorfilter
            /// </summary>
            DruckdifferenzMitVorfilter,
            /// <summary>
            /// int? DruckdifferenzOhneVorfilter
            /// </summary>
            DruckdifferenzOhneVorfilter,
            /// <summary>
            /// int? BetriebstemperaturMax
            /// </summary>
            BetriebstemperaturMax,
            /// <summary>
            /// int? RelativeFeuchteMax
            /// </summary>
            RelativeFeuchteMax,
            /// <summary>
            /// decimal Filtergewicht
            /// </summary>
            Filtergewicht,
            /// <summary>
            /// decimal? Aktivkohlegewicht
            /// </summary>
            Aktivkohlegewicht,
            /// <summary>
            /// double Koeffizient_a
            /// </summary>
            Koeffizient_a,
            /// <summary>
            /// double Koeffizient_b
            /// </summary>
            Koeffizient_b,
            /// <summary>
            /// double Koeffizient_c
            /// </summary>
            Koeffizient_c,
            /// <summary>
            /// string PolynomTyp
            /// </summary>
            PolynomTyp,
        }

        #region Constructors
        /// <summary>
        /// Constructor is used only for internal needs of class. Do not use it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_Media_AktivkohleLegacy()
            : base()
        {
        }

        /// <summary>
        /// Constructor is used only for internal needs of class. Do not use it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_Media_AktivkohleLegacy(System.Data.IDataReader rdr)
            : base(rdr)
        {
        }
        #endregion

        #region Simple properties
        /// <summary>
        /// string Serie
        /// </summary>
        [DisplayName("Serie")]
        public virtual string Serie
        {
            get
            {
                return GetStringValue((int)Column.Serie);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// string Variante
        /// </summary>
        [DisplayName("Variante")]
        public virtual string Variante
        {
            get
            {
                return GetNullOrStringValue((int)Column.Variante);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// string Abmessung
        /// </summary>
        [DisplayName("Abmessung")]
        public virtual string Abmessung
        {
            get
            {
                return GetStringValue((int)Column.Abmessung);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// string Filterklasse
        /// </summary>
        [DisplayName("Filterklasse")]
        public virtual string Filterklasse
        {
            get
            {
                return GetNullOrStringValue((int)Column.Filterklasse);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// double Volumenstrom
        /// </summary>
        [DisplayName("Volumenstrom")]
        public virtual double Volumenstrom
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.Volumenstrom);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// int Druckdifferenz
        /// </summary>
        [DisplayName("Druckdifferenz")]
        public virtual int Druckdifferenz
        {
            get
            {
                return GetNonNullableValue<int>((int)Column.Druckdifferenz);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// int? DruckdifferenzMitVorfilter
        /// </summary>
        [DisplayName("DruckdifferenzMitVorfilter")]
        public virtual int? DruckdifferenzMitVorfilter
        {
            get
            {
                return GetNullableValue<int>((int)Column.DruckdifferenzMitVorfilter);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// int? DruckdifferenzOhneVorfilter
        /// </summary>
        [DisplayName("DruckdifferenzOhneVorfilter")]
        public virtual int? DruckdifferenzOhneVorfilter
        {
            get
            {
                return GetNullableValue<int>((int)Column.DruckdifferenzOhneVorfilter);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// int? BetriebstemperaturMax
        /// </summary>
        [DisplayName("BetriebstemperaturMax")]
        public virtual int? BetriebstemperaturMax
        {
            get
            {
                return GetNullableValue<int>((int)Column.BetriebstemperaturMax);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// int? RelativeFeuchteMax
        /// </summary>
        [DisplayName("RelativeFeuchteMax")]
        public virtual int? RelativeFeuchteMax
        {
            get
            {
                return GetNullableValue<int>((int)Column.RelativeFeuchteMax);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal Filtergewicht
        /// </summary>
        [DisplayName("Filtergewicht")]
        public virtual decimal Filtergewicht
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.Filtergewicht);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal? Aktivkohlegewicht
        /// </summary>
        [DisplayName("Aktivkohlegewicht")]
        public virtual decimal? Aktivkohlegewicht
        {
            get
            {
                return GetNullableValue<decimal>((int)Column.Aktivkohlegewicht);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// double Koeffizient_a
        /// </summary>
        [DisplayName("Koeffizient_a")]
        public virtual double Koeffizient_a
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.Koeffizient_a);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// double Koeffizient_b
        /// </summary>
        [DisplayName("Koeffizient_b")]
        public virtual double Koeffizient_b
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.Koeffizient_b);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// double Koeffizient_c
        /// </summary>
        [DisplayName("Koeffizient_c")]
        public virtual double Koeffizient_c
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.Koeffizient_c);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// string PolynomTyp
        /// </summary>
        [DisplayName("PolynomTyp")]
        public virtual string PolynomTyp
        {
            get
            {
                return GetStringValue((int)Column.PolynomTyp);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media_Aktivkohle, BECAUSE THIS TABLE IS NOT editable!
            }
        }

#line hidden
        #endregion

        #region static methods
        private static string sql = string.Format("select {0} from [dbo].[Filter_Media_Aktivkohle]", string.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<Filter_Media_AktivkohleLegacy> GetList(System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_Media_AktivkohleLegacy>(sql, cn);
        }

        internal static DataCollection<Filter_Media_AktivkohleLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_Media_AktivkohleLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        #endregion

     }
}
