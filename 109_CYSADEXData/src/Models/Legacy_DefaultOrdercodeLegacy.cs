using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Read-only default order code row, one per series and order code. Every property reads its
    /// value by enum position, and every setter discards the assigned value. From APO on, all
    /// columns are non-null bit flags read as bool.
    /// </summary>
    public class Legacy_DefaultOrdercodeLegacy : DataCollectionItem
    {
        // important: leave public (it is used by CopyConstructor)

        // Table DB: ET1_DefaultOrdercode
        // Column DB: Serie
        // Column Type: varchar
        // Column Length: 16
        // Column Description: 
        [DisplayName("Serie")]
        public virtual string Serie { get { return GetStringValue((int)Column.Serie); } set { /* Data are read-only */ } }

        // Table DB: ET1_DefaultOrdercode
        // Column DB: DefaultOrdercode
        // Column Type: varchar
        // Column Length: 25
        // Column Description: 
        [DisplayName("DefaultOrdercode")]
        public virtual string DefaultOrdercode { get { return GetStringValue((int)Column.DefaultOrdercode); } set { /* Data are read-only */ } }

        // Table DB: ET1_DefaultOrdercode
        // Column DB: SerieAlias
        // Column Type: nvarchar
        // Column Length: 50
        // Column Description: 
        [DisplayName("SerieAlias")]
        public virtual string SerieAlias { get { return GetNullOrStringValue((int)Column.SerieAlias); } set { /* Data are read-only */ } }

        // Valid: not null & default value = true
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Valid
        // Column Type: bit
        // Column Length: 1
        // Column Description: 
        [DisplayName("Valid")]
        public virtual bool Valid { get { return GetNonNullableValue<bool>((int)Column.Valid); } set { /* Data are read-only */ } }

        // Table DB: ET1_DefaultOrdercode
        // Column DB: Flags
        // Column Type: varchar
        // Column Length: 200
        // Column Description: Which Flags are shown (separated by en empty char): 2 × Control, Buffer; heat/cool can be assigned
        [DisplayName("Flags")]
        public virtual string Flags { get { return GetNullOrStringValue((int)Column.Flags); } set { /* Data are read-only */ } }

        // Table DB: ET1_DefaultOrdercode
        // Column DB: Tooltips
        // Column Type: varchar
        // Column Length: 500
        // Column Description: Which Tooltips to show (separated by en empty char): HelpWizardClickPrice, HelpWizardClickCAD, TextToTPC (temperature probe clamps), CircuitsPositionLeftRight, ManometerPosition, CapillaryPosition, Admin, Technicians, Millennium
        [DisplayName("Tooltips")]
        public virtual string Tooltips { get { return GetNullOrStringValue((int)Column.Tooltips); } set { /* Data are read-only */ } }

        // Table DB: ET1_DefaultOrdercode
        // Column DB: OptionFlags
        // Column Type: varchar
        // Column Length: 100
        // Column Description: See DocDir ordercoding alias basis designation String.doc
        [DisplayName("OptionFlags")]
        public virtual string OptionFlags { get { return GetNullOrStringValue((int)Column.OptionFlags); } set { /* Data are read-only */ } }

        // Table DB: ET1_DefaultOrdercode
        // Column DB: GeometrieCode
        // Column Type: int
        // Column Length: 4
        // Column Description: 
        [DisplayName("GeometrieCode")]
        public virtual int? GeometrieCode { get { return GetNullableValue<int>((int)Column.GeometrieCode); } set { /* Data are read-only */ } }

        // Table DB: ET1_DefaultOrdercode
        // Column DB: Productgroup
        // Column Type: varchar
        // Column Length: 16
        // Column Description: 
        [DisplayName("Productgroup")]
        public virtual string Productgroup { get { return GetNullOrStringValue((int)Column.Productgroup); } set { /* Data are read-only */ } }

        // APO: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: APO
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = VFC/VFM/VFD has APO functionality by default
        [DisplayName("APO")]
        public virtual bool APO { get { return GetNonNullableValue<bool>((int)Column.APO); } set { /* Data are read-only */ } }

        // Australia: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Australia
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Australia
        [DisplayName("Australia")]
        public virtual bool Australia { get { return GetNonNullableValue<bool>((int)Column.Australia); } set { /* Data are read-only */ } }

        // Austria: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Austria
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Austria
        [DisplayName("Austria")]
        public virtual bool Austria { get { return GetNonNullableValue<bool>((int)Column.Austria); } set { /* Data are read-only */ } }

        // Austria_Albania: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Austria_Albania
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Austria_Albania
        [DisplayName("Austria_Albania")]
        public virtual bool Austria_Albania { get { return GetNonNullableValue<bool>((int)Column.Austria_Albania); } set { /* Data are read-only */ } }

        // Austria_BosniaHerigowia: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Austria_BosniaHerigowia
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Austria_BosniaHerigowia
        [DisplayName("Austria_BosniaHerigowia")]
        public virtual bool Austria_BosniaHerigowia { get { return GetNonNullableValue<bool>((int)Column.Austria_BosniaHerigowia); } set { /* Data are read-only */ } }

        // Austria_Bulgaria: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Austria_Bulgaria
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Austria_Bulgaria
        [DisplayName("Austria_Bulgaria")]
        public virtual bool Austria_Bulgaria { get { return GetNonNullableValue<bool>((int)Column.Austria_Bulgaria); } set { /* Data are read-only */ } }

        // Austria_Croatia: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Austria_Croatia
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Austria_Croatia
        [DisplayName("Austria_Croatia")]
        public virtual bool Austria_Croatia { get { return GetNonNullableValue<bool>((int)Column.Austria_Croatia); } set { /* Data are read-only */ } }

        // Austria_CzechRepublic: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Austria_CzechRepublic
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Austria_CzechRepublic
        [DisplayName("Austria_CzechRepublic")]
        public virtual bool Austria_CzechRepublic { get { return GetNonNullableValue<bool>((int)Column.Austria_CzechRepublic); } set { /* Data are read-only */ } }

        // Austria_Macedonia: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Austria_Macedonia
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Austria_Macedonia
        [DisplayName("Austria_Macedonia")]
        public virtual bool Austria_Macedonia { get { return GetNonNullableValue<bool>((int)Column.Austria_Macedonia); } set { /* Data are read-only */ } }

        // Austria_Hungary: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Austria_Hungary
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Austria_Hungary
        [DisplayName("Austria_Hungary")]
        public virtual bool Austria_Hungary { get { return GetNonNullableValue<bool>((int)Column.Austria_Hungary); } set { /* Data are read-only */ } }

        // Austria_Romania: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Austria_Romania
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Austria_Romania
        [DisplayName("Austria_Romania")]
        public virtual bool Austria_Romania { get { return GetNonNullableValue<bool>((int)Column.Austria_Romania); } set { /* Data are read-only */ } }

        // Austria_Poland: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Austria_Poland
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Austria_Poland
        [DisplayName("Austria_Poland")]
        public virtual bool Austria_Poland { get { return GetNonNullableValue<bool>((int)Column.Austria_Poland); } set { /* Data are read-only */ } }

        // Austria_Serbia: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Austria_Serbia
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Austria_Serbia
        [DisplayName("Austria_Serbia")]
        public virtual bool Austria_Serbia { get { return GetNonNullableValue<bool>((int)Column.Austria_Serbia); } set { /* Data are read-only */ } }

        // Austria_Slovakia: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Austria_Slovakia
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Austria_Slovakia
        [DisplayName("Austria_Slovakia")]
        public virtual bool Austria_Slovakia { get { return GetNonNullableValue<bool>((int)Column.Austria_Slovakia); } set { /* Data are read-only */ } }

        // Austria_Slovenia: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Austria_Slovenia
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Austria_Slovenia
        [DisplayName("Austria_Slovenia")]
        public virtual bool Austria_Slovenia { get { return GetNonNullableValue<bool>((int)Column.Austria_Slovenia); } set { /* Data are read-only */ } }

        // Baltikum: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Baltikum
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Baltikum
        [DisplayName("Baltikum")]
        public virtual bool Baltikum { get { return GetNonNullableValue<bool>((int)Column.Baltikum); } set { /* Data are read-only */ } }

        // Belgium: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Belgium
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Belgium
        [DisplayName("Belgium")]
        public virtual bool Belgium { get { return GetNonNullableValue<bool>((int)Column.Belgium); } set { /* Data are read-only */ } }

        // Brazil: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Brazil
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Brazil
        [DisplayName("Brazil")]
        public virtual bool Brazil { get { return GetNonNullableValue<bool>((int)Column.Brazil); } set { /* Data are read-only */ } }

        // China: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: China
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area China
        [DisplayName("China")]
        public virtual bool China { get { return GetNonNullableValue<bool>((int)Column.China); } set { /* Data are read-only */ } }

        // CIS: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: CIS
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area CIS
        [DisplayName("CIS")]
        public virtual bool CIS { get { return GetNonNullableValue<bool>((int)Column.CIS); } set { /* Data are read-only */ } }

        // Denmark: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Denmark
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Denmark
        [DisplayName("Denmark")]
        public virtual bool Denmark { get { return GetNonNullableValue<bool>((int)Column.Denmark); } set { /* Data are read-only */ } }

        // Egypt: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Egypt
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Egypt
        [DisplayName("Egypt")]
        public virtual bool Egypt { get { return GetNonNullableValue<bool>((int)Column.Egypt); } set { /* Data are read-only */ } }

        // Finland: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Finland
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Finland
        [DisplayName("Finland")]
        public virtual bool Finland { get { return GetNonNullableValue<bool>((int)Column.Finland); } set { /* Data are read-only */ } }

        // France: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: France
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area France
        [DisplayName("France")]
        public virtual bool France { get { return GetNonNullableValue<bool>((int)Column.France); } set { /* Data are read-only */ } }

        // Germany: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Germany
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Germany
        [DisplayName("Germany")]
        public virtual bool Germany { get { return GetNonNullableValue<bool>((int)Column.Germany); } set { /* Data are read-only */ } }

        // Greece: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Greece
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Greece
        [DisplayName("Greece")]
        public virtual bool Greece { get { return GetNonNullableValue<bool>((int)Column.Greece); } set { /* Data are read-only */ } }

        // Iceland: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Iceland
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Iceland
        [DisplayName("Iceland")]
        public virtual bool Iceland { get { return GetNonNullableValue<bool>((int)Column.Iceland); } set { /* Data are read-only */ } }

        // India: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: India
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area India
        [DisplayName("India")]
        public virtual bool India { get { return GetNonNullableValue<bool>((int)Column.India); } set { /* Data are read-only */ } }

        // Israel: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Israel
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Israel
        [DisplayName("Israel")]
        public virtual bool Israel { get { return GetNonNullableValue<bool>((int)Column.Israel); } set { /* Data are read-only */ } }

        // Italy: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Italy
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Italy
        [DisplayName("Italy")]
        public virtual bool Italy { get { return GetNonNullableValue<bool>((int)Column.Italy); } set { /* Data are read-only */ } }

        // Malta: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Malta
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Malta
        [DisplayName("Malta")]
        public virtual bool Malta { get { return GetNonNullableValue<bool>((int)Column.Malta); } set { /* Data are read-only */ } }

        // Netherlands: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Netherlands
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Netherlands
        [DisplayName("Netherlands")]
        public virtual bool Netherlands { get { return GetNonNullableValue<bool>((int)Column.Netherlands); } set { /* Data are read-only */ } }

        // Pakistan: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Pakistan
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Pakistan
        [DisplayName("Pakistan")]
        public virtual bool Pakistan { get { return GetNonNullableValue<bool>((int)Column.Pakistan); } set { /* Data are read-only */ } }

        // Portugal: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Portugal
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Portugal
        [DisplayName("Portugal")]
        public virtual bool Portugal { get { return GetNonNullableValue<bool>((int)Column.Portugal); } set { /* Data are read-only */ } }

        // Russia: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Russia
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Russia
        [DisplayName("Russia")]
        public virtual bool Russia { get { return GetNonNullableValue<bool>((int)Column.Russia); } set { /* Data are read-only */ } }

        // SouthAfrica: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: SouthAfrica
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area SouthAfrica
        [DisplayName("SouthAfrica")]
        public virtual bool SouthAfrica { get { return GetNonNullableValue<bool>((int)Column.SouthAfrica); } set { /* Data are read-only */ } }

        // Spain: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Spain
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Spain
        [DisplayName("Spain")]
        public virtual bool Spain { get { return GetNonNullableValue<bool>((int)Column.Spain); } set { /* Data are read-only */ } }

        // Sweden: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Sweden
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Sweden
        [DisplayName("Sweden")]
        public virtual bool Sweden { get { return GetNonNullableValue<bool>((int)Column.Sweden); } set { /* Data are read-only */ } }

        // Switzerland: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Switzerland
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Switzerland
        [DisplayName("Switzerland")]
        public virtual bool Switzerland { get { return GetNonNullableValue<bool>((int)Column.Switzerland); } set { /* Data are read-only */ } }

        // Turkey: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Turkey
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Turkey
        [DisplayName("Turkey")]
        public virtual bool Turkey { get { return GetNonNullableValue<bool>((int)Column.Turkey); } set { /* Data are read-only */ } }

        // UAE: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: UAE
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area UAE
        [DisplayName("UAE")]
        public virtual bool UAE { get { return GetNonNullableValue<bool>((int)Column.UAE); } set { /* Data are read-only */ } }

        // UAE_Cyprus: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: UAE_Cyprus
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area UAE_Cyprus
        [DisplayName("UAE_Cyprus")]
        public virtual bool UAE_Cyprus { get { return GetNonNullableValue<bool>((int)Column.UAE_Cyprus); } set { /* Data are read-only */ } }

        // UK: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: UK
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area UK
        [DisplayName("UK")]
        public virtual bool UK { get { return GetNonNullableValue<bool>((int)Column.UK); } set { /* Data are read-only */ } }

        // USA: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: USA
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area USA
        [DisplayName("USA")]
        public virtual bool USA { get { return GetNonNullableValue<bool>((int)Column.USA); } set { /* Data are read-only */ } }

        // DE: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: DE
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for language DE
        [DisplayName("DE")]
        public virtual bool DE { get { return GetNonNullableValue<bool>((int)Column.DE); } set { /* Data are read-only */ } }

        // EN: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: EN
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for language EN
        [DisplayName("EN")]
        public virtual bool EN { get { return GetNonNullableValue<bool>((int)Column.EN); } set { /* Data are read-only */ } }

        // FR: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: FR
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for language FR
        [DisplayName("FR")]
        public virtual bool FR { get { return GetNonNullableValue<bool>((int)Column.FR); } set { /* Data are read-only */ } }

        // Norway: not null & default value = false
        // Table DB: ET1_DefaultOrdercode
        // Column DB: Norway
        // Column Type: bit
        // Column Length: 1
        // Column Description: 1 = available for market area Norway
        [DisplayName("Norway")]
        public virtual bool Norway { get { return GetNonNullableValue<bool>((int)Column.Norway); } set { /* Data are read-only */ } }

        /// <summary>
        /// Selects all 57 enum names in value order, from Serie through Norway, from
        /// [dbo].[DefaultOrdercode]. Each name must be an existing column of that table, or the
        /// whole query fails.
        /// </summary>
        private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[DefaultOrdercode]";

        /// <summary>
        /// Member values are reader column indexes, Serie 0 through Norway 56. The getters and the
        /// SELECT list are both derived from this enum. Any rename or reordering therefore changes
        /// the query and the indexes together.
        /// </summary>
        public enum Column  // enum used by views 'Legacy_*', leave unchanged (own enums are generated)
        {
            /// <summary>
            /// Must stay 0, because the first selected column has reader index 0.
            /// </summary>
            Serie = 0,
            DefaultOrdercode,
            SerieAlias,
            /// <summary>
            /// Neither Get nor GetByKey filters on this column, so rows with Valid = false are
            /// returned as well.
            /// </summary>
            Valid,
            Flags,
            Tooltips,
            OptionFlags,
            GeometrieCode,
            Productgroup,
            /// <summary>
            /// APO is index 9 and the first of 48 bool columns that run to Norway at 56.
            /// </summary>
            APO,
            /// <summary>
            /// Market-area flags start here at 10 and run through USA at 52. Norway at 56 is the
            /// exception, after the language flags.
            /// </summary>
            Australia,
            Austria,
            /// <summary>
            /// The Austria_ sub-areas occupy 12 to 23. Each is its own column, read independently
            /// of the Austria flag at 11.
            /// </summary>
            Austria_Albania,
            Austria_BosniaHerigowia,
            Austria_Bulgaria,
            Austria_Croatia,
            Austria_CzechRepublic,
            Austria_Macedonia,
            Austria_Hungary,
            Austria_Romania,
            Austria_Poland,
            Austria_Serbia,
            Austria_Slovakia,
            Austria_Slovenia,
            Baltikum,
            Belgium,
            Brazil,
            China,
            CIS,
            Denmark,
            Egypt,
            Finland,
            France,
            Germany,
            Greece,
            Iceland,
            India,
            Israel,
            Italy,
            Malta,
            Netherlands,
            Pakistan,
            Portugal,
            Russia,
            SouthAfrica,
            Spain,
            Sweden,
            Switzerland,
            Turkey,
            UAE,
            UAE_Cyprus,
            UK,
            USA,
            /// <summary>
            /// The language flags DE, EN and FR occupy 53 to 55. They sit between USA (52) and the
            /// market area Norway (56), so the market-area flags do not form one contiguous range
            /// of values.
            /// </summary>
            DE,
            EN,
            FR,
            /// <summary>
            /// Last member. A member appended after it keeps every existing index unchanged. One
            /// inserted earlier shifts all later ones, e.g. a new member before DE would move
            /// Norway from 56 to 57.
            /// </summary>
            Norway
        }

        internal static DataCollection<Legacy_DefaultOrdercodeLegacy> GetList(DbConnection cn)
        {
            // No filter and no ORDER BY, so every row is returned, rows with Valid = false
            // included, in the order the database yields.
            return new DataCollection<Legacy_DefaultOrdercodeLegacy>(sql, cn);
        }

        internal static DataCollection<Legacy_DefaultOrdercodeLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // Appended with no separator, so ToQuery must supply its own leading space and WHERE;
            // a null condition throws.
            string query = sql + whereCondition.ToQuery();
            return new DataCollection<Legacy_DefaultOrdercodeLegacy>(query, cn);
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public Legacy_DefaultOrdercodeLegacy() : base() { }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public Legacy_DefaultOrdercodeLegacy(System.Data.IDataReader rdr) : base(rdr) { }

        /// <summary>
        /// Unlike the other lookups, this one is public and never throws for a missing series.
        /// </summary>
        public static Legacy_DefaultOrdercodeLegacy Get(string serie, DbConnection cn)
        {
            // Matches Serie alone. When a series has several order codes, the result is whichever
            // row the database yields first, since the query has no ORDER BY. Returns null when no
            // row has this series.
            return GetList(new EqualCondition(Column.Serie, serie), cn).FirstOrDefault();
        }

        internal static Legacy_DefaultOrdercodeLegacy GetByKey(string serie, string defaultOrdercode, DbConnection cn)
        {
            // The key is the pair of series and order code. First throws InvalidOperationException
            // when no row has both values.
            return GetList((new AndCondition(new List<IWhereCondition> { (new EqualCondition(Column.Serie, serie)), (new EqualCondition(Column.DefaultOrdercode, defaultOrdercode)) }.ToArray())), cn).First();
        }
    }
}
