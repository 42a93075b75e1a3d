/*
 * Maps rows of the [XCube_DataCompilation] table to typed properties that can be read but not
 * changed. A static query selects every member of the nested Column enum as a column, in
 * declaration order. Each property getter can then fetch its value by that member's integer
 * position. The two internal GetList overloads pass that query, with or without a condition's
 * ToQuery() text appended, to DataCollection<XCube_DataCompilationLegacy> together with a
 * connection. Each getter calls one of four base-class accessors, picked by whether the property
 * is a string, a plain value type or a nullable one; setters accept a value but keep nothing.
 */
using System;
using System.Data;
using System.Linq;
using System.ComponentModel;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Derives from DataCollectionItem, which supplies the index-based accessors every getter here
    /// calls and receives the data reader in the second constructor. The class declares no instance
    /// fields of its own, so all per-row state lives in the base.
    /// </summary>
    public class XCube_DataCompilationLegacy : DataCollectionItem
    {
        /// <summary>
        /// Enum.GetNames returns the Column names sorted by their underlying values, which here are
        /// the implicit 0 to 139 in declaration order. The text therefore reads "select TypFilter,
        /// Menge, Filterklasse, ..., ErhitzerSpannung from [XCube_DataCompilation]", and each
        /// name's position in the select list equals its enum value. It is built once, when the
        /// type is initialized, and both GetList overloads share it. Adding, removing or reordering
        /// a Column member changes this query and shifts every later index, and every name must
        /// exist verbatim as a column of the table.
        /// </summary>
        static string sql = String.Format("select {0} from [XCube_DataCompilation]",
                                              String.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Hidden from code completion by EditorBrowsableState.Never, but still public and
        /// callable. Nothing is loaded here, so what the getters return on such an instance depends
        /// entirely on the base class's parameterless setup.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public XCube_DataCompilationLegacy(){
        }

        /// <summary>
        /// Hands the reader straight to the base constructor; no column is read in this class at
        /// construction time. The getters later ask the base for values by Column ordinals, and
        /// those ordinals line up with a reader produced from the sql text above, whose select list
        /// follows the enum order.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public XCube_DataCompilationLegacy(System.Data.IDataReader rdr) : base(rdr){
        }

        /// <summary>
        /// DisplayName, from System.ComponentModel, gives the label that attribute-aware consumers
        /// such as property grids or binding tools show; throughout this class the label text
        /// equals the property name.
        /// </summary>
        [DisplayName("TypFilter")]
        public virtual string TypFilter {
            get {
                // Casting Column.TypFilter to int gives 0, the first entry of the select list, and
                // GetStringValue reads that position; most string properties here go through this
                // same accessor.
                return GetStringValue((int)Column.TypFilter);
            }
            // The setter body is empty: an assignment compiles and runs, but the value is dropped
            // and the next get returns the loaded row value again. Every setter in this class
            // behaves this way.
            set {
            }
        }

        [DisplayName("Menge")]
        public virtual string Menge {
            get {
                // Typed as string and read at index 1; any numeric use of the value is left to the
                // caller, who must parse it.
                return GetStringValue((int)Column.Menge);
            }
            set {
            }
        }

        [DisplayName("Filterklasse")]
        public virtual string Filterklasse {
            get {
                // Index 2, read like the other GetStringValue properties.
                return GetStringValue((int)Column.Filterklasse);
            }
            set {
            }
        }

        [DisplayName("DruckverlustFilter")]
        public virtual Int32 DruckverlustFilter
        {
            get
            {
                // Index 3. GetNonNullableValue<Int32> yields a plain Int32, so this property
                // cannot report a missing value through its type; what happens for a database NULL
                // is decided inside the base accessor.
                return GetNonNullableValue<Int32>((int)Column.DruckverlustFilter);
            }
            set
            {
            }
        }

        /// <summary>
        /// Declared virtual like every property in this class, so a derived class may override the
        /// getter and replace the indexed read.
        /// </summary>
        [DisplayName("Auslegungsdruckverlust")]
        public virtual Int32 Auslegungsdruckverlust
        {
            get
            {
                // Index 4, the second Int32 column, read the same way as DruckverlustFilter.
                return GetNonNullableValue<Int32>((int)Column.Auslegungsdruckverlust);
            }
            set
            {
            }
        }

        [DisplayName("TypGehaeuse")]
        public virtual string TypGehaeuse {
            get {
                // Index 5. Note the spelling "Gehaeuse" here, unlike the "Gehause" used by the
                // AGehause and AFL_Gehause members further down; the query sends each name
                // unchanged, so each must match the table exactly.
                return GetStringValue((int)Column.TypGehaeuse);
            }
            set {
            }
        }

        [DisplayName("Nennluftvolumenstrom")]
        public virtual Decimal Nennluftvolumenstrom
        {
            get
            {
                // Index 6, the first Decimal property. The type argument is chosen per property:
                // Decimal for this one, Int32 for the dimensions below and Double for the area and
                // band values further down.
                return GetNonNullableValue<Decimal>((int)Column.Nennluftvolumenstrom);
            }
            set
            {
            }
        }

        [DisplayName("Laenge")]
        public virtual Int32 Laenge
        {
            get
            {
                // Laenge, Tiefe and Hoehe occupy indexes 7, 8 and 9 and are read identically as
                // non-nullable Int32.
                return GetNonNullableValue<Int32>((int)Column.Laenge);
            }
            set
            {
            }
        }

        [DisplayName("Tiefe")]
        public virtual Int32 Tiefe
        {
            get
            {
                return GetNonNullableValue<Int32>((int)Column.Tiefe);
            }
            set
            {
            }
        }

        [DisplayName("Hoehe")]
        public virtual Int32 Hoehe
        {
            get
            {
                // Hoehe is index 9, directly before LichteTiefe at 10.
                return GetNonNullableValue<Int32>((int)Column.Hoehe);
            }
            set
            {
            }
        }

        [DisplayName("LichteTiefe")]
        public virtual Int32 LichteTiefe
        {
            get
            {
                // LichteTiefe is index 10 and LichteHoehe 11; both follow the same non-nullable
                // Int32 pattern as the outer dimensions above.
                return GetNonNullableValue<Int32>((int)Column.LichteTiefe);
            }
            set
            {
            }
        }

        [DisplayName("LichteHoehe")]
        public virtual Int32 LichteHoehe
        {
            get
            {
                return GetNonNullableValue<Int32>((int)Column.LichteHoehe);
            }
            set
            {
            }
        }

        [DisplayName("Luftgeschwindigkeit")]
        public virtual Decimal Luftgeschwindigkeit
        {
            get
            {
                // Index 12, a non-nullable Decimal.
                return GetNonNullableValue<Decimal>((int)Column.Luftgeschwindigkeit);
            }
            set
            {
            }
        }

        [DisplayName("Gewicht")]
        public virtual Int32 Gewicht
        {
            get
            {
                // Index 13, a non-nullable Int32.
                return GetNonNullableValue<Int32>((int)Column.Gewicht);
            }
            set
            {
            }
        }

        [DisplayName("StaticEfficiencyOperatingPoint")]
        public virtual Decimal StaticEfficiencyOperatingPoint
        {
            get
            {
                // StaticEfficiencyOperatingPoint is index 14 and StaticEfficiencyEU327 is 15; both
                // are read as non-nullable Decimal.
                return GetNonNullableValue<Decimal>((int)Column.StaticEfficiencyOperatingPoint);
            }
            set
            {
            }
        }

        [DisplayName("StaticEfficiencyEU327")]
        public virtual Decimal StaticEfficiencyEU327
        {
            get
            {
                return GetNonNullableValue<Decimal>((int)Column.StaticEfficiencyEU327);
            }
            set
            {
            }
        }

        [DisplayName("TypKlappe")]
        public virtual string TypKlappe {
            get {
                // Index 16; TypKlappe, Material at 17, TypVentilator at 20 and TypWRG at 31 all
                // read through GetStringValue.
                return GetStringValue((int)Column.TypKlappe);
            }
            set {
            }
        }

        [DisplayName("Material")]
        public virtual string Material {
            get {
                return GetStringValue((int)Column.Material);
            }
            set {
            }
        }

        [DisplayName("Dichtheitsklasse")]
        public virtual Int32 Dichtheitsklasse
        {
            get
            {
                // Index 18, stored and returned as a non-nullable Int32.
                return GetNonNullableValue<Int32>((int)Column.Dichtheitsklasse);
            }
            set
            {
            }
        }

        [DisplayName("DruckverlustKlappe")]
        public virtual Int32 DruckverlustKlappe
        {
            get
            {
                // Index 19. The two pressure columns, DruckverlustFilter at 3 and this one, share
                // the Int32 type and accessor.
                return GetNonNullableValue<Int32>((int)Column.DruckverlustKlappe);
            }
            set
            {
            }
        }

        [DisplayName("TypVentilator")]
        public virtual string TypVentilator {
            get {
                // Index 20.
                return GetStringValue((int)Column.TypVentilator);
            }
            set {
            }
        }

        [DisplayName("Nennleistung")]
        public virtual Int32 Nennleistung
        {
            get
            {
                // Index 21, a non-nullable Int32. Nennstrom, next, is read as Decimal instead.
                return GetNonNullableValue<Int32>((int)Column.Nennleistung);
            }
            set
            {
            }
        }

        [DisplayName("Nennstrom")]
        public virtual Decimal Nennstrom
        {
            get
            {
                // Index 22, the last column before the numbered ranges begin.
                return GetNonNullableValue<Decimal>((int)Column.Nennstrom);
            }
            set
            {
            }
        }

        /// <summary>
        /// V1_min through V4_max take indexes 23 to 30 in min/max pairs, so V1_min is 23 and V4_max
        /// is 30. Within each pair the max sits at its min plus one.
        /// </summary>
        [DisplayName("V1_min")]
        public virtual Decimal V1_min
        {
            get
            {
                // No code here compares a pair's min with its max; each value is returned as
                // stored.
                return GetNonNullableValue<Decimal>((int)Column.V1_min);
            }
            set
            {
            }
        }

        [DisplayName("V1_max")]
        public virtual Decimal V1_max
        {
            get
            {
                return GetNonNullableValue<Decimal>((int)Column.V1_max);
            }
            set
            {
            }
        }

        [DisplayName("V2_min")]
        public virtual Decimal V2_min
        {
            get
            {
                // V2_min is 25 and V2_max 26.
                return GetNonNullableValue<Decimal>((int)Column.V2_min);
            }
            set
            {
            }
        }

        [DisplayName("V2_max")]
        public virtual Decimal V2_max
        {
            get
            {
                return GetNonNullableValue<Decimal>((int)Column.V2_max);
            }
            set
            {
            }
        }

        [DisplayName("V3_min")]
        public virtual Decimal V3_min
        {
            get
            {
                // V3_min is 27 and V3_max 28.
                return GetNonNullableValue<Decimal>((int)Column.V3_min);
            }
            set
            {
            }
        }

        [DisplayName("V3_max")]
        public virtual Decimal V3_max
        {
            get
            {
                return GetNonNullableValue<Decimal>((int)Column.V3_max);
            }
            set
            {
            }
        }

        [DisplayName("V4_min")]
        public virtual Decimal V4_min
        {
            get
            {
                // V4_min is 29 and V4_max 30, the end of the first run of ranges.
                return GetNonNullableValue<Decimal>((int)Column.V4_min);
            }
            set
            {
            }
        }

        [DisplayName("V4_max")]
        public virtual Decimal V4_max
        {
            get
            {
                return GetNonNullableValue<Decimal>((int)Column.V4_max);
            }
            set
            {
            }
        }

        [DisplayName("TypWRG")]
        public virtual string TypWRG {
            get {
                // Index 31, between the range columns and the WRG group.
                return GetStringValue((int)Column.TypWRG);
            }
            set {
            }
        }

        /// <summary>
        /// Uses GetNullOrStringValue instead of GetStringValue; only this property and
        /// ErhitzerSpannung do so. That keeps their null handling apart from the other string
        /// properties, and what each accessor returns for a database NULL is defined in the base.
        /// </summary>
        [DisplayName("Ausfuehrung")]
        public virtual string Ausfuehrung {
            get {
                // Index 32.
                return GetNullOrStringValue((int)Column.Ausfuehrung);
            }
            set {
            }
        }

        /// <summary>
        /// The first nullable property: GetNullableValue&lt;Int32&gt; returns Int32?, so unlike its
        /// Int32 neighbours it can hand callers null. Check HasValue before reading .Value, which
        /// throws InvalidOperationException when empty.
        /// </summary>
        [DisplayName("Raddurchmesser")]
        public virtual Int32? Raddurchmesser
        {
            get
            {
                // Index 33.
                return GetNullableValue<Int32>((int)Column.Raddurchmesser);
            }
            set
            {
            }
        }

        [DisplayName("WRGBreite")]
        public virtual Int32 WRGBreite
        {
            get
            {
                // WRGBreite, WRGHoehe and WRGTiefe are indexes 34, 35 and 36, all non-nullable
                // Int32.
                return GetNonNullableValue<Int32>((int)Column.WRGBreite);
            }
            set
            {
            }
        }

        [DisplayName("WRGHoehe")]
        public virtual Int32 WRGHoehe
        {
            get
            {
                return GetNonNullableValue<Int32>((int)Column.WRGHoehe);
            }
            set
            {
            }
        }

        [DisplayName("WRGTiefe")]
        public virtual Int32 WRGTiefe
        {
            get
            {
                return GetNonNullableValue<Int32>((int)Column.WRGTiefe);
            }
            set
            {
            }
        }

        /// <summary>
        /// Index 37. It sits among the WRG dimensions, but unlike WRGBreite, WRGHoehe and WRGTiefe
        /// it is nullable, so callers must handle null.
        /// </summary>
        [DisplayName("Paketbreite")]
        public virtual Int32? Paketbreite
        {
            get
            {
                return GetNullableValue<Int32>((int)Column.Paketbreite);
            }
            set
            {
            }
        }

        [DisplayName("WRGArt")]
        public virtual string WRGArt {
            get {
                // Index 38, a GetStringValue read.
                return GetStringValue((int)Column.WRGArt);
            }
            set {
            }
        }

        /// <summary>
        /// V_min and V_max come at indexes 39 and 40, between WRGArt and V5_min. The numbered
        /// ranges are therefore not contiguous in the enum: V4_max is 30 but V5_min is 41.
        /// </summary>
        [DisplayName("V_min")]
        public virtual Decimal V_min
        {
            get
            {
                return GetNonNullableValue<Decimal>((int)Column.V_min);
            }
            set
            {
            }
        }

        [DisplayName("V_max")]
        public virtual Decimal V_max
        {
            get
            {
                return GetNonNullableValue<Decimal>((int)Column.V_max);
            }
            set
            {
            }
        }

        [DisplayName("V5_min")]
        public virtual Decimal V5_min
        {
            get
            {
                // V5_min is 41; from here each further pair adds two, so V6_min is 43, V7_min 45
                // and V8_min 47.
                return GetNonNullableValue<Decimal>((int)Column.V5_min);
            }
            set
            {
            }
        }

        [DisplayName("V5_max")]
        public virtual Decimal V5_max
        {
            get
            {
                return GetNonNullableValue<Decimal>((int)Column.V5_max);
            }
            set
            {
            }
        }

        [DisplayName("V6_min")]
        public virtual Decimal V6_min
        {
            get
            {
                return GetNonNullableValue<Decimal>((int)Column.V6_min);
            }
            set
            {
            }
        }

        [DisplayName("V6_max")]
        public virtual Decimal V6_max
        {
            get
            {
                // V6_max is index 44.
                return GetNonNullableValue<Decimal>((int)Column.V6_max);
            }
            set
            {
            }
        }

        [DisplayName("V7_min")]
        public virtual Decimal V7_min
        {
            get
            {
                return GetNonNullableValue<Decimal>((int)Column.V7_min);
            }
            set
            {
            }
        }

        [DisplayName("V7_max")]
        public virtual Decimal V7_max
        {
            get
            {
                // V7_max is index 46.
                return GetNonNullableValue<Decimal>((int)Column.V7_max);
            }
            set
            {
            }
        }

        [DisplayName("V8_min")]
        public virtual Decimal V8_min
        {
            get
            {
                return GetNonNullableValue<Decimal>((int)Column.V8_min);
            }
            set
            {
            }
        }

        [DisplayName("V8_max")]
        public virtual Decimal V8_max
        {
            get
            {
                // V8_max is index 48.
                return GetNonNullableValue<Decimal>((int)Column.V8_max);
            }
            set
            {
            }
        }

        /// <summary>
        /// V9_min, index 49, is the last range column; Filterflaeche follows directly at 50.
        /// </summary>
        [DisplayName("V9_min")]
        public virtual Decimal V9_min
        {
            get
            {
                return GetNonNullableValue<Decimal>((int)Column.V9_min);
            }
            set
            {
            }
        }

        /// <summary>
        /// Index 50, the only non-nullable Double property; the rest of the Double values further
        /// down are nullable.
        /// </summary>
        [DisplayName("Filterflaeche")]
        public virtual Double Filterflaeche
        {
            get
            {
                return GetNonNullableValue<Double>((int)Column.Filterflaeche);
            }
            set
            {
            }
        }

        [DisplayName("Filteranzahl")]
        public virtual string Filteranzahl {
            get {
                // Index 51. Typed as string, although Menge is also a string; any numeric parsing
                // is left to callers.
                return GetStringValue((int)Column.Filteranzahl);
            }
            set {
            }
        }

        [DisplayName("Nennspannung")]
        public virtual string Nennspannung {
            get {
                // Index 52, read with GetStringValue, whereas ErhitzerSpannung uses
                // GetNullOrStringValue.
                return GetStringValue((int)Column.Nennspannung);
            }
            set {
            }
        }

        /// <summary>
        /// Opens the first of eight blocks with one shared layout: an Int32? Id followed by eight
        /// Double? values suffixed Fr63, Fr125, Fr250, Fr500, Fr1000, Fr2000, Fr4000 and Fr8000. In
        /// this block the Id is 53 and the values are 54 to 61. Each block is nine wide, so later
        /// blocks start at 62, 71, 80, 89, 98, 119 and 128.
        /// </summary>
        [DisplayName("AFilterDeId")]
        public virtual Int32? AFilterDeId
        {
            get
            {
                return GetNullableValue<Int32>((int)Column.AFilterDeId);
            }
            set
            {
            }
        }

        [DisplayName("AFilterDeFr63")]
        public virtual Double? AFilterDeFr63
        {
            get
            {
                // Every band value in these blocks is a Double? read through
                // GetNullableValue<Double>, so each band can be null on its own, apart from the
                // block's Id and the other bands.
                return GetNullableValue<Double>((int)Column.AFilterDeFr63);
            }
            set
            {
            }
        }

        [DisplayName("AFilterDeFr125")]
        public virtual Double? AFilterDeFr125
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFilterDeFr125);
            }
            set
            {
            }
        }

        [DisplayName("AFilterDeFr250")]
        public virtual Double? AFilterDeFr250
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFilterDeFr250);
            }
            set
            {
            }
        }

        [DisplayName("AFilterDeFr500")]
        public virtual Double? AFilterDeFr500
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFilterDeFr500);
            }
            set
            {
            }
        }

        [DisplayName("AFilterDeFr1000")]
        public virtual Double? AFilterDeFr1000
        {
            get
            {
                // Index = block start + 1 + band position, counting from zero. Fr1000 is the fifth
                // band, so 53 + 1 + 4 = 58.
                return GetNullableValue<Double>((int)Column.AFilterDeFr1000);
            }
            set
            {
            }
        }

        [DisplayName("AFilterDeFr2000")]
        public virtual Double? AFilterDeFr2000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFilterDeFr2000);
            }
            set
            {
            }
        }

        [DisplayName("AFilterDeFr4000")]
        public virtual Double? AFilterDeFr4000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFilterDeFr4000);
            }
            set
            {
            }
        }

        [DisplayName("AFilterDeFr8000")]
        public virtual Double? AFilterDeFr8000
        {
            get
            {
                // Index 61, the last band of the AFilterDe block.
                return GetNullableValue<Double>((int)Column.AFilterDeFr8000);
            }
            set
            {
            }
        }

        /// <summary>
        /// Second block: the Id is 62 and the bands are 63 to 70.
        /// </summary>
        [DisplayName("AFilterLwId")]
        public virtual Int32? AFilterLwId
        {
            get
            {
                return GetNullableValue<Int32>((int)Column.AFilterLwId);
            }
            set
            {
            }
        }

        [DisplayName("AFilterLwFr63")]
        public virtual Double? AFilterLwFr63
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFilterLwFr63);
            }
            set
            {
            }
        }

        [DisplayName("AFilterLwFr125")]
        public virtual Double? AFilterLwFr125
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFilterLwFr125);
            }
            set
            {
            }
        }

        [DisplayName("AFilterLwFr250")]
        public virtual Double? AFilterLwFr250
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFilterLwFr250);
            }
            set
            {
            }
        }

        [DisplayName("AFilterLwFr500")]
        public virtual Double? AFilterLwFr500
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFilterLwFr500);
            }
            set
            {
            }
        }

        [DisplayName("AFilterLwFr1000")]
        public virtual Double? AFilterLwFr1000
        {
            get
            {
                // 62 + 1 + 4 = 67.
                return GetNullableValue<Double>((int)Column.AFilterLwFr1000);
            }
            set
            {
            }
        }

        [DisplayName("AFilterLwFr2000")]
        public virtual Double? AFilterLwFr2000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFilterLwFr2000);
            }
            set
            {
            }
        }

        [DisplayName("AFilterLwFr4000")]
        public virtual Double? AFilterLwFr4000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFilterLwFr4000);
            }
            set
            {
            }
        }

        [DisplayName("AFilterLwFr8000")]
        public virtual Double? AFilterLwFr8000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFilterLwFr8000);
            }
            set
            {
            }
        }

        /// <summary>
        /// Third block, starting at 71. The name uses "Gehause", and the table column must be
        /// spelled the same way because the select list is built from this enum name.
        /// </summary>
        [DisplayName("AGehauseDeId")]
        public virtual Int32? AGehauseDeId
        {
            get
            {
                return GetNullableValue<Int32>((int)Column.AGehauseDeId);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseDeFr63")]
        public virtual Double? AGehauseDeFr63
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AGehauseDeFr63);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseDeFr125")]
        public virtual Double? AGehauseDeFr125
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AGehauseDeFr125);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseDeFr250")]
        public virtual Double? AGehauseDeFr250
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AGehauseDeFr250);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseDeFr500")]
        public virtual Double? AGehauseDeFr500
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AGehauseDeFr500);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseDeFr1000")]
        public virtual Double? AGehauseDeFr1000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AGehauseDeFr1000);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseDeFr2000")]
        public virtual Double? AGehauseDeFr2000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AGehauseDeFr2000);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseDeFr4000")]
        public virtual Double? AGehauseDeFr4000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AGehauseDeFr4000);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseDeFr8000")]
        public virtual Double? AGehauseDeFr8000
        {
            get
            {
                // Index 79, closing the AGehauseDe block.
                return GetNullableValue<Double>((int)Column.AGehauseDeFr8000);
            }
            set
            {
            }
        }

        /// <summary>
        /// Fourth block: the Id is 80 and the bands are 81 to 88.
        /// </summary>
        [DisplayName("AGehauseLwId")]
        public virtual Int32? AGehauseLwId
        {
            get
            {
                return GetNullableValue<Int32>((int)Column.AGehauseLwId);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseLwFr63")]
        public virtual Double? AGehauseLwFr63
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AGehauseLwFr63);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseLwFr125")]
        public virtual Double? AGehauseLwFr125
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AGehauseLwFr125);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseLwFr250")]
        public virtual Double? AGehauseLwFr250
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AGehauseLwFr250);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseLwFr500")]
        public virtual Double? AGehauseLwFr500
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AGehauseLwFr500);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseLwFr1000")]
        public virtual Double? AGehauseLwFr1000
        {
            get
            {
                // 80 + 1 + 4 = 85.
                return GetNullableValue<Double>((int)Column.AGehauseLwFr1000);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseLwFr2000")]
        public virtual Double? AGehauseLwFr2000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AGehauseLwFr2000);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseLwFr4000")]
        public virtual Double? AGehauseLwFr4000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AGehauseLwFr4000);
            }
            set
            {
            }
        }

        [DisplayName("AGehauseLwFr8000")]
        public virtual Double? AGehauseLwFr8000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AGehauseLwFr8000);
            }
            set
            {
            }
        }

        /// <summary>
        /// Fifth block: the Id is 89 and the bands are 90 to 97.
        /// </summary>
        [DisplayName("AVentilatorDeId")]
        public virtual Int32? AVentilatorDeId
        {
            get
            {
                return GetNullableValue<Int32>((int)Column.AVentilatorDeId);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorDeFr63")]
        public virtual Double? AVentilatorDeFr63
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AVentilatorDeFr63);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorDeFr125")]
        public virtual Double? AVentilatorDeFr125
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AVentilatorDeFr125);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorDeFr250")]
        public virtual Double? AVentilatorDeFr250
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AVentilatorDeFr250);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorDeFr500")]
        public virtual Double? AVentilatorDeFr500
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AVentilatorDeFr500);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorDeFr1000")]
        public virtual Double? AVentilatorDeFr1000
        {
            get
            {
                // 89 + 1 + 4 = 94.
                return GetNullableValue<Double>((int)Column.AVentilatorDeFr1000);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorDeFr2000")]
        public virtual Double? AVentilatorDeFr2000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AVentilatorDeFr2000);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorDeFr4000")]
        public virtual Double? AVentilatorDeFr4000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AVentilatorDeFr4000);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorDeFr8000")]
        public virtual Double? AVentilatorDeFr8000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AVentilatorDeFr8000);
            }
            set
            {
            }
        }

        /// <summary>
        /// Sixth block: the Id is 98 and the bands are 99 to 106, where the nine-wide pattern
        /// pauses for the AFL_ group.
        /// </summary>
        [DisplayName("AVentilatorLwId")]
        public virtual Int32? AVentilatorLwId
        {
            get
            {
                return GetNullableValue<Int32>((int)Column.AVentilatorLwId);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorLwFr63")]
        public virtual Double? AVentilatorLwFr63
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AVentilatorLwFr63);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorLwFr125")]
        public virtual Double? AVentilatorLwFr125
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AVentilatorLwFr125);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorLwFr250")]
        public virtual Double? AVentilatorLwFr250
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AVentilatorLwFr250);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorLwFr500")]
        public virtual Double? AVentilatorLwFr500
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AVentilatorLwFr500);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorLwFr1000")]
        public virtual Double? AVentilatorLwFr1000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AVentilatorLwFr1000);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorLwFr2000")]
        public virtual Double? AVentilatorLwFr2000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AVentilatorLwFr2000);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorLwFr4000")]
        public virtual Double? AVentilatorLwFr4000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AVentilatorLwFr4000);
            }
            set
            {
            }
        }

        [DisplayName("AVentilatorLwFr8000")]
        public virtual Double? AVentilatorLwFr8000
        {
            get
            {
                // Index 106, the last band before the layout changes.
                return GetNullableValue<Double>((int)Column.AVentilatorLwFr8000);
            }
            set
            {
            }
        }

        /// <summary>
        /// The AFL_ group uses a different layout: four triples of Id, Quer and Oberflaeche for
        /// Filter, Gehause, Ventilator and Kammer at indexes 107 to 118, each member nullable. The
        /// Id is Int32? and the two measures are Double?.
        /// </summary>
        [DisplayName("AFL_FilterId")]
        public virtual Int32? AFL_FilterId
        {
            get
            {
                return GetNullableValue<Int32>((int)Column.AFL_FilterId);
            }
            set
            {
            }
        }

        [DisplayName("AFL_FilterQuer")]
        public virtual Double? AFL_FilterQuer
        {
            get
            {
                // Index 108; AFL_FilterOberflaeche follows at 109.
                return GetNullableValue<Double>((int)Column.AFL_FilterQuer);
            }
            set
            {
            }
        }

        [DisplayName("AFL_FilterOberflaeche")]
        public virtual Double? AFL_FilterOberflaeche
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFL_FilterOberflaeche);
            }
            set
            {
            }
        }

        [DisplayName("AFL_GehauseId")]
        public virtual Int32? AFL_GehauseId
        {
            get
            {
                // Second triple: the Id is 110, Quer 111 and Oberflaeche 112.
                return GetNullableValue<Int32>((int)Column.AFL_GehauseId);
            }
            set
            {
            }
        }

        [DisplayName("AFL_GehauseQuer")]
        public virtual Double? AFL_GehauseQuer
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFL_GehauseQuer);
            }
            set
            {
            }
        }

        [DisplayName("AFL_GehauseOberflaeche")]
        public virtual Double? AFL_GehauseOberflaeche
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFL_GehauseOberflaeche);
            }
            set
            {
            }
        }

        [DisplayName("AFL_VentilatorId")]
        public virtual Int32? AFL_VentilatorId
        {
            get
            {
                // Third triple: 113, 114 and 115.
                return GetNullableValue<Int32>((int)Column.AFL_VentilatorId);
            }
            set
            {
            }
        }

        [DisplayName("AFL_VentilatorQuer")]
        public virtual Double? AFL_VentilatorQuer
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFL_VentilatorQuer);
            }
            set
            {
            }
        }

        [DisplayName("AFL_VentilatorOberflaeche")]
        public virtual Double? AFL_VentilatorOberflaeche
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFL_VentilatorOberflaeche);
            }
            set
            {
            }
        }

        [DisplayName("AFL_KammerId")]
        public virtual Int32? AFL_KammerId
        {
            get
            {
                // Last triple: AFL_KammerId is 116, Quer 117 and Oberflaeche 118.
                return GetNullableValue<Int32>((int)Column.AFL_KammerId);
            }
            set
            {
            }
        }

        [DisplayName("AFL_KammerQuer")]
        public virtual Double? AFL_KammerQuer
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFL_KammerQuer);
            }
            set
            {
            }
        }

        [DisplayName("AFL_KammerOberflaeche")]
        public virtual Double? AFL_KammerOberflaeche
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AFL_KammerOberflaeche);
            }
            set
            {
            }
        }

        /// <summary>
        /// In the Kammer blocks Lw comes before De, the reverse of the Filter, Gehause and
        /// Ventilator blocks. AKammerLwId is 119 and AKammerDeId is 128, so code that computes an
        /// index from the block pattern must follow this order.
        /// </summary>
        [DisplayName("AKammerLwId")]
        public virtual Int32? AKammerLwId
        {
            get
            {
                return GetNullableValue<Int32>((int)Column.AKammerLwId);
            }
            set
            {
            }
        }

        [DisplayName("AKammerLwFr63")]
        public virtual Double? AKammerLwFr63
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AKammerLwFr63);
            }
            set
            {
            }
        }

        [DisplayName("AKammerLwFr125")]
        public virtual Double? AKammerLwFr125
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AKammerLwFr125);
            }
            set
            {
            }
        }

        [DisplayName("AKammerLwFr250")]
        public virtual Double? AKammerLwFr250
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AKammerLwFr250);
            }
            set
            {
            }
        }

        [DisplayName("AKammerLwFr500")]
        public virtual Double? AKammerLwFr500
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AKammerLwFr500);
            }
            set
            {
            }
        }

        [DisplayName("AKammerLwFr1000")]
        public virtual Double? AKammerLwFr1000
        {
            get
            {
                // 119 + 1 + 4 = 124.
                return GetNullableValue<Double>((int)Column.AKammerLwFr1000);
            }
            set
            {
            }
        }

        [DisplayName("AKammerLwFr2000")]
        public virtual Double? AKammerLwFr2000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AKammerLwFr2000);
            }
            set
            {
            }
        }

        [DisplayName("AKammerLwFr4000")]
        public virtual Double? AKammerLwFr4000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AKammerLwFr4000);
            }
            set
            {
            }
        }

        [DisplayName("AKammerLwFr8000")]
        public virtual Double? AKammerLwFr8000
        {
            get
            {
                // Index 127, the last band of the AKammerLw block.
                return GetNullableValue<Double>((int)Column.AKammerLwFr8000);
            }
            set
            {
            }
        }

        [DisplayName("AKammerDeId")]
        public virtual Int32? AKammerDeId
        {
            get
            {
                // Index 128, the start of the last nine-wide block; its bands run from 129 to 136.
                return GetNullableValue<Int32>((int)Column.AKammerDeId);
            }
            set
            {
            }
        }

        [DisplayName("AKammerDeFr63")]
        public virtual Double? AKammerDeFr63
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AKammerDeFr63);
            }
            set
            {
            }
        }

        [DisplayName("AKammerDeFr125")]
        public virtual Double? AKammerDeFr125
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AKammerDeFr125);
            }
            set
            {
            }
        }

        [DisplayName("AKammerDeFr250")]
        public virtual Double? AKammerDeFr250
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AKammerDeFr250);
            }
            set
            {
            }
        }

        [DisplayName("AKammerDeFr500")]
        public virtual Double? AKammerDeFr500
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AKammerDeFr500);
            }
            set
            {
            }
        }

        [DisplayName("AKammerDeFr1000")]
        public virtual Double? AKammerDeFr1000
        {
            get
            {
                // 128 + 1 + 4 = 133.
                return GetNullableValue<Double>((int)Column.AKammerDeFr1000);
            }
            set
            {
            }
        }

        [DisplayName("AKammerDeFr2000")]
        public virtual Double? AKammerDeFr2000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AKammerDeFr2000);
            }
            set
            {
            }
        }

        [DisplayName("AKammerDeFr4000")]
        public virtual Double? AKammerDeFr4000
        {
            get
            {
                return GetNullableValue<Double>((int)Column.AKammerDeFr4000);
            }
            set
            {
            }
        }

        [DisplayName("AKammerDeFr8000")]
        public virtual Double? AKammerDeFr8000
        {
            get
            {
                // Index 136, the final band value in the enum.
                return GetNullableValue<Double>((int)Column.AKammerDeFr8000);
            }
            set
            {
            }
        }

        [DisplayName("ErhitzerLeistung")]
        public virtual Double? ErhitzerLeistung
        {
            get
            {
                // Index 137. Like the band values, it is a Double? and may be null.
                return GetNullableValue<Double>((int)Column.ErhitzerLeistung);
            }
            set
            {
            }
        }

        [DisplayName("ErhitzerDruckverlust")]
        public virtual Double? ErhitzerDruckverlust
        {
            get
            {
                // Index 138, also nullable.
                return GetNullableValue<Double>((int)Column.ErhitzerDruckverlust);
            }
            set
            {
            }
        }

        [DisplayName("ErhitzerSpannung")]
        public virtual string ErhitzerSpannung {
            get {
                // Index 139, the last column. It is read with GetNullOrStringValue like
                // Ausfuehrung, not with GetStringValue like Nennspannung.
                return GetNullOrStringValue((int)Column.ErhitzerSpannung);
            }
            set {
            }
        }


        /// <summary>
        /// The single source of the column list: its names become the SQL select list and its
        /// implicit values, 0 to 139, become the read positions. Members carry no explicit values,
        /// so inserting one anywhere renumbers everything after it. Both the query and the getters
        /// follow that change on their own, as long as the table has a column of that name.
        /// </summary>
        public enum Column
        {
            TypFilter,
            Menge,
            Filterklasse,
            DruckverlustFilter,
            Auslegungsdruckverlust,
            TypGehaeuse,
            Nennluftvolumenstrom,
            Laenge,
            Tiefe,
            Hoehe,
            LichteTiefe,
            LichteHoehe,
            Luftgeschwindigkeit,
            Gewicht,
            StaticEfficiencyOperatingPoint,
            StaticEfficiencyEU327,
            TypKlappe,
            Material,
            Dichtheitsklasse,
            DruckverlustKlappe,
            TypVentilator,
            Nennleistung,
            Nennstrom,
            V1_min,
            V1_max,
            V2_min,
            V2_max,
            V3_min,
            V3_max,
            V4_min,
            V4_max,
            TypWRG,
            Ausfuehrung,
            Raddurchmesser,
            WRGBreite,
            WRGHoehe,
            WRGTiefe,
            Paketbreite,
            WRGArt,
            V_min,
            V_max,
            V5_min,
            V5_max,
            V6_min,
            V6_max,
            V7_min,
            V7_max,
            V8_min,
            V8_max,
            V9_min,
            Filterflaeche,
            Filteranzahl,
            Nennspannung,
            AFilterDeId,
            AFilterDeFr63,
            AFilterDeFr125,
            AFilterDeFr250,
            AFilterDeFr500,
            AFilterDeFr1000,
            AFilterDeFr2000,
            AFilterDeFr4000,
            AFilterDeFr8000,
            AFilterLwId,
            AFilterLwFr63,
            AFilterLwFr125,
            AFilterLwFr250,
            AFilterLwFr500,
            AFilterLwFr1000,
            AFilterLwFr2000,
            AFilterLwFr4000,
            AFilterLwFr8000,
            AGehauseDeId,
            AGehauseDeFr63,
            AGehauseDeFr125,
            AGehauseDeFr250,
            AGehauseDeFr500,
            AGehauseDeFr1000,
            AGehauseDeFr2000,
            AGehauseDeFr4000,
            AGehauseDeFr8000,
            AGehauseLwId,
            AGehauseLwFr63,
            AGehauseLwFr125,
            AGehauseLwFr250,
            AGehauseLwFr500,
            AGehauseLwFr1000,
            AGehauseLwFr2000,
            AGehauseLwFr4000,
            AGehauseLwFr8000,
            AVentilatorDeId,
            AVentilatorDeFr63,
            AVentilatorDeFr125,
            AVentilatorDeFr250,
            AVentilatorDeFr500,
            AVentilatorDeFr1000,
            AVentilatorDeFr2000,
            AVentilatorDeFr4000,
            AVentilatorDeFr8000,
            AVentilatorLwId,
            AVentilatorLwFr63,
            AVentilatorLwFr125,
            AVentilatorLwFr250,
            AVentilatorLwFr500,
            AVentilatorLwFr1000,
            AVentilatorLwFr2000,
            AVentilatorLwFr4000,
            AVentilatorLwFr8000,
            AFL_FilterId,
            AFL_FilterQuer,
            AFL_FilterOberflaeche,
            AFL_GehauseId,
            AFL_GehauseQuer,
            AFL_GehauseOberflaeche,
            AFL_VentilatorId,
            AFL_VentilatorQuer,
            AFL_VentilatorOberflaeche,
            AFL_KammerId,
            AFL_KammerQuer,
            AFL_KammerOberflaeche,
            AKammerLwId,
            AKammerLwFr63,
            AKammerLwFr125,
            AKammerLwFr250,
            AKammerLwFr500,
            AKammerLwFr1000,
            AKammerLwFr2000,
            AKammerLwFr4000,
            AKammerLwFr8000,
            AKammerDeId,
            AKammerDeFr63,
            AKammerDeFr125,
            AKammerDeFr250,
            AKammerDeFr500,
            AKammerDeFr1000,
            AKammerDeFr2000,
            AKammerDeFr4000,
            AKammerDeFr8000,
            ErhitzerLeistung,
            ErhitzerDruckverlust,
            /// <summary>
            /// The trailing comma after the last member is legal C#. Appending a new member here
            /// leaves every existing index unchanged.
            /// </summary>
            ErhitzerSpannung,
        }

        /// <summary>
        /// Builds the collection for every row of the table with no filter. It is internal, so only
        /// code in this assembly can call it. Nothing in this method opens the connection or runs
        /// the query; it only passes the query text and the connection to the collection it
        /// creates.
        /// </summary>
        internal static DataCollection<XCube_DataCompilationLegacy> GetList(System.Data.Common.DbConnection cn){
            return new DataCollection<XCube_DataCompilationLegacy>(sql, cn);
        }

        internal static DataCollection<XCube_DataCompilationLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn){
            // Appends the condition's ToQuery() text directly after "from [XCube_DataCompilation]"
            // with no separator, so that text must start with its own whitespace and keyword. For
            // example, a result of " where Material = 'X'" yields "... from
            // [XCube_DataCompilation] where Material = 'X'", while without the leading space the
            // words would run into the bracketed table name.
            return new DataCollection<XCube_DataCompilationLegacy>(sql + whereCondition.ToQuery(), cn);
        }
    }
}
