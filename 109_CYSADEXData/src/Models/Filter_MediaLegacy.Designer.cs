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
    /// The class representing an object from Filter_Media table
    /// </summary>
    public class Filter_MediaLegacy : DataCollectionItem
    {
        /// <summary>
        /// Enum that contains names of columns of Filter_Media table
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
            /// int Laenge
            /// </summary>
            Laenge,
            /// <summary>
            /// int Durchmesser
            /// </summary>
            Durchmesser,
            /// <summary>
            /// int FT
            /// </summary>
            FT,
            /// <summary>
            /// double Volumenstrom
            /// </summary>
            Volumenstrom,
            /// <summary>
            /// double Anstroemgeschwindigkeit
            /// </summary>
            Anstroemgeschwindigkeit,
            /// <summary>
            /// double VMin
            /// </summary>
            VMin,
            /// <summary>
            /// double VMax
            /// </summary>
            VMax,
            /// <summary>
            /// string Filterklasse
            /// </summary>
            Filterklasse,
            /// <summary>
            /// decimal Filterflaeche
            /// </summary>
            Filterflaeche,
            /// <summary>
            /// int? Taschenzahl
            /// </summary>
            Taschenzahl,
            /// <summary>
            /// decimal Gewicht
            /// </summary>
            Gewicht,
            /// <summary>
            /// double? ModifikatorBreite
            /// </summary>
            ModifikatorBreite,
            /// <summary>
            /// double? ModifikatorHoehe
            /// </summary>
            ModifikatorHoehe,
            /// <summary>
            /// double? Faktor
            /// </summary>
            Faktor,
            /// <summary>
            /// string PolynomTyp
            /// </summary>
            PolynomTyp,
            /// <summary>
            /// string Energieklasse
            /// </summary>
            Energieklasse,
            /// <summary>
            /// string Filterpaket
            /// </summary>
            Filterpaket,
            /// <summary>
            /// bool Variante_Sync
            /// </summary>
            Variante_Sync,
            /// <summary>
            /// bool FT_Sync
            /// </summary>
            FT_Sync,
            /// <summary>
            /// bool Filterpaket_Sync
            /// </summary>
            Filterpaket_Sync,
        }

        #region Constructors
        /// <summary>
        /// Constructor is used only for internal needs of class. Do not use it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_MediaLegacy()
            : base()
        {
        }

        /// <summary>
        /// Constructor is used only for internal needs of class. Do not use it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_MediaLegacy(System.Data.IDataReader rdr)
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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// int Laenge
        /// </summary>
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName("Laenge")]
        public virtual int? Laenge
        {
            get
            {
                return GetNullableValue<int>((int)Column.Laenge);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// int Durchmesser
        /// </summary>
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName("Durchmesser")]
        public virtual int? Durchmesser
        {
            get
            {
                return GetNullableValue<int>((int)Column.Durchmesser);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// int FT
        /// </summary>
        [DisplayName("FT")]
        public virtual int? FT
        {
            get
            {
                return GetNullableValue<int>((int)Column.FT);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// double Anstroemgeschwindigkeit
        /// </summary>
        [DisplayName("Anstroemgeschwindigkeit")]
        public virtual double? Anstroemgeschwindigkeit
        {
            get
            {
                return GetNullableValue<double>((int)Column.Anstroemgeschwindigkeit);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// double VMin
        /// </summary>
        [DisplayName("VMin")]
        public virtual double? VMin
        {
            get
            {
                return GetNullableValue<double>((int)Column.VMin);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// double VMax
        /// </summary>
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName("VMax")]
        public virtual double? VMax
        {
            get
            {
                return GetNullableValue<double>((int)Column.VMax);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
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
                return GetStringValue((int)Column.Filterklasse);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal Filterflaeche
        /// </summary>
        [DisplayName("Filterflaeche")]
        public virtual decimal Filterflaeche
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.Filterflaeche);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// int? Taschenzahl
        /// </summary>
        [DisplayName("Taschenzahl")]
        public virtual int? Taschenzahl
        {
            get
            {
                return GetNullableValue<int>((int)Column.Taschenzahl);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal Gewicht
        /// </summary>
        [DisplayName("Gewicht")]
        public virtual decimal Gewicht
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.Gewicht);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// double? ModifikatorBreite
        /// </summary>
        [DisplayName("ModifikatorBreite")]
        public virtual double? ModifikatorBreite
        {
            get
            {
                return GetNullableValue<double>((int)Column.ModifikatorBreite);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// double? ModifikatorHoehe
        /// </summary>
        [DisplayName("ModifikatorHoehe")]
        public virtual double? ModifikatorHoehe
        {
            get
            {
                return GetNullableValue<double>((int)Column.ModifikatorHoehe);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// double? Faktor
        /// </summary>
        [DisplayName("Faktor")]
        public virtual double? Faktor
        {
            get
            {
                return GetNullableValue<double>((int)Column.Faktor);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// string Energieklasse
        /// </summary>
        [DisplayName("Energieklasse")]
        public virtual string Energieklasse
        {
            get
            {
                return GetNullOrStringValue((int)Column.Energieklasse);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// string Filterpaket
        /// </summary>
        [DisplayName("Filterpaket")]
        public virtual string Filterpaket
        {
            get
            {
                return GetNullOrStringValue((int)Column.Filterpaket);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_Media, BECAUSE THIS TABLE IS NOT editable!
            }
        }

#line hidden
        #endregion

        #region static methods
        private static string sql = string.Format("select {0} from [dbo].[Filter_Media]", string.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<Filter_MediaLegacy> GetList(System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_MediaLegacy>(sql, cn);
        }

        internal static DataCollection<Filter_MediaLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_MediaLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        #endregion

     }
}
