/*
 * Holds one flat row of product result values as a mutable record: a Column enum that numbers 92
 * of the values from 0 to 91, one backing field per value, a constructor that takes 122 positional
 * arguments, and plain get/set properties. The constructor stores each argument through the
 * property of the same name. Nothing is computed, converted or checked, so a getter returns
 * exactly what was last assigned. The constructor's parameter order differs from the Column
 * numbering, so code that passes arguments by position and code that indexes by Column each have
 * to follow their own ordering. The class is partial and internal, and every property except Id is
 * virtual.
 */
namespace CYSADEX.ProductWizard
{
    internal partial class ResultData
    {
        #region Public Enumerations

        /// <summary>
        /// Numbers the row's values from Id = 0 to Attachment_image = 91 with no gaps, 92 members
        /// in all. A cast such as (Column)43 gives Velocity, and any int from 0 to 91 names a
        /// member, while 92 or above names none. Every number is written out, so reordering members
        /// keeps their numbers, but a new member needs an unused number; the next free one is 92.
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// Id has ordinal 0, so default(Column), or an uninitialised Column field, reads as
            /// Column.Id.
            /// </summary>
            Id = 0,
            Variant_configurable = 1,
            Variant_oc_text = 2,
            Oc2_text = 3,
            Type = 4,
            Oc_p01_o00 = 5,
            Oc_p01_o01 = 6,
            Oc_p01_o02 = 7,
            Oc_p01_o03 = 8,
            Oc_p01_o04 = 9,
            Oc_p02_o01 = 10,
            Oc_p02_o02 = 11,
            Oc_p02_o03 = 12,
            Oc_p03_o01 = 13,
            Oc_p04_o01 = 14,
            Oc_p05_o01 = 15 ,
            Oc_p05_o02 = 16,
            Oc_p07_o01 = 17,
            oc_p12_o00 = 18,
            Oc_p12_o01 = 19,
            Oc_p12_o02 = 20,
            Oc_p12_o03 = 21,
            Oc_p12_o04 = 22,
            Oc_p12_o05 = 23,
            Oc_p13_o01 = 24,
            Oc_p13_o02 = 25,
            Oc_p13_o03 = 26,
            Oc_p13_o04 = 27,
            Oc_p14_o01 = 28,
            Oc_p15_o01 = 29,
            Oc_p15_o02 = 30,
            /// <summary>
            /// Vmin is 31 here, but the constructor's parameter at zero-based index 31 is
            /// serieAlias. The constructor takes serieAlias, acousticParent, groupID, groupIndex,
            /// v_alternative and vVS before vmin, so Column ordinals cannot be used as constructor
            /// argument positions.
            /// </summary>
            Vmin = 31,
            Vmax = 32,
            SerieAlias = 33,
            AcousticParent = 34,
            GroupId = 35,
            GroupIndex = 36,
            /// <summary>
            /// V_alternative is followed directly by Vmin_min at 38, so the VVS property, which the
            /// constructor fills between these two, has no Column member.
            /// </summary>
            V_alternative = 37,
            Vmin_min = 38,
            Vmax_max = 39,
            Vmin_list = 40,
            Vmax_list = 41,
            V_acoust = 42,
            Velocity = 43,
            Room_Lp = 44,
            Dp_st = 45,
            Air_check = 46,
            Case_check = 47,
            Dp_min_check = 48,
            Room_check = 49,
            Air_Lw = 50,
            Air_Lp = 51,
            Case_Lw = 52,
            Case_Lp = 53,
            Dp_st_min = 54,
            Construction = 55,
            Size = 56,
            VDI6022 = 57,
            Upstream = 58,
            Medium = 59,
            Actuator = 60,
            Analogue = 61,
            Digital = 62,
            /// <summary>
            /// In the constructor, the five silencer values come between digital and qvRangeGroup,
            /// but none of them has a member here, so qvRangeGroup follows Digital directly at 63.
            /// </summary>
            qvRangeGroup = 63,
            Transducer = 64,
            Characteristic = 65,
            EM_supply = 66,
            EM_comm = 67,
            EM_zero = 68,
            Market = 69,
            Unit_image2 = 70,
            Type2 = 71,
            /// <summary>
            /// Only Oc2_p01_o01 is numbered from its group. The properties Oc2_p01_o02 and
            /// Oc2_p01_o03 exist, but Oc2_p02_o01 follows directly at 73.
            /// </summary>
            Oc2_p01_o01 = 72,
            Oc2_p02_o01 = 73,
            Oc2_p02_o02 = 74,
            Oc2_p02_o03 = 75,
            Oc2_p02_o04 = 76,
            Oc2_p03_o01 = 77,
            Oc2_p04_o01 = 78,
            Variant_image = 79,
            Subposition_image = 80,
            Attachment = 81,
            Case_leakage = 82,
            Damper_leakage = 83,
            Material = 84,
            Connection = 85,
            Variant_price = 86,
            Subposition_price = 87,
            /// <summary>
            /// Variant_oc_text1 and Variant_oc_text2 are 88 and 89, far from Variant_oc_text at 2.
            /// In the same way, Unit_image is 90 while Unit_image2 is 70. Numbers follow
            /// declaration position, not related names.
            /// </summary>
            Variant_oc_text1 = 88,
            Variant_oc_text2 = 89,
            Unit_image = 90,
            /// <summary>
            /// This is the last member. The 22 Oc_p08 values and Oc_text2 are properties without a
            /// Column member, so code that reaches values only through Column cannot address them.
            /// </summary>
            Attachment_image = 91
        }
        #endregion

        #region Fields

        /// <summary>
        /// Each field backs the property of the same name. The single constructor fills them
        /// through those properties, and _oc_text2 is the only property-backed field it leaves at
        /// its default null.
        /// </summary>
        private int _id;
        private string _variant_configurable;
        private string _variant_oc_text;
        private string _oc2_text;
        private string _oc_text;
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
        /// <summary>
        /// The numeric values are doubles stored exactly as passed. Nothing keeps _vmin at or below
        /// _vmax or rules out NaN or negative numbers.
        /// </summary>
        private double _vmin;
        private double _vmax;
        private string _SerieAlias;
        /// <summary>
        /// These ints are stored as given; nothing here resolves or checks the rows or groups they
        /// may refer to.
        /// </summary>
        private int _AcousticParent;
        private int _groupId;
        private int _groupIndex;
        /// <summary>
        /// _V_alternative and _VVS are strings, unlike the double values around them, so their text
        /// is kept as passed, including null or empty.
        /// </summary>
        private string _V_alternative;
        private string _VVS;
        private double _Vmin_min;
        private double _Vmax_max;
        private double _Vmin_list;
        private double _Vmax_list;
        private double _V_acoust;
        private double _velocity;
        private double _Room_Lp;
        private double _Dp_st;
        /// <summary>
        /// The four check values are strings, not bools, so whatever text the caller passes is kept
        /// word for word; no set of allowed values is enforced.
        /// </summary>
        private string _Air_check;
        private string _Case_check;
        private string _Dp_min_check;
        private string _Room_check;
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
        private string _silencer_category;
        /// <summary>
        /// Guid is a value type, so these two fields can never be null, unlike the string fields
        /// around them.
        /// </summary>
        private System.Guid _silencer_group_id;
        private System.Guid _silencer_id;
        private int _silencer_serie_id;
        private string _qvRangeGroup;
        private string _transducer;
        private string _characteristic;
        private string _eM_supply;
        private string _eM_comm;
        private string _eM_zero;
        /// <summary>
        /// _oc_text2 backs Oc_text2 and is separate from _oc2_text, which the constructor fills
        /// from oc2_text. The two are easy to confuse but are never linked.
        /// </summary>
        private string _oc_text2;
        private string _unit_image2;
        private string _market;
        private string _type2;
        private string _oc2_p01_o01;
        private string _oc2_p01_o02;
        private string _oc2_p01_o03;
        private string _oc2_p02_o01;
        private string _oc2_p02_o02;
        private string _oc2_p02_o03;
        private string _oc2_p02_o04;
        private string _oc2_p03_o01;
        private string _oc2_p04_o01;
        private string _variant_image;
        private string _subposition_image;
        private string _attachment;
        private string _case_leakage;
        private string _damper_leakage;
        private string _material;
        private string _connection;
        private string _variant_price;
        private string _subposition_price;
        private string _silencer_variant;
        private string _variant_oc_text1;
        private string _variant_oc_text2;
        private string _unit_image;
        private string _attachment_image;
        /// <summary>
        /// The 22 Oc_p08 fields are filled from the last 22 constructor arguments, o01 through o22
        /// in order.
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
        #endregion

        /// <summary>
        /// Takes one argument per stored value and assigns each to the property of the same name,
        /// in parameter order. Nothing is validated, trimmed or defaulted, so null strings and any
        /// double are kept as passed. The order runs id through oc_p15_o02 first, then serieAlias
        /// and the group values, then vVS and the flow and acoustic doubles; the silencer values
        /// come between digital and qvRangeGroup, and the Oc_p08 values come last at positions 101
        /// to 122.
        /// </summary>
        public ResultData(int id, string variant_configurable, string variant_oc_text, string oc2_text, string type, string oc_p01_o00, string oc_p01_o01, string oc_p01_o02, string oc_p01_o03, string oc_p01_o04, string oc_p02_o01, string oc_p02_o02, string oc_p02_o03, string oc_p03_o01, string oc_p04_o01, string oc_p05_o01, string oc_p05_o02, string oc_p07_o01, string oc_p12_o00, string oc_p12_o01, string oc_p12_o02, string oc_p12_o03, string oc_p12_o04, string oc_p12_o05, string oc_p13_o01, string oc_p13_o02, string oc_p13_o03, string oc_p13_o04, string oc_p14_o01, string oc_p15_o01, string oc_p15_o02, string serieAlias, int acousticParent, int groupID, int groupIndex, string v_alternative, string vVS, double vmin, double vmax, double vmin_min, double vmax_max, double vmin_list, double vmax_list, double v_acoust, double velocity, double room_Lp, double dp_st, string air_check, string case_check, string dp_min_check, string room_check, double air_Lw, double air_Lp, double case_Lw, double case_Lp, double dp_st_min, string construction, string size, string vDI6022, string upstream, string medium, string actuator, string analogue, string digital, string silencer_category, string silencer_variant, System.Guid silencer_group_id, System.Guid silencer_id, int silencer_serie_id, string qvRangeGroup, string transducer, string characteristic, string eM_supply, string eM_comm, string eM_zero, string market, string unit_image2, string type2, string oc2_p01_o01, string oc2_p01_o02, string oc2_p01_o03, string oc2_p02_o01, string oc2_p02_o02, string oc2_p02_o03, string oc2_p02_o04, string oc2_p03_o01, string oc2_p04_o01, string variant_image, string subposition_image, string attachment, string case_leakage, string damper_leakage, string material, string connection, string variant_price, string subposition_price, string variant_oc_text1, string variant_oc_text2, string unit_image, string attachment_image, string oc_p08_o01, string oc_p08_o02, string oc_p08_o03, string oc_p08_o04, string oc_p08_o05, string oc_p08_o06, string oc_p08_o07, string oc_p08_o08, string oc_p08_o09, string oc_p08_o10, string oc_p08_o11, string oc_p08_o12, string oc_p08_o13, string oc_p08_o14, string oc_p08_o15, string oc_p08_o16, string oc_p08_o17, string oc_p08_o18, string oc_p08_o19, string oc_p08_o20, string oc_p08_o21, string oc_p08_o22)
        {
            this.Id = id;
            // From here on, each assignment goes through a virtual setter, so an override in a
            // derived class runs during this constructor, before that derived class's own
            // constructor body.
            this.Variant_configurable = variant_configurable;
            this.Variant_oc_text = variant_oc_text;
            this.Oc2_text = oc2_text;
            this.Type = type;
            this.Oc_p01_o00 = oc_p01_o00;
            this.Oc_p01_o01 = oc_p01_o01;
            this.Oc_p01_o02 = oc_p01_o02;
            this.Oc_p01_o03 = oc_p01_o03;
            this.Oc_p01_o04 = oc_p01_o04;
            this.Oc_p02_o01 = oc_p02_o01;
            this.Oc_p02_o02 = oc_p02_o02;
            this.Oc_p02_o03 = oc_p02_o03;
            this.Oc_p03_o01 = oc_p03_o01;
            this.Oc_p04_o01 = oc_p04_o01;
            this.Oc_p05_o01 = oc_p05_o01;
            this.Oc_p05_o02 = oc_p05_o02;
            this.Oc_p07_o01 = oc_p07_o01;
            this.Oc_p12_o00 = oc_p12_o00;
            this.Oc_p12_o01 = oc_p12_o01;
            this.Oc_p12_o02 = oc_p12_o02;
            this.Oc_p12_o03 = oc_p12_o03;
            this.Oc_p12_o04 = oc_p12_o04;
            this.Oc_p12_o05 = oc_p12_o05;
            this.Oc_p13_o01 = oc_p13_o01;
            this.Oc_p13_o02 = oc_p13_o02;
            this.Oc_p13_o03 = oc_p13_o03;
            this.Oc_p13_o04 = oc_p13_o04;
            this.Oc_p14_o01 = oc_p14_o01;
            this.Oc_p15_o01 = oc_p15_o01;
            this.Oc_p15_o02 = oc_p15_o02;
            // serieAlias through vVS are assigned before vmin and vmax. Column orders these the
            // other way round: Vmin (31) and Vmax (32) come before SerieAlias (33).
            this.SerieAlias = serieAlias;
            this.AcousticParent = acousticParent;
            this.GroupId = groupID;
            this.GroupIndex = groupIndex;
            this.V_alternative = v_alternative;
            this.VVS = vVS;
            this.Vmin = vmin;
            this.Vmax = vmax;
            this.Vmin_min = vmin_min;
            this.Vmax_max = vmax_max;
            this.Vmin_list = vmin_list;
            this.Vmax_list = vmax_list;
            this.V_acoust = v_acoust;
            this.Velocity = velocity;
            this.Room_Lp = room_Lp;
            this.Dp_st = dp_st;
            this.Air_check = air_check;
            this.Case_check = case_check;
            this.Dp_min_check = dp_min_check;
            this.Room_check = room_check;
            this.Air_Lw = air_Lw;
            this.Air_Lp = air_Lp;
            this.Case_Lw = case_Lw;
            this.Case_Lp = case_Lp;
            this.Dp_st_min = dp_st_min;
            this.Construction = construction;
            this.Size = size;
            this.VDI6022 = vDI6022;
            this.Upstream = upstream;
            this.Medium = medium;
            this.Actuator = actuator;
            this.Analogue = analogue;
            this.Digital = digital;
            // The silencer values are assigned here in the order category, variant, group id, id,
            // series id, even though _silencer_variant is declared among the price fields.
            this.Silencer_category = silencer_category;
            this.Silencer_variant = silencer_variant;
            this.Silencer_group_id = silencer_group_id;
            this.Silencer_id = silencer_id;
            this.Silencer_serie_id = silencer_serie_id;
            this.QvRangeGroup = qvRangeGroup;
            this.Transducer = transducer;
            this.Characteristic = characteristic;
            this.EM_supply = eM_supply;
            this.EM_comm = eM_comm;
            this.EM_zero = eM_zero;
            this.Market = market;
            this.Unit_image2 = unit_image2;
            this.Type2 = type2;
            // oc2_p01_o02 and oc2_p01_o03 come between Oc2_p01_o01 and Oc2_p02_o01 here, whereas
            // Column numbers those two neighbours 72 and 73 with nothing between them.
            this.Oc2_p01_o01 = oc2_p01_o01;
            this.Oc2_p01_o02 = oc2_p01_o02;
            this.Oc2_p01_o03 = oc2_p01_o03;
            this.Oc2_p02_o01 = oc2_p02_o01;
            this.Oc2_p02_o02 = oc2_p02_o02;
            this.Oc2_p02_o03 = oc2_p02_o03;
            this.Oc2_p02_o04 = oc2_p02_o04;
            this.Oc2_p03_o01 = oc2_p03_o01;
            this.Oc2_p04_o01 = oc2_p04_o01;
            this.Variant_image = variant_image;
            this.Subposition_image = subposition_image;
            this.Attachment = attachment;
            this.Case_leakage = case_leakage;
            this.Damper_leakage = damper_leakage;
            this.Material = material;
            this.Connection = connection;
            this.Variant_price = variant_price;
            this.Subposition_price = subposition_price;
            this.Variant_oc_text1 = variant_oc_text1;
            this.Variant_oc_text2 = variant_oc_text2;
            this.Unit_image = unit_image;
            this.Attachment_image = attachment_image;
            // Arguments 101 through 122 land here. Passing one too few or too many positional
            // arguments earlier in the list moves every later value into the wrong property
            // without any error.
            this.Oc_p08_o01 = oc_p08_o01;
            this.Oc_p08_o02 = oc_p08_o02;
            this.Oc_p08_o03 = oc_p08_o03;
            this.Oc_p08_o04 = oc_p08_o04;
            this.Oc_p08_o05 = oc_p08_o05;
            this.Oc_p08_o06 = oc_p08_o06;
            this.Oc_p08_o07 = oc_p08_o07;
            this.Oc_p08_o08 = oc_p08_o08;
            this.Oc_p08_o09 = oc_p08_o09;
            this.Oc_p08_o10 = oc_p08_o10;
            this.Oc_p08_o11 = oc_p08_o11;
            this.Oc_p08_o12 = oc_p08_o12;
            this.Oc_p08_o13 = oc_p08_o13;
            this.Oc_p08_o14 = oc_p08_o14;
            this.Oc_p08_o15 = oc_p08_o15;
            this.Oc_p08_o16 = oc_p08_o16;
            this.Oc_p08_o17 = oc_p08_o17;
            this.Oc_p08_o18 = oc_p08_o18;
            this.Oc_p08_o19 = oc_p08_o19;
            this.Oc_p08_o20 = oc_p08_o20;
            this.Oc_p08_o21 = oc_p08_o21;
            this.Oc_p08_o22 = oc_p08_o22;
        }

        #region Properties

        /// <summary>
        /// Id is the only non-virtual property, so a derived class can override every property
        /// except this one.
        /// </summary>
        public int Id { get { return this._id; } set { this._id = value; } }
        /// <summary>
        /// From here on, each property passes straight through to its field, with no conversion,
        /// validation or change notification, so a get returns the last value set.
        /// </summary>
        public virtual string Type { get { return this._type; } set { this._type = value; } }
        public virtual string Variant_configurable { get { return this._variant_configurable; } set { this._variant_configurable = value; } }
        public virtual string Variant_oc_text { get { return this._variant_oc_text; } set { this._variant_oc_text = value; } }
        public virtual string Oc2_text { get { return this._oc2_text; } set { this._oc2_text = value; } }
        public virtual string Oc_p01_o00 { get { return this._Oc_p01_o00; } set { this._Oc_p01_o00 = value; } }
        public virtual string Oc_p01_o01 { get { return this._Oc_p01_o01; } set { this._Oc_p01_o01 = value; } }
        public virtual string Oc_p01_o02 { get { return this._Oc_p01_o02; } set { this._Oc_p01_o02 = value; } }
        public virtual string Oc_p01_o03 { get { return this._Oc_p01_o03; } set { this._Oc_p01_o03 = value; } }
        public virtual string Oc_p01_o04 { get { return this._Oc_p01_o04; } set { this._Oc_p01_o04 = value; } }
        public virtual string Oc_p02_o01 { get { return this._Oc_p02_o01; } set { this._Oc_p02_o01 = value; } }
        public virtual string Oc_p02_o02 { get { return this._Oc_p02_o02; } set { this._Oc_p02_o02 = value; } }
        public virtual string Oc_p02_o03 { get { return this._Oc_p02_o03; } set { this._Oc_p02_o03 = value; } }
        public virtual string Oc_p03_o01 { get { return this._Oc_p03_o01; } set { this._Oc_p03_o01 = value; } }
        public virtual string Oc_p04_o01 { get { return this._Oc_p04_o01; } set { this._Oc_p04_o01 = value; } }
        public virtual string Oc_p05_o01 { get { return this._Oc_p05_o01; } set { this._Oc_p05_o01 = value; } }
        public virtual string Oc_p05_o02 { get { return this._Oc_p05_o02; } set { this._Oc_p05_o02 = value; } }
        public virtual string Oc_p07_o01 { get { return this._Oc_p07_o01; } set { this._Oc_p07_o01 = value; } }
        public virtual string Oc_p12_o00 { get { return this._Oc_p12_o00; } set { this._Oc_p12_o00 = value; } }
        public virtual string Oc_p12_o01 { get { return this._Oc_p12_o01; } set { this._Oc_p12_o01 = value; } }
        public virtual string Oc_p12_o02 { get { return this._Oc_p12_o02; } set { this._Oc_p12_o02 = value; } }
        public virtual string Oc_p12_o03 { get { return this._Oc_p12_o03; } set { this._Oc_p12_o03 = value; } }
        public virtual string Oc_p12_o04 { get { return this._Oc_p12_o04; } set { this._Oc_p12_o04 = value; } }
        public virtual string Oc_p12_o05 { get { return this._Oc_p12_o05; } set { this._Oc_p12_o05 = value; } }
        public virtual string Oc_p13_o01 { get { return this._Oc_p13_o01; } set { this._Oc_p13_o01 = value; } }
        public virtual string Oc_p13_o02 { get { return this._Oc_p13_o02; } set { this._Oc_p13_o02 = value; } }
        public virtual string Oc_p13_o03 { get { return this._Oc_p13_o03; } set { this._Oc_p13_o03 = value; } }
        public virtual string Oc_p13_o04 { get { return this._Oc_p13_o04; } set { this._Oc_p13_o04 = value; } }
        public virtual string Oc_p14_o01 { get { return this._Oc_p14_o01; } set { this._Oc_p14_o01 = value; } }
        public virtual string Oc_p15_o01 { get { return this._Oc_p15_o01; } set { this._Oc_p15_o01 = value; } }
        public virtual string Oc_p15_o02 { get { return this._Oc_p15_o02; } set { this._Oc_p15_o02 = value; } }
        /// <summary>
        /// Vmin and Vmax are independent, so setting one neither checks nor adjusts the other. The
        /// same holds for the Vmin_min and Vmax_max pair and the Vmin_list and Vmax_list pair.
        /// </summary>
        public virtual double Vmin { get { return this._vmin; } set { this._vmin = value; } }
        public virtual double Vmax { get { return this._vmax; } set { this._vmax = value; } }
        public virtual string SerieAlias { get { return this._SerieAlias; } set { this._SerieAlias = value; } }
        public virtual int AcousticParent { get { return this._AcousticParent; } set { this._AcousticParent = value; } }
        public virtual int GroupId { get { return this._groupId; } set { this._groupId = value; } }
        public virtual int GroupIndex { get { return this._groupIndex; } set { this._groupIndex = value; } }
        public virtual string V_alternative { get { return this._V_alternative; } set { this._V_alternative = value; } }
        public virtual string VVS { get { return this._VVS; } set { this._VVS = value; } }
        public virtual double Vmin_min { get { return this._Vmin_min; } set { this._Vmin_min = value; } }
        public virtual double Vmax_max { get { return this._Vmax_max; } set { this._Vmax_max = value; } }
        public virtual double Vmin_list { get { return this._Vmin_list; } set { this._Vmin_list = value; } }
        public virtual double Vmax_list { get { return this._Vmax_list; } set { this._Vmax_list = value; } }
        public virtual double V_acoust { get { return this._V_acoust; } set { this._V_acoust = value; } }
        public virtual double Velocity { get { return this._velocity; } set { this._velocity = value; } }
        public virtual double Room_Lp { get { return this._Room_Lp; } set { this._Room_Lp = value; } }
        public virtual double Dp_st { get { return this._Dp_st; } set { this._Dp_st = value; } }
        public virtual string Air_check { get { return this._Air_check; } set { this._Air_check = value; } }
        public virtual string Case_check { get { return this._Case_check; } set { this._Case_check = value; } }
        public virtual string Dp_min_check { get { return this._Dp_min_check; } set { this._Dp_min_check = value; } }
        public virtual string Room_check { get { return this._Room_check; } set { this._Room_check = value; } }
        public virtual double Air_Lw { get { return this._air_Lw; } set { this._air_Lw = value; } }
        public virtual double Air_Lp { get { return this._air_Lp; } set { this._air_Lp = value; } }
        public virtual double Case_Lw { get { return this._case_Lw; } set { this._case_Lw = value; } }
        public virtual double Case_Lp { get { return this._case_Lp; } set { this._case_Lp = value; } }
        public virtual double Dp_st_min { get { return this._dp_st_min; } set { this._dp_st_min = value; } }
        public virtual string Construction { get { return this._construction; } set { this._construction = value; } }
        public virtual string Size { get { return this._size; } set { this._size = value; } }
        public virtual string VDI6022 { get { return this._VDI6022; } set { this._VDI6022 = value; } }
        public virtual string Upstream { get { return this._upstream; } set { this._upstream = value; } }
        public virtual string Medium { get { return this._medium; } set { this._medium = value; } }
        public virtual string Actuator { get { return this._actuator; } set { this._actuator = value; } }
        public virtual string Analogue { get { return this._analogue; } set { this._analogue = value; } }
        public virtual string Digital { get { return this._digital; } set { this._digital = value; } }
        public virtual string Silencer_category { get { return this._silencer_category; } set { this._silencer_category = value; } }
        /// <summary>
        /// The silencer Guid and series id properties are set only through the constructor or their
        /// setters, since Column gives them no ordinal.
        /// </summary>
        public virtual System.Guid Silencer_group_id { get { return this._silencer_group_id; } set { this._silencer_group_id = value; } }
        public virtual System.Guid Silencer_id { get { return this._silencer_id; } set { this._silencer_id = value; } }
        public virtual int Silencer_serie_id { get { return this._silencer_serie_id; } set { this._silencer_serie_id = value; } }
        public virtual string QvRangeGroup { get { return this._qvRangeGroup; } set { this._qvRangeGroup = value; } }
        public virtual string Transducer { get { return this._transducer; } set { this._transducer = value; } }
        public virtual string Characteristic { get { return this._characteristic; } set { this._characteristic = value; } }
        public virtual string EM_supply { get { return this._eM_supply; } set { this._eM_supply = value; } }
        public virtual string EM_comm { get { return this._eM_comm; } set { this._eM_comm = value; } }
        public virtual string EM_zero { get { return this._eM_zero; } set { this._eM_zero = value; } }
        /// <summary>
        /// Oc_text2 returns null until something sets it after construction, because the
        /// constructor assigns Oc2_text but not this property.
        /// </summary>
        public virtual string Oc_text2 { get { return this._oc_text2; } set { this._oc_text2 = value; } }
        public virtual string Unit_image2 { get { return this._unit_image2; } set { this._unit_image2 = value; } }
        public virtual string Market { get { return this._market; } set { this._market = value; } }
        public virtual string Type2 { get { return this._type2; } set { this._type2 = value; } }
        public virtual string Oc2_p01_o01 { get { return this._oc2_p01_o01; } set { this._oc2_p01_o01 = value; } }
        public virtual string Oc2_p01_o02 { get { return this._oc2_p01_o02; } set { this._oc2_p01_o02 = value; } }
        public virtual string Oc2_p01_o03 { get { return this._oc2_p01_o03; } set { this._oc2_p01_o03 = value; } }
        public virtual string Oc2_p02_o01 { get { return this._oc2_p02_o01; } set { this._oc2_p02_o01 = value; } }
        public virtual string Oc2_p02_o02 { get { return this._oc2_p02_o02; } set { this._oc2_p02_o02 = value; } }
        public virtual string Oc2_p02_o03 { get { return this._oc2_p02_o03; } set { this._oc2_p02_o03 = value; } }
        public virtual string Oc2_p02_o04 { get { return this._oc2_p02_o04; } set { this._oc2_p02_o04 = value; } }
        public virtual string Oc2_p03_o01 { get { return this._oc2_p03_o01; } set { this._oc2_p03_o01 = value; } }
        public virtual string Oc2_p04_o01 { get { return this._oc2_p04_o01; } set { this._oc2_p04_o01 = value; } }
        public virtual string Variant_image { get { return this._variant_image; } set { this._variant_image = value; } }
        public virtual string Subposition_image { get { return this._subposition_image; } set { this._subposition_image = value; } }
        public virtual string Attachment { get { return this._attachment; } set { this._attachment = value; } }
        public virtual string Case_leakage { get { return this._case_leakage; } set { this._case_leakage = value; } }
        public virtual string Damper_leakage { get { return this._damper_leakage; } set { this._damper_leakage = value; } }
        public virtual string Material { get { return this._material; } set { this._material = value; } }
        public virtual string Connection { get { return this._connection; } set { this._connection = value; } }
        public virtual string Variant_price { get { return this._variant_price; } set { this._variant_price = value; } }
        public virtual string Subposition_price { get { return this._subposition_price; } set { this._subposition_price = value; } }
        public virtual string Silencer_variant { get { return this._silencer_variant; } set { this._silencer_variant = value; } }
        public virtual string Variant_oc_text1 { get { return this._variant_oc_text1; } set { this._variant_oc_text1 = value; } }
        public virtual string Variant_oc_text2 { get { return this._variant_oc_text2; } set { this._variant_oc_text2 = value; } }
        public virtual string Unit_image { get { return this._unit_image; } set { this._unit_image = value; } }
        public virtual string Attachment_image { get { return this._attachment_image; } set { this._attachment_image = value; } }
        /// <summary>
        /// Oc_p08_o01 to Oc_p08_o22 can be reached only by property name, since Column has no
        /// members for them.
        /// </summary>
        public virtual string Oc_p08_o01 { get { return this._Oc_p08_o01; } set { this._Oc_p08_o01 = value; } }
        public virtual string Oc_p08_o02 { get { return this._Oc_p08_o02; } set { this._Oc_p08_o02 = value; } }
        public virtual string Oc_p08_o03 { get { return this._Oc_p08_o03; } set { this._Oc_p08_o03 = value; } }
        public virtual string Oc_p08_o04 { get { return this._Oc_p08_o04; } set { this._Oc_p08_o04 = value; } }
        public virtual string Oc_p08_o05 { get { return this._Oc_p08_o05; } set { this._Oc_p08_o05 = value; } }
        public virtual string Oc_p08_o06 { get { return this._Oc_p08_o06; } set { this._Oc_p08_o06 = value; } }
        public virtual string Oc_p08_o07 { get { return this._Oc_p08_o07; } set { this._Oc_p08_o07 = value; } }
        public virtual string Oc_p08_o08 { get { return this._Oc_p08_o08; } set { this._Oc_p08_o08 = value; } }
        public virtual string Oc_p08_o09 { get { return this._Oc_p08_o09; } set { this._Oc_p08_o09 = value; } }
        public virtual string Oc_p08_o10 { get { return this._Oc_p08_o10; } set { this._Oc_p08_o10 = value; } }
        public virtual string Oc_p08_o11 { get { return this._Oc_p08_o11; } set { this._Oc_p08_o11 = value; } }
        public virtual string Oc_p08_o12 { get { return this._Oc_p08_o12; } set { this._Oc_p08_o12 = value; } }
        public virtual string Oc_p08_o13 { get { return this._Oc_p08_o13; } set { this._Oc_p08_o13 = value; } }
        public virtual string Oc_p08_o14 { get { return this._Oc_p08_o14; } set { this._Oc_p08_o14 = value; } }
        public virtual string Oc_p08_o15 { get { return this._Oc_p08_o15; } set { this._Oc_p08_o15 = value; } }
        public virtual string Oc_p08_o16 { get { return this._Oc_p08_o16; } set { this._Oc_p08_o16 = value; } }
        public virtual string Oc_p08_o17 { get { return this._Oc_p08_o17; } set { this._Oc_p08_o17 = value; } }
        public virtual string Oc_p08_o18 { get { return this._Oc_p08_o18; } set { this._Oc_p08_o18 = value; } }
        public virtual string Oc_p08_o19 { get { return this._Oc_p08_o19; } set { this._Oc_p08_o19 = value; } }
        public virtual string Oc_p08_o20 { get { return this._Oc_p08_o20; } set { this._Oc_p08_o20 = value; } }
        public virtual string Oc_p08_o21 { get { return this._Oc_p08_o21; } set { this._Oc_p08_o21 = value; } }
        public virtual string Oc_p08_o22 { get { return this._Oc_p08_o22; } set { this._Oc_p08_o22 = value; } }
        #endregion
    }
}
