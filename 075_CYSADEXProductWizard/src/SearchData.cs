/*
 * Holds one flat record of 122 values: an integer-numbered Column list that names most of them, a
 * private backing field of string, int, double or Guid type for each value, a pass-through
 * property for each field, and a constructor that copies another instance. The properties store
 * and return exactly what a caller assigns, with no checks, conversion or notification. The
 * constructor takes its source as object, casts it to SearchData and reads every field of it, or
 * leaves all defaults when given null. Column numbers come only from the order of the enum's own
 * declarations, so they are unrelated to the order of fields, properties or constructor lines.
 */
using CYSADEX.Core;
using CYSADEX.Data.Product;
using System;

namespace CYSADEX.ProductWizard
{
    public partial class SearchData
    {
        /// <summary>
        /// Column gives each member an integer taken from its position: the first is set to 0 and
        /// every later member is one more than the member before it, so the 118 members run from 0
        /// to 117. Inserting, removing or moving a member shifts the number of every member after
        /// it. Any code that casts a Column to int, or keeps such ints, will then see different
        /// values for the same name.
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// Member names repeat the backing field names with the same leading underscore, but
            /// the casing does not always agree. _Vmin, _Vmax, _Velocity, _Air_Lw, _Air_Lp,
            /// _Case_Lw, _Case_Lp and _Dp_st_min pair with the lower-case fields _vmin, _vmax,
            /// _velocity, _air_Lw, _air_Lp, _case_Lw, _case_Lp and _dp_st_min. An exact,
            /// case-sensitive name match between a member and a field fails for these.
            /// </summary>
            _id = 0,
            _variant_configurable,
            _variant_oc_text,
            _type,
            /// <summary>
            /// _Oc_p01_o00 is 4 because four members, 0 to 3, come before it. The five p01 members
            /// then take 4 to 8, and _Oc_p02_o01 follows at 9.
            /// </summary>
            _Oc_p01_o00,
            _Oc_p01_o01,
            _Oc_p01_o02,
            _Oc_p01_o03,
            _Oc_p01_o04,
            _Oc_p02_o01,
            _Oc_p02_o02,
            _Oc_p02_o03,
            _Oc_p03_o01,
            _Oc_p04_o01,
            _Oc_p05_o01,
            _Oc_p05_o02,
            _Oc_p07_o01,
            _Oc_p12_o00,
            _Oc_p12_o01,
            _Oc_p12_o02,
            _Oc_p12_o03,
            _Oc_p12_o04,
            _Oc_p12_o05,
            _Oc_p13_o01,
            _Oc_p13_o02,
            _Oc_p13_o03,
            _Oc_p13_o04,
            _Oc_p14_o01,
            _Oc_p15_o01,
            _Oc_p15_o02,
            /// <summary>
            /// _SerieAlias is 30 because the twenty-six _Oc_ members before it fill 4 to 29.
            /// </summary>
            _SerieAlias,
            _AcousticParent,
            _groupID,
            _groupIndex,
            _V_alternative,
            _VVS,
            _Vmin_min,
            _Vmax_max,
            _Vmin_list,
            _Vmax_list,
            /// <summary>
            /// _Room_Lp is 40 and comes before _Dp_st at 41. Among the fields, by contrast,
            /// _Room_Lp is declared after _velocity and before _V_acoust and _Dp_st, so a value's
            /// place in one list does not give its place in the other.
            /// </summary>
            _Room_Lp,
            _Dp_st,
            _Air_check,
            _Case_check,
            _Dp_min_check,
            _Room_check,
            /// <summary>
            /// _Vmin, _Vmax and _Velocity take 46, 47 and 48, after the four check members, while
            /// their fields sit elsewhere in the field list.
            /// </summary>
            _Vmin,
            _Vmax,
            _Velocity,
            _Air_Lw,
            _Air_Lp,
            _Case_Lw,
            _Case_Lp,
            _Dp_st_min,
            _construction,
            _size,
            _VDI6022,
            _upstream,
            _medium,
            _actuator,
            _analogue,
            _digital,
            _Silencer_category,
            _Market,
            /// <summary>
            /// _Silencer_group_id is 64 and _Silencer_id is 65. Their fields are Guids, so the
            /// Column number says nothing about the stored type.
            /// </summary>
            _Silencer_group_id,
            _Silencer_id,
            _Silencer_serie_id,
            _qvRangeGroup,
            _transducer,
            _characteristic,
            _eM_supply,
            _eM_comm,
            _eM_zero,
            _Oc2_text,
            _Unit_image2,
            _Type2,
            /// <summary>
            /// Only one Oc2_p01 member is declared, so _Oc2_p02_o01 follows directly at 77. The
            /// Oc2_p01_o02 and Oc2_p01_o03 fields and properties have no Column member, and neither
            /// do V_acoust and Silencer_variant. As a result, Enum.GetValues over Column yields 118
            /// entries for a class holding 122 values.
            /// </summary>
            _Oc2_p01_o01,
            _Oc2_p02_o01,
            _Oc2_p02_o02,
            _Oc2_p02_o03,
            _Oc2_p02_o04,
            _Oc2_p03_o01,
            _Oc2_p04_o01,
            _variant_image,
            _subposition_image,
            _attachment,
            _case_leakage,
            _damper_leakage,
            _material,
            _connection,
            /// <summary>
            /// _variant_price and _subposition_price are 90 and 91. The matching fields are
            /// strings, so any numeric meaning is left to whoever reads them.
            /// </summary>
            _variant_price,
            _subposition_price,
            _variant_oc_text1,
            _variant_oc_text2,
            _unit_image,
            _attachment_image,
            /// <summary>
            /// The twenty-two _Oc_p08 members come last, taking 96 to 117, although p08 falls
            /// between p07 and p12 by its digits. Their numbers follow declaration order alone, and
            /// _Oc_p08_o22 at 117 is the largest Column value.
            /// </summary>
            _Oc_p08_o01,
            _Oc_p08_o02,
            _Oc_p08_o03,
            _Oc_p08_o04,
            _Oc_p08_o05,
            _Oc_p08_o06,
            _Oc_p08_o07,
            _Oc_p08_o08,
            _Oc_p08_o09,
            _Oc_p08_o10,
            _Oc_p08_o11,
            _Oc_p08_o12,
            _Oc_p08_o13,
            _Oc_p08_o14,
            _Oc_p08_o15,
            _Oc_p08_o16,
            _Oc_p08_o17,
            _Oc_p08_o18,
            _Oc_p08_o19,
            _Oc_p08_o20,
            _Oc_p08_o21,
            _Oc_p08_o22,
        }

        /// <summary>
        /// Each field starts at its type's default until a setter or the constructor assigns it:
        /// null for strings, 0 for int and double, and the default Guid value.
        /// </summary>
        private int _id;
        private string _variant_configurable;
        private string _variant_oc_text;
        private string _type;
        private string _Oc_p01_o00;
        private string _Oc_p01_o01;
        private string _Oc_p01_o02;
        private string _Oc_p01_o03;
        private string _Oc_p01_o04;
        private string _Oc_p02_o01;
        private string _Oc_p02_o02;
        private string _Oc_p02_o03;
        private string _Oc_p03_o01;
        private string _Oc_p04_o01;
        private string _Oc_p05_o01;
        private string _Oc_p05_o02;
        private string _Oc_p07_o01;
        private string _Oc_p12_o00;
        private string _Oc_p12_o01;
        private string _Oc_p12_o02;
        private string _Oc_p12_o03;
        private string _Oc_p12_o04;
        private string _Oc_p12_o05;
        private string _Oc_p13_o01;
        private string _Oc_p13_o02;
        private string _Oc_p13_o03;
        private string _Oc_p13_o04;
        private string _Oc_p14_o01;
        private string _Oc_p15_o01;
        private string _Oc_p15_o02;
        private string _SerieAlias;
        /// <summary>
        /// _AcousticParent, _groupID and _groupIndex are plain ints with no range kept by this
        /// class. Negative or zero values are stored like any other.
        /// </summary>
        private int _AcousticParent;
        private int _groupID;
        private int _groupIndex;
        private string _V_alternative;
        private string _VVS;
        /// <summary>
        /// The double fields accept any value, including negatives, NaN and infinities. Nothing
        /// here orders _Vmin_min against _Vmax_max, _Vmin_list against _Vmax_list, or _vmin against
        /// _vmax.
        /// </summary>
        private double _Vmin_min;
        private double _Vmax_max;
        private double _Vmin_list;
        private double _Vmax_list;
        /// <summary>
        /// _velocity and _V_acoust are declared together, between the list limits and _Dp_st. Only
        /// _velocity has a Column member, _Velocity at 48.
        /// </summary>
        private double _velocity;
        private double _Room_Lp;
        private double _V_acoust;
        private double _Dp_st;
        /// <summary>
        /// The check values are strings rather than booleans, so whatever text a caller assigns,
        /// including null or empty, is kept unchanged.
        /// </summary>
        private string _Air_check;
        private string _Case_check;
        private string _Dp_min_check;
        private string _Room_check;
        private double _vmin;
        private double _vmax;
        private double _air_Lw;
        private double _air_Lp;
        private double _case_Lw;
        private double _case_Lp;
        private double _dp_st_min;
        private string _construction;
        private string _size;
        private string _VDI6022;
        private string _upstream;
        private string _medium;
        private string _actuator;
        private string _analogue;
        private string _digital;
        private string _Silencer_category;
        private string _Market;
        /// <summary>
        /// Guid and int identifiers are value types. Reading them through a property returns a
        /// copy, and the constructor duplicates them outright.
        /// </summary>
        private Guid _Silencer_group_id;
        private Guid _Silencer_id;
        private int _Silencer_serie_id;
        private string _qvRangeGroup;
        private string _transducer;
        private string _characteristic;
        private string _eM_supply;
        private string _eM_comm;
        private string _eM_zero;
        private string _Oc2_text;
        private string _Unit_image2;
        private string _Type2;
        /// <summary>
        /// Three Oc2_p01 fields are declared here against a single Column member, _Oc2_p01_o01 at
        /// 76.
        /// </summary>
        private string _Oc2_p01_o01;
        private string _Oc2_p01_o02;
        private string _Oc2_p01_o03;
        private string _Oc2_p02_o01;
        private string _Oc2_p02_o02;
        private string _Oc2_p02_o03;
        private string _Oc2_p02_o04;
        private string _Oc2_p03_o01;
        private string _Oc2_p04_o01;
        private string _variant_image;
        private string _subposition_image;
        private string _attachment;
        private string _case_leakage;
        private string _damper_leakage;
        private string _material;
        private string _connection;
        private string _variant_price;
        private string _subposition_price;
        /// <summary>
        /// _silencer_variant sits between the price fields and _variant_oc_text1 but has no Column
        /// member. The constructor still copies it.
        /// </summary>
        private string _silencer_variant;
        private string _variant_oc_text1;
        private string _variant_oc_text2;
        private string _unit_image;
        private string _attachment_image;
        /// <summary>
        /// Twenty-two _Oc_p08 fields close the list and match Column values 96 through 117 one to
        /// one.
        /// </summary>
        private string _Oc_p08_o01;
        private string _Oc_p08_o02;
        private string _Oc_p08_o03;
        private string _Oc_p08_o04;
        private string _Oc_p08_o05;
        private string _Oc_p08_o06;
        private string _Oc_p08_o07;
        private string _Oc_p08_o08;
        private string _Oc_p08_o09;
        private string _Oc_p08_o10;
        private string _Oc_p08_o11;
        private string _Oc_p08_o12;
        private string _Oc_p08_o13;
        private string _Oc_p08_o14;
        private string _Oc_p08_o15;
        private string _Oc_p08_o16;
        private string _Oc_p08_o17;
        private string _Oc_p08_o18;
        private string _Oc_p08_o19;
        private string _Oc_p08_o20;
        private string _Oc_p08_o21;
        private string _Oc_p08_o22;

        /// <summary>
        /// Id is the only non-virtual property, so a derived class cannot override how it is read.
        /// Every other property is virtual; when the constructor reads one of those from a derived
        /// source object, the override decides the copied value.
        /// </summary>
        public int Id {
            get { return _id; }
            set { _id = value; }
        }
        /// <summary>
        /// Each property reads and writes its field directly, with no validation or change
        /// notification. Null, empty and whitespace strings are returned exactly as they were
        /// assigned.
        /// </summary>
        public virtual string Variant_configurable {
            get { return _variant_configurable; }
            set { _variant_configurable = value; }
        }
        public virtual string Variant_oc_text {
            get { return _variant_oc_text; }
            set { _variant_oc_text = value; }
        }
        public virtual string Type {
            get { return _type; }
            set { _type = value; }
        }
        public virtual string Oc_p01_o00 {
            get { return _Oc_p01_o00; }
            set { _Oc_p01_o00 = value; }
        }
        public virtual string Oc_p01_o01 {
            get { return _Oc_p01_o01; }
            set { _Oc_p01_o01 = value; }
        }
        public virtual string Oc_p01_o02 {
            get { return _Oc_p01_o02; }
            set { _Oc_p01_o02 = value; }
        }
        public virtual string Oc_p01_o03 {
            get { return _Oc_p01_o03; }
            set { _Oc_p01_o03 = value; }
        }
        public virtual string Oc_p01_o04 {
            get { return _Oc_p01_o04; }
            set { _Oc_p01_o04 = value; }
        }
        public virtual string Oc_p02_o01 {
            get { return _Oc_p02_o01; }
            set { _Oc_p02_o01 = value; }
        }
        public virtual string Oc_p02_o02 {
            get { return _Oc_p02_o02; }
            set { _Oc_p02_o02 = value; }
        }
        public virtual string Oc_p02_o03 {
            get { return _Oc_p02_o03; }
            set { _Oc_p02_o03 = value; }
        }
        public virtual string Oc_p03_o01 {
            get { return _Oc_p03_o01; }
            set { _Oc_p03_o01 = value; }
        }
        public virtual string Oc_p04_o01 {
            get { return _Oc_p04_o01; }
            set { _Oc_p04_o01 = value; }
        }
        public virtual string Oc_p05_o01 {
            get { return _Oc_p05_o01; }
            set { _Oc_p05_o01 = value; }
        }
        public virtual string Oc_p05_o02 {
            get { return _Oc_p05_o02; }
            set { _Oc_p05_o02 = value; }
        }
        public virtual string Oc_p07_o01 {
            get { return _Oc_p07_o01; }
            set { _Oc_p07_o01 = value; }
        }
        public virtual string Oc_p12_o00 {
            get { return _Oc_p12_o00; }
            set { _Oc_p12_o00 = value; }
        }
        public virtual string Oc_p12_o01 {
            get { return _Oc_p12_o01; }
            set { _Oc_p12_o01 = value; }
        }
        public virtual string Oc_p12_o02 {
            get { return _Oc_p12_o02; }
            set { _Oc_p12_o02 = value; }
        }
        public virtual string Oc_p12_o03 {
            get { return _Oc_p12_o03; }
            set { _Oc_p12_o03 = value; }
        }
        public virtual string Oc_p12_o04 {
            get { return _Oc_p12_o04; }
            set { _Oc_p12_o04 = value; }
        }
        public virtual string Oc_p12_o05 {
            get { return _Oc_p12_o05; }
            set { _Oc_p12_o05 = value; }
        }
        public virtual string Oc_p13_o01 {
            get { return _Oc_p13_o01; }
            set { _Oc_p13_o01 = value; }
        }
        public virtual string Oc_p13_o02 {
            get { return _Oc_p13_o02; }
            set { _Oc_p13_o02 = value; }
        }
        public virtual string Oc_p13_o03 {
            get { return _Oc_p13_o03; }
            set { _Oc_p13_o03 = value; }
        }
        public virtual string Oc_p13_o04 {
            get { return _Oc_p13_o04; }
            set { _Oc_p13_o04 = value; }
        }
        public virtual string Oc_p14_o01 {
            get { return _Oc_p14_o01; }
            set { _Oc_p14_o01 = value; }
        }
        public virtual string Oc_p15_o01 {
            get { return _Oc_p15_o01; }
            set { _Oc_p15_o01 = value; }
        }
        public virtual string Oc_p15_o02 {
            get { return _Oc_p15_o02; }
            set { _Oc_p15_o02 = value; }
        }
        public virtual string SerieAlias {
            get { return _SerieAlias; }
            set { _SerieAlias = value; }
        }
        /// <summary>
        /// AcousticParent, GroupId and GroupIndex pass ints through unchanged, so callers that need
        /// a valid range must check it themselves.
        /// </summary>
        public virtual int AcousticParent {
            get { return _AcousticParent; }
            set { _AcousticParent = value; }
        }
        /// <summary>
        /// GroupId reads and writes _groupID. The casing of the property name differs from both the
        /// field and the Column member _groupID.
        /// </summary>
        public virtual int GroupId {
            get { return _groupID; }
            set { _groupID = value; }
        }
        public virtual int GroupIndex {
            get { return _groupIndex; }
            set { _groupIndex = value; }
        }
        public virtual string V_alternative {
            get { return _V_alternative; }
            set { _V_alternative = value; }
        }
        public virtual string VVS {
            get { return _VVS; }
            set { _VVS = value; }
        }
        public virtual double Vmin_min {
            get { return _Vmin_min; }
            set { _Vmin_min = value; }
        }
        public virtual double Vmax_max {
            get { return _Vmax_max; }
            set { _Vmax_max = value; }
        }
        public virtual double Vmin_list {
            get { return _Vmin_list; }
            set { _Vmin_list = value; }
        }
        public virtual double Vmax_list {
            get { return _Vmax_list; }
            set { _Vmax_list = value; }
        }
        /// <summary>
        /// V_acoust is declared just before Velocity and is backed by _V_acoust, a field that no
        /// Column member names.
        /// </summary>
        public virtual double V_acoust {
            get { return _V_acoust; }
            set { _V_acoust = value; }
        }
        public virtual double Velocity {
            get { return _velocity; }
            set { _velocity = value; }
        }
        public virtual double Room_Lp {
            get { return _Room_Lp; }
            set { _Room_Lp = value; }
        }
        public virtual double Dp_st {
            get { return _Dp_st; }
            set { _Dp_st = value; }
        }
        public virtual string Air_check {
            get { return _Air_check; }
            set { _Air_check = value; }
        }
        public virtual string Case_check {
            get { return _Case_check; }
            set { _Case_check = value; }
        }
        public virtual string Dp_min_check {
            get { return _Dp_min_check; }
            set { _Dp_min_check = value; }
        }
        public virtual string Room_check {
            get { return _Room_check; }
            set { _Room_check = value; }
        }
        /// <summary>
        /// Vmin and Vmax hold single values kept apart from Vmin_min, Vmax_max, Vmin_list and
        /// Vmax_list. No code here keeps these six consistent with one another.
        /// </summary>
        public virtual double Vmin {
            get { return _vmin; }
            set { _vmin = value; }
        }
        public virtual double Vmax {
            get { return _vmax; }
            set { _vmax = value; }
        }
        public virtual double Air_Lw {
            get { return _air_Lw; }
            set { _air_Lw = value; }
        }
        public virtual double Air_Lp {
            get { return _air_Lp; }
            set { _air_Lp = value; }
        }
        public virtual double Case_Lw {
            get { return _case_Lw; }
            set { _case_Lw = value; }
        }
        public virtual double Case_Lp {
            get { return _case_Lp; }
            set { _case_Lp = value; }
        }
        public virtual double Dp_st_min {
            get { return _dp_st_min; }
            set { _dp_st_min = value; }
        }
        public virtual string Construction {
            get { return _construction; }
            set { _construction = value; }
        }
        public virtual string Size {
            get { return _size; }
            set { _size = value; }
        }
        public virtual string VDI6022 {
            get { return _VDI6022; }
            set { _VDI6022 = value; }
        }
        public virtual string Upstream {
            get { return _upstream; }
            set { _upstream = value; }
        }
        public virtual string Medium {
            get { return _medium; }
            set { _medium = value; }
        }
        public virtual string Actuator {
            get { return _actuator; }
            set { _actuator = value; }
        }
        public virtual string Analogue {
            get { return _analogue; }
            set { _analogue = value; }
        }
        public virtual string Digital {
            get { return _digital; }
            set { _digital = value; }
        }
        public virtual string Silencer_category {
            get { return _Silencer_category; }
            set { _Silencer_category = value; }
        }
        public virtual string Market {
            get { return _Market; }
            set { _Market = value; }
        }
        /// <summary>
        /// Guid is a struct, so changing a value obtained from these getters never alters the
        /// stored field; only the setter does.
        /// </summary>
        public virtual Guid Silencer_group_id {
            get { return _Silencer_group_id; }
            set { _Silencer_group_id = value; }
        }
        public virtual Guid Silencer_id {
            get { return _Silencer_id; }
            set { _Silencer_id = value; }
        }
        public virtual int Silencer_serie_id {
            get { return _Silencer_serie_id; }
            set { _Silencer_serie_id = value; }
        }
        /// <summary>
        /// QvRangeGroup, Transducer, Characteristic and the EM_ properties store plain strings with
        /// no format check.
        /// </summary>
        public virtual string QvRangeGroup {
            get { return _qvRangeGroup; }
            set { _qvRangeGroup = value; }
        }
        public virtual string Transducer {
            get { return _transducer; }
            set { _transducer = value; }
        }
        public virtual string Characteristic {
            get { return _characteristic; }
            set { _characteristic = value; }
        }
        public virtual string EM_supply {
            get { return _eM_supply; }
            set { _eM_supply = value; }
        }
        public virtual string EM_comm {
            get { return _eM_comm; }
            set { _eM_comm = value; }
        }
        public virtual string EM_zero {
            get { return _eM_zero; }
            set { _eM_zero = value; }
        }
        public virtual string Oc2_text {
            get { return _Oc2_text; }
            set { _Oc2_text = value; }
        }
        public virtual string Unit_image2 {
            get { return _Unit_image2; }
            set { _Unit_image2 = value; }
        }
        public virtual string Type2 {
            get { return _Type2; }
            set { _Type2 = value; }
        }
        /// <summary>
        /// Oc2_p01_o02 and Oc2_p01_o03, just below, are the only Oc2 properties without a matching
        /// Column member.
        /// </summary>
        public virtual string Oc2_p01_o01 {
            get { return _Oc2_p01_o01; }
            set { _Oc2_p01_o01 = value; }
        }
        public virtual string Oc2_p01_o02 {
            get { return _Oc2_p01_o02; }
            set { _Oc2_p01_o02 = value; }
        }
        public virtual string Oc2_p01_o03 {
            get { return _Oc2_p01_o03; }
            set { _Oc2_p01_o03 = value; }
        }
        public virtual string Oc2_p02_o01 {
            get { return _Oc2_p02_o01; }
            set { _Oc2_p02_o01 = value; }
        }
        public virtual string Oc2_p02_o02 {
            get { return _Oc2_p02_o02; }
            set { _Oc2_p02_o02 = value; }
        }
        public virtual string Oc2_p02_o03 {
            get { return _Oc2_p02_o03; }
            set { _Oc2_p02_o03 = value; }
        }
        public virtual string Oc2_p02_o04 {
            get { return _Oc2_p02_o04; }
            set { _Oc2_p02_o04 = value; }
        }
        public virtual string Oc2_p03_o01 {
            get { return _Oc2_p03_o01; }
            set { _Oc2_p03_o01 = value; }
        }
        public virtual string Oc2_p04_o01 {
            get { return _Oc2_p04_o01; }
            set { _Oc2_p04_o01 = value; }
        }
        public virtual string Variant_image {
            get { return _variant_image; }
            set { _variant_image = value; }
        }
        public virtual string Subposition_image {
            get { return _subposition_image; }
            set { _subposition_image = value; }
        }
        public virtual string Attachment {
            get { return _attachment; }
            set { _attachment = value; }
        }
        public virtual string Case_leakage {
            get { return _case_leakage; }
            set { _case_leakage = value; }
        }
        public virtual string Damper_leakage {
            get { return _damper_leakage; }
            set { _damper_leakage = value; }
        }
        public virtual string Material {
            get { return _material; }
            set { _material = value; }
        }
        public virtual string Connection {
            get { return _connection; }
            set { _connection = value; }
        }
        public virtual string Variant_price {
            get { return _variant_price; }
            set { _variant_price = value; }
        }
        public virtual string Subposition_price {
            get { return _subposition_price; }
            set { _subposition_price = value; }
        }
        /// <summary>
        /// Silencer_variant has a field and a property but no Column member, so enumerating Column
        /// never produces an entry for it.
        /// </summary>
        public virtual string Silencer_variant {
            get { return _silencer_variant; }
            set { _silencer_variant = value; }
        }
        public virtual string Variant_oc_text1 {
            get { return _variant_oc_text1; }
            set { _variant_oc_text1 = value; }
        }
        public virtual string Variant_oc_text2 {
            get { return _variant_oc_text2; }
            set { _variant_oc_text2 = value; }
        }
        public virtual string Unit_image {
            get { return _unit_image; }
            set { _unit_image = value; }
        }
        public virtual string Attachment_image {
            get { return _attachment_image; }
            set { _attachment_image = value; }
        }
        /// <summary>
        /// The Oc_p08 properties follow the same pass-through pattern and correspond one to one
        /// with the last twenty-two Column members.
        /// </summary>
        public virtual string Oc_p08_o01 {
            get { return _Oc_p08_o01; }
            set { _Oc_p08_o01 = value; }
        }
        public virtual string Oc_p08_o02 {
            get { return _Oc_p08_o02; }
            set { _Oc_p08_o02 = value; }
        }
        public virtual string Oc_p08_o03 {
            get { return _Oc_p08_o03; }
            set { _Oc_p08_o03 = value; }
        }
        public virtual string Oc_p08_o04 {
            get { return _Oc_p08_o04; }
            set { _Oc_p08_o04 = value; }
        }
        public virtual string Oc_p08_o05 {
            get { return _Oc_p08_o05; }
            set { _Oc_p08_o05 = value; }
        }
        public virtual string Oc_p08_o06 {
            get { return _Oc_p08_o06; }
            set { _Oc_p08_o06 = value; }
        }
        public virtual string Oc_p08_o07 {
            get { return _Oc_p08_o07; }
            set { _Oc_p08_o07 = value; }
        }
        public virtual string Oc_p08_o08 {
            get { return _Oc_p08_o08; }
            set { _Oc_p08_o08 = value; }
        }
        public virtual string Oc_p08_o09 {
            get { return _Oc_p08_o09; }
            set { _Oc_p08_o09 = value; }
        }
        public virtual string Oc_p08_o10 {
            get { return _Oc_p08_o10; }
            set { _Oc_p08_o10 = value; }
        }
        public virtual string Oc_p08_o11 {
            get { return _Oc_p08_o11; }
            set { _Oc_p08_o11 = value; }
        }
        public virtual string Oc_p08_o12 {
            get { return _Oc_p08_o12; }
            set { _Oc_p08_o12 = value; }
        }
        public virtual string Oc_p08_o13 {
            get { return _Oc_p08_o13; }
            set { _Oc_p08_o13 = value; }
        }
        public virtual string Oc_p08_o14 {
            get { return _Oc_p08_o14; }
            set { _Oc_p08_o14 = value; }
        }
        public virtual string Oc_p08_o15 {
            get { return _Oc_p08_o15; }
            set { _Oc_p08_o15 = value; }
        }
        public virtual string Oc_p08_o16 {
            get { return _Oc_p08_o16; }
            set { _Oc_p08_o16 = value; }
        }
        public virtual string Oc_p08_o17 {
            get { return _Oc_p08_o17; }
            set { _Oc_p08_o17 = value; }
        }
        public virtual string Oc_p08_o18 {
            get { return _Oc_p08_o18; }
            set { _Oc_p08_o18 = value; }
        }
        public virtual string Oc_p08_o19 {
            get { return _Oc_p08_o19; }
            set { _Oc_p08_o19 = value; }
        }
        public virtual string Oc_p08_o20 {
            get { return _Oc_p08_o20; }
            set { _Oc_p08_o20 = value; }
        }
        public virtual string Oc_p08_o21 {
            get { return _Oc_p08_o21; }
            set { _Oc_p08_o21 = value; }
        }
        public virtual string Oc_p08_o22 {
            get { return _Oc_p08_o22; }
            set { _Oc_p08_o22 = value; }
        }

        /// <summary>
        /// Builds a new instance from another SearchData passed as object. With null, the body is
        /// skipped and every field keeps its default. With a non-null object that is neither a
        /// SearchData nor derived from it, the first cast throws InvalidCastException before any
        /// field is assigned. A derived instance passes every cast. Every field is a string, int,
        /// double or Guid, and strings are immutable, so the new object shares no mutable state
        /// with the source: a later setter call on either one leaves the other unchanged.
        /// </summary>
        public SearchData(object data)
        {
            // Null is the only input that avoids the casts; it produces an all-default instance
            // instead of an exception.
            if (data != null)
            {
                // Each line casts data again. The check repeats per line but always gives the same
                // answer as this first cast, so either every line succeeds or none runs. Most
                // reads go through the public property; Id is non-virtual and returns _id as
                // stored.
                _id = ((SearchData)data).Id;
                _variant_configurable = ((SearchData)data).Variant_configurable;
                _variant_oc_text = ((SearchData)data).Variant_oc_text;
                _type = ((SearchData)data).Type;
                _Oc_p01_o00 = ((SearchData)data).Oc_p01_o00;
                _Oc_p01_o01 = ((SearchData)data).Oc_p01_o01;
                _Oc_p01_o02 = ((SearchData)data).Oc_p01_o02;
                _Oc_p01_o03 = ((SearchData)data).Oc_p01_o03;
                _Oc_p01_o04 = ((SearchData)data).Oc_p01_o04;
                _Oc_p02_o01 = ((SearchData)data).Oc_p02_o01;
                _Oc_p02_o02 = ((SearchData)data).Oc_p02_o02;
                _Oc_p02_o03 = ((SearchData)data).Oc_p02_o03;
                _Oc_p03_o01 = ((SearchData)data).Oc_p03_o01;
                _Oc_p04_o01 = ((SearchData)data).Oc_p04_o01;
                _Oc_p05_o01 = ((SearchData)data).Oc_p05_o01;
                _Oc_p05_o02 = ((SearchData)data).Oc_p05_o02;
                _Oc_p07_o01 = ((SearchData)data).Oc_p07_o01;
                _Oc_p12_o00 = ((SearchData)data).Oc_p12_o00;
                _Oc_p12_o01 = ((SearchData)data).Oc_p12_o01;
                _Oc_p12_o02 = ((SearchData)data).Oc_p12_o02;
                _Oc_p12_o03 = ((SearchData)data).Oc_p12_o03;
                _Oc_p12_o04 = ((SearchData)data).Oc_p12_o04;
                _Oc_p12_o05 = ((SearchData)data).Oc_p12_o05;
                _Oc_p13_o01 = ((SearchData)data).Oc_p13_o01;
                _Oc_p13_o02 = ((SearchData)data).Oc_p13_o02;
                _Oc_p13_o03 = ((SearchData)data).Oc_p13_o03;
                _Oc_p13_o04 = ((SearchData)data).Oc_p13_o04;
                _Oc_p14_o01 = ((SearchData)data).Oc_p14_o01;
                _Oc_p15_o01 = ((SearchData)data).Oc_p15_o01;
                _Oc_p15_o02 = ((SearchData)data).Oc_p15_o02;
                // _vmin and _vmax are copied here, ahead of their place in the field list. Each
                // assignment is independent, so reordering these lines does not change the result.
                _vmin = ((SearchData)data).Vmin;
                _vmax = ((SearchData)data).Vmax;
                _SerieAlias = ((SearchData)data).SerieAlias;
                _AcousticParent = ((SearchData)data).AcousticParent;
                _groupID = ((SearchData)data).GroupId;
                // _groupIndex is read from the source's private field rather than through
                // GroupIndex, which C# allows because the source is the same class. Unlike the
                // GroupId read just above, this skips any override of GroupIndex on a derived
                // source.
                _groupIndex = ((SearchData)data)._groupIndex;
                _V_alternative = ((SearchData)data).V_alternative;
                _VVS = ((SearchData)data).VVS;
                _Vmin_min = ((SearchData)data).Vmin_min;
                _Vmax_max = ((SearchData)data).Vmax_max;
                _Vmin_list = ((SearchData)data).Vmin_list;
                _Vmax_list = ((SearchData)data).Vmax_list;
                // V_acoust is copied even though Column has no member for it, so a copy carries
                // more values than the enum names.
                _V_acoust = ((SearchData)data).V_acoust;
                _velocity = ((SearchData)data).Velocity;
                _Room_Lp = ((SearchData)data).Room_Lp;
                _Dp_st = ((SearchData)data).Dp_st;
                _Air_check = ((SearchData)data).Air_check;
                _Case_check = ((SearchData)data).Case_check;
                _Dp_min_check = ((SearchData)data).Dp_min_check;
                _Room_check = ((SearchData)data).Room_check;
                _air_Lw = ((SearchData)data).Air_Lw;
                _air_Lp = ((SearchData)data).Air_Lp;
                _case_Lw = ((SearchData)data).Case_Lw;
                _case_Lp = ((SearchData)data).Case_Lp;
                _dp_st_min = ((SearchData)data).Dp_st_min;
                _construction = ((SearchData)data).Construction;
                _size = ((SearchData)data).Size;
                _VDI6022 = ((SearchData)data).VDI6022;
                _upstream = ((SearchData)data).Upstream;
                _medium = ((SearchData)data).Medium;
                _actuator = ((SearchData)data).Actuator;
                _analogue = ((SearchData)data).Analogue;
                _digital = ((SearchData)data).Digital;
                _Silencer_category = ((SearchData)data).Silencer_category;
                _Market = ((SearchData)data).Market;
                // The Guid and int identifiers are copied by value: the new object holds equal
                // values in its own storage.
                _Silencer_group_id = ((SearchData)data).Silencer_group_id;
                _Silencer_id = ((SearchData)data).Silencer_id;
                _Silencer_serie_id = ((SearchData)data).Silencer_serie_id;
                _qvRangeGroup = ((SearchData)data).QvRangeGroup;
                _transducer = ((SearchData)data).Transducer;
                _characteristic = ((SearchData)data).Characteristic;
                _eM_supply = ((SearchData)data).EM_supply;
                _eM_comm = ((SearchData)data).EM_comm;
                _eM_zero = ((SearchData)data).EM_zero;
                _Oc2_text = ((SearchData)data).Oc2_text;
                _Unit_image2 = ((SearchData)data).Unit_image2;
                _Type2 = ((SearchData)data).Type2;
                // From here through _attachment_image, the constructor reads backing fields
                // directly instead of properties, so overridden getters on a derived source are
                // not consulted for these values. The block includes Oc2_p01_o02 and Oc2_p01_o03,
                // which have no Column member.
                _Oc2_p01_o01 = ((SearchData)data)._Oc2_p01_o01;
                _Oc2_p01_o02 = ((SearchData)data)._Oc2_p01_o02;
                _Oc2_p01_o03 = ((SearchData)data)._Oc2_p01_o03;
                _Oc2_p02_o01 = ((SearchData)data)._Oc2_p02_o01;
                _Oc2_p02_o02 = ((SearchData)data)._Oc2_p02_o02;
                _Oc2_p02_o03 = ((SearchData)data)._Oc2_p02_o03;
                _Oc2_p02_o04 = ((SearchData)data)._Oc2_p02_o04;
                _Oc2_p03_o01 = ((SearchData)data)._Oc2_p03_o01;
                _Oc2_p04_o01 = ((SearchData)data)._Oc2_p04_o01;
                _variant_image = ((SearchData)data)._variant_image;
                _subposition_image = ((SearchData)data)._subposition_image;
                _attachment = ((SearchData)data)._attachment;
                _case_leakage = ((SearchData)data)._case_leakage;
                _damper_leakage = ((SearchData)data)._damper_leakage;
                _material = ((SearchData)data)._material;
                _connection = ((SearchData)data)._connection;
                _variant_price = ((SearchData)data)._variant_price;
                _subposition_price = ((SearchData)data)._subposition_price;
                // _silencer_variant is copied like its neighbours although no Column member names
                // it.
                _silencer_variant = ((SearchData)data)._silencer_variant;
                _variant_oc_text1 = ((SearchData)data)._variant_oc_text1;
                _variant_oc_text2 = ((SearchData)data)._variant_oc_text2;
                _unit_image = ((SearchData)data)._unit_image;
                _attachment_image = ((SearchData)data)._attachment_image;
                // The Oc_p08 block goes back to reading through the virtual properties, so a
                // derived source's overrides apply again for these twenty-two values.
                _Oc_p08_o01 = ((SearchData)data).Oc_p08_o01;
                _Oc_p08_o02 = ((SearchData)data).Oc_p08_o02;
                _Oc_p08_o03 = ((SearchData)data).Oc_p08_o03;
                _Oc_p08_o04 = ((SearchData)data).Oc_p08_o04;
                _Oc_p08_o05 = ((SearchData)data).Oc_p08_o05;
                _Oc_p08_o06 = ((SearchData)data).Oc_p08_o06;
                _Oc_p08_o07 = ((SearchData)data).Oc_p08_o07;
                _Oc_p08_o08 = ((SearchData)data).Oc_p08_o08;
                _Oc_p08_o09 = ((SearchData)data).Oc_p08_o09;
                _Oc_p08_o10 = ((SearchData)data).Oc_p08_o10;
                _Oc_p08_o11 = ((SearchData)data).Oc_p08_o11;
                _Oc_p08_o12 = ((SearchData)data).Oc_p08_o12;
                _Oc_p08_o13 = ((SearchData)data).Oc_p08_o13;
                _Oc_p08_o14 = ((SearchData)data).Oc_p08_o14;
                _Oc_p08_o15 = ((SearchData)data).Oc_p08_o15;
                _Oc_p08_o16 = ((SearchData)data).Oc_p08_o16;
                _Oc_p08_o17 = ((SearchData)data).Oc_p08_o17;
                _Oc_p08_o18 = ((SearchData)data).Oc_p08_o18;
                _Oc_p08_o19 = ((SearchData)data).Oc_p08_o19;
                _Oc_p08_o20 = ((SearchData)data).Oc_p08_o20;
                _Oc_p08_o21 = ((SearchData)data).Oc_p08_o21;
                // With this last of 122 assignments, one per field, no field of a copy made from a
                // SearchData is left at its default unless the source held that default.
                _Oc_p08_o22 = ((SearchData)data).Oc_p08_o22;
            }
        }
    }
}
