/*
 * Stores 91 values as a flat, mutable record of strings, doubles, ints and Guids. A single
 * constructor takes 90 of them positionally and passes each through its property setter into a
 * private backing field. When construction returns, every value is populated except Oc_text2,
 * which has no parameter and must be set afterwards. No member computes, validates or converts
 * anything, so values come out exactly as they went in. The nested Column enum lists 84 names with
 * implicit ordinals, and in places its order differs from the constructor's parameter order, so
 * positional code must follow the list it actually targets.
 */
namespace CYSADEX.ProductWizard
{
    /// <summary>
    /// Used to display Type-Search results
    /// </summary>
    internal class ResultData
    {
        #region [ Private Properties ]

        /// <summary>
        /// Each private field backs exactly one public property below and is read or written
        /// nowhere else in the class. Reading a field and reading its property therefore give the
        /// same value unless a subclass overrides the property. Until assigned, strings hold null,
        /// numbers zero and Guids Guid.Empty, but the constructor overwrites every field except
        /// _oc_text2.
        /// </summary>
        private int _id;
        /// <summary>
        /// The three variant and option text fields are stored verbatim; an empty string and a null
        /// stay distinct, because nothing here normalises one into the other.
        /// </summary>
        private string _variant_configurable;
        private string _variant_oc_text;
        private string _oc2_text;
        private string _type;
        /// <summary>
        /// Field casing is mixed, as in _Oc_p01_o00 here against _oc2_p01_o01 further down. Only
        /// the matching property touches each field, so renaming a field means updating that one
        /// property and nothing else.
        /// </summary>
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
        /// _vmin and _vmax are declared here, but the constructor takes them as its 37th and 38th
        /// arguments, after v_alternative and vVS.
        /// </summary>
        private double _vmin;
        private double _vmax;
        private string _SerieAlias;
        private int _AcousticParent;
        private int _groupId;
        private int _groupIndex;
        private string _V_alternative;
        private string _VVS;
        /// <summary>
        /// The four range doubles that follow are stored independently. Nothing compares them with
        /// each other or with _vmin and _vmax, so any ordering between them, as well as NaN or
        /// infinity, is kept unchanged.
        /// </summary>
        private double _Vmin_min;
        private double _Vmax_max;
        private double _Vmin_list;
        private double _Vmax_list;
        /// <summary>
        /// The acoustic doubles and their check strings below are separate values. Setting a number
        /// never updates the related string, and the reverse is also true.
        /// </summary>
        private double _Room_Lp;
        private string _Air_check;
        private string _Case_check;
        private string _Room_check;
        private double _air_Lw;
        private double _air_Lp;
        private double _case_Lw;
        private double _case_Lp;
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
        /// The silencer identifiers are Guid value types, so they can never be null. An unassigned
        /// one reads as Guid.Empty, but the constructor sets both from its arguments.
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
        private string _oc_text2;
        private string _unit_image2;
        private string _market;
        private string _type2;
        /// <summary>
        /// The _oc2 fields form a second option group beside the _Oc fields above. They are filled
        /// from the oc2_ parameters near the end of the constructor's parameter list.
        /// </summary>
        private string _oc2_p01_o01;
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
        private string _variant_oc_text1;
        private string _variant_oc_text2;
        private string _unit_image;
        private string _attachment_image;

        #endregion [ Private Properties ]

        #region [ Constructor ]

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="id"></param>
        /// <param name="variant_configurable"></param>
        /// <param name="variant_oc_text"></param>
        /// <param name="oc2_text"></param>
        /// <param name="type"></param>
        /// <param name="oc_p01_o00"></param>
        /// <param name="oc_p01_o01"></param>
        /// <param name="oc_p01_o02"></param>
        /// <param name="oc_p01_o03"></param>
        /// <param name="oc_p01_o04"></param>
        /// <param name="oc_p02_o01"></param>
        /// <param name="oc_p02_o02"></param>
        /// <param name="oc_p02_o03"></param>
        /// <param name="oc_p03_o01"></param>
        /// <param name="oc_p04_o01"></param>
        /// <param name="oc_p05_o01"></param>
        /// <param name="oc_p05_o02"></param>
        /// <param name="oc_p07_o01"></param>
        /// <param name="oc_p12_o00"></param>
        /// <param name="oc_p12_o01"></param>
        /// <param name="oc_p12_o02"></param>
        /// <param name="oc_p12_o03"></param>
        /// <param name="oc_p12_o04"></param>
        /// <param name="oc_p12_o05"></param>
        /// <param name="oc_p13_o01"></param>
        /// <param name="oc_p13_o02"></param>
        /// <param name="oc_p13_o03"></param>
        /// <param name="oc_p13_o04"></param>
        /// <param name="oc_p14_o01"></param>
        /// <param name="oc_p15_o01"></param>
        /// <param name="oc_p15_o02"></param>
        /// <param name="serieAlias"></param>
        /// <param name="acousticParent"></param>
        /// <param name="groupID"></param>
        /// <param name="groupIndex"></param>
        /// <param name="v_alternative"></param>
        /// <param name="vVS"></param>
        /// <param name="vmin"></param>
        /// <param name="vmax"></param>
        /// <param name="vmin_min"></param>
        /// <param name="vmax_max"></param>
        /// <param name="vmin_list"></param>
        /// <param name="vmax_list"></param>
        /// <param name="room_Lp"></param>
        /// <param name="air_check"></param>
        /// <param name="case_check"></param>
        /// <param name="room_check"></param>
        /// <param name="air_Lw"></param>
        /// <param name="air_Lp"></param>
        /// <param name="case_Lw"></param>
        /// <param name="case_Lp"></param>
        /// <param name="construction"></param>
        /// <param name="size"></param>
        /// <param name="vDI6022"></param>
        /// <param name="upstream"></param>
        /// <param name="medium"></param>
        /// <param name="actuator"></param>
        /// <param name="analogue"></param>
        /// <param name="digital"></param>
        /// <param name="silencer_category"></param>
        /// <param name="silencer_group_id"></param>
        /// <param name="silencer_id"></param>
        /// <param name="silencer_serie_id"></param>
        /// <param name="qvRangeGroup"></param>
        /// <param name="transducer"></param>
        /// <param name="characteristic"></param>
        /// <param name="eM_supply"></param>
        /// <param name="eM_comm"></param>
        /// <param name="eM_zero"></param>
        /// <param name="market"></param>
        /// <param name="unit_image2"></param>
        /// <param name="type2"></param>
        /// <param name="oc2_p01_o01"></param>
        /// <param name="oc2_p02_o01"></param>
        /// <param name="oc2_p02_o02"></param>
        /// <param name="oc2_p02_o03"></param>
        /// <param name="oc2_p02_o04"></param>
        /// <param name="oc2_p03_o01"></param>
        /// <param name="oc2_p04_o01"></param>
        /// <param name="variant_image"></param>
        /// <param name="subposition_image"></param>
        /// <param name="attachment"></param>
        /// <param name="case_leakage"></param>
        /// <param name="damper_leakage"></param>
        /// <param name="material"></param>
        /// <param name="connection"></param>
        /// <param name="variant_oc_text1"></param>
        /// <param name="variant_oc_text2"></param>
        /// <param name="unit_image"></param>
        /// <param name="attachment_image"></param>
        public ResultData(int id,
            string variant_configurable, string variant_oc_text, string oc2_text,
            string type,
            string oc_p01_o00, string oc_p01_o01, string oc_p01_o02, string oc_p01_o03,
            string oc_p01_o04, string oc_p02_o01, string oc_p02_o02, string oc_p02_o03,
            string oc_p03_o01, string oc_p04_o01, string oc_p05_o01, string oc_p05_o02,
            string oc_p07_o01, string oc_p12_o00, string oc_p12_o01, string oc_p12_o02,
            string oc_p12_o03, string oc_p12_o04, string oc_p12_o05, string oc_p13_o01,
            string oc_p13_o02, string oc_p13_o03, string oc_p13_o04, string oc_p14_o01,
            string oc_p15_o01, string oc_p15_o02, string serieAlias, int acousticParent,
            int groupID, int groupIndex, string v_alternative, string vVS, double vmin,
            double vmax, double vmin_min, double vmax_max, double vmin_list, double vmax_list,
            double room_Lp, string air_check, string case_check, string room_check,
            double air_Lw, double air_Lp, double case_Lw, double case_Lp, string construction,
            string size, string vDI6022, string upstream, string medium, string actuator,
            string analogue, string digital, string silencer_category, System.Guid silencer_group_id,
            System.Guid silencer_id, int silencer_serie_id, string qvRangeGroup,
            string transducer, string characteristic, string eM_supply, string eM_comm,
            string eM_zero, string market, string unit_image2, string type2, string oc2_p01_o01,
            string oc2_p02_o01, string oc2_p02_o02, string oc2_p02_o03, string oc2_p02_o04,
            string oc2_p03_o01, string oc2_p04_o01, string variant_image, string subposition_image,
            string attachment, string case_leakage, string damper_leakage, string material,
            string connection, string variant_oc_text1, string variant_oc_text2, string unit_image,
            string attachment_image)
        {
            // Every value goes through its setter rather than straight into the field. Because all
            // properties except Id are virtual, a subclass's setter override runs here, before
            // that subclass's own constructor body has executed.
            this.Id = id;
            // String arguments are stored without null or empty checks, so passing null leaves the
            // corresponding property null.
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
            // The int arguments acousticParent, groupID, groupIndex and, further down,
            // silencer_serie_id are stored as given; zero and negative values are accepted.
            this.SerieAlias = serieAlias;
            this.AcousticParent = acousticParent;
            // The parameter is spelled groupID but is stored in GroupId. A call that uses named
            // arguments must use the parameter's spelling, not the property's.
            this.GroupId = groupID;
            this.GroupIndex = groupIndex;
            this.V_alternative = v_alternative;
            this.VVS = vVS;
            // Positionally, vmin is the 37th argument while Column.Vmin is 31. Arguments lined up
            // by Column order would therefore land in the wrong parameters from V_alternative
            // onward; named arguments avoid that.
            this.Vmin = vmin;
            this.Vmax = vmax;
            // The min, max and list doubles are copied one for one. The constructor never compares
            // them with vmin or vmax, so an inverted range is kept exactly as passed.
            this.Vmin_min = vmin_min;
            this.Vmax_max = vmax_max;
            this.Vmin_list = vmin_list;
            this.Vmax_list = vmax_list;
            this.Room_Lp = room_Lp;
            this.Air_check = air_check;
            this.Case_check = case_check;
            // room_check is taken and stored like air_check and case_check, but unlike those two
            // it has no Column member.
            this.Room_check = room_check;
            this.Air_Lw = air_Lw;
            this.Air_Lp = air_Lp;
            this.Case_Lw = case_Lw;
            this.Case_Lp = case_Lp;
            this.Construction = construction;
            this.Size = size;
            this.VDI6022 = vDI6022;
            this.Upstream = upstream;
            this.Medium = medium;
            this.Actuator = actuator;
            this.Analogue = analogue;
            this.Digital = digital;
            this.Silencer_category = silencer_category;
            // Guid arguments are copied by value; a Guid.Empty argument is stored like any other
            // identifier.
            this.Silencer_group_id = silencer_group_id;
            this.Silencer_id = silencer_id;
            this.Silencer_serie_id = silencer_serie_id;
            this.QvRangeGroup = qvRangeGroup;
            this.Transducer = transducer;
            this.Characteristic = characteristic;
            this.EM_supply = eM_supply;
            this.EM_comm = eM_comm;
            this.EM_zero = eM_zero;
            // market follows eM_zero directly in the parameter list. Among the properties,
            // Oc_text2 sits between EM_zero and Market, and this gap is where it is skipped.
            this.Market = market;
            this.Unit_image2 = unit_image2;
            this.Type2 = type2;
            this.Oc2_p01_o01 = oc2_p01_o01;
            this.Oc2_p02_o01 = oc2_p02_o01;
            this.Oc2_p02_o02 = oc2_p02_o02;
            this.Oc2_p02_o03 = oc2_p02_o03;
            this.Oc2_p02_o04 = oc2_p02_o04;
            this.Oc2_p03_o01 = oc2_p03_o01;
            this.Oc2_p04_o01 = oc2_p04_o01;
            // The image, attachment, leakage, material, connection and text strings to the end of
            // the list are stored without inspecting their content.
            this.Variant_image = variant_image;
            this.Subposition_image = subposition_image;
            this.Attachment = attachment;
            this.Case_leakage = case_leakage;
            this.Damper_leakage = damper_leakage;
            this.Material = material;
            this.Connection = connection;
            this.Variant_oc_text1 = variant_oc_text1;
            this.Variant_oc_text2 = variant_oc_text2;
            this.Unit_image = unit_image;
            this.Attachment_image = attachment_image;
        }

        #endregion [ Constructor ]

        #region [ Get & Set Properties ]

        /// <summary>
        /// Id is the only property not marked virtual, so a subclass can override every other
        /// accessor but not this one.
        /// </summary>
        public int Id { get => _id; set => _id = value; }

        /// <summary>
        /// Inside this class, the simple name Type resolves to this property, so any reference here
        /// to System.Type must be written fully qualified.
        /// </summary>
        public virtual string Type { get => _type; set => _type = value; }

        /// <summary>
        /// Every virtual property is a get/set over its own field with no validation, conversion or
        /// change notification; setting one after construction simply replaces the stored value.
        /// </summary>
        public virtual string Variant_configurable { get => _variant_configurable; set => _variant_configurable = value; }

        public virtual string Variant_oc_text { get => _variant_oc_text; set => _variant_oc_text = value; }

        public virtual string Oc2_text { get => _oc2_text; set => _oc2_text = value; }

        public virtual string Oc_p01_o00 { get => _Oc_p01_o00; set => _Oc_p01_o00 = value; }

        public virtual string Oc_p01_o01 { get => _Oc_p01_o01; set => _Oc_p01_o01 = value; }

        public virtual string Oc_p01_o02 { get => _Oc_p01_o02; set => _Oc_p01_o02 = value; }

        public virtual string Oc_p01_o03 { get => _Oc_p01_o03; set => _Oc_p01_o03 = value; }

        public virtual string Oc_p01_o04 { get => _Oc_p01_o04; set => _Oc_p01_o04 = value; }

        public virtual string Oc_p02_o01 { get => _Oc_p02_o01; set => _Oc_p02_o01 = value; }

        public virtual string Oc_p02_o02 { get => _Oc_p02_o02; set => _Oc_p02_o02 = value; }

        public virtual string Oc_p02_o03 { get => _Oc_p02_o03; set => _Oc_p02_o03 = value; }

        public virtual string Oc_p03_o01 { get => _Oc_p03_o01; set => _Oc_p03_o01 = value; }

        public virtual string Oc_p04_o01 { get => _Oc_p04_o01; set => _Oc_p04_o01 = value; }

        public virtual string Oc_p05_o01 { get => _Oc_p05_o01; set => _Oc_p05_o01 = value; }

        public virtual string Oc_p05_o02 { get => _Oc_p05_o02; set => _Oc_p05_o02 = value; }

        public virtual string Oc_p07_o01 { get => _Oc_p07_o01; set => _Oc_p07_o01 = value; }

        /// <summary>
        /// This property's Column counterpart is spelled oc_p12_o00 with a lowercase first letter.
        /// Column.ToString() therefore returns a name that differs in case from this property's
        /// name.
        /// </summary>
        public virtual string Oc_p12_o00 { get => _Oc_p12_o00; set => _Oc_p12_o00 = value; }

        public virtual string Oc_p12_o01 { get => _Oc_p12_o01; set => _Oc_p12_o01 = value; }

        public virtual string Oc_p12_o02 { get => _Oc_p12_o02; set => _Oc_p12_o02 = value; }

        public virtual string Oc_p12_o03 { get => _Oc_p12_o03; set => _Oc_p12_o03 = value; }

        public virtual string Oc_p12_o04 { get => _Oc_p12_o04; set => _Oc_p12_o04 = value; }

        public virtual string Oc_p12_o05 { get => _Oc_p12_o05; set => _Oc_p12_o05 = value; }

        public virtual string Oc_p13_o01 { get => _Oc_p13_o01; set => _Oc_p13_o01 = value; }

        public virtual string Oc_p13_o02 { get => _Oc_p13_o02; set => _Oc_p13_o02 = value; }

        public virtual string Oc_p13_o03 { get => _Oc_p13_o03; set => _Oc_p13_o03 = value; }

        public virtual string Oc_p13_o04 { get => _Oc_p13_o04; set => _Oc_p13_o04 = value; }

        public virtual string Oc_p14_o01 { get => _Oc_p14_o01; set => _Oc_p14_o01 = value; }

        public virtual string Oc_p15_o01 { get => _Oc_p15_o01; set => _Oc_p15_o01 = value; }

        public virtual string Oc_p15_o02 { get => _Oc_p15_o02; set => _Oc_p15_o02 = value; }

        /// <summary>
        /// Vmin and Vmax are declared right after the Oc_p15 properties, matching their Column
        /// ordinals of 31 and 32 rather than their constructor positions.
        /// </summary>
        public virtual double Vmin { get => _vmin; set => _vmin = value; }

        public virtual double Vmax { get => _vmax; set => _vmax = value; }

        public virtual string SerieAlias { get => _SerieAlias; set => _SerieAlias = value; }

        /// <summary>
        /// AcousticParent, GroupId and GroupIndex are stored independently; nothing here checks
        /// them against other instances or against each other.
        /// </summary>
        public virtual int AcousticParent { get => _AcousticParent; set => _AcousticParent = value; }

        public virtual int GroupId { get => _groupId; set => _groupId = value; }

        public virtual int GroupIndex { get => _groupIndex; set => _groupIndex = value; }

        public virtual string V_alternative { get => _V_alternative; set => _V_alternative = value; }

        /// <summary>
        /// VVS has no Column member, so Column.V_alternative (37) is followed directly by Vmin_min
        /// (38).
        /// </summary>
        public virtual string VVS { get => _VVS; set => _VVS = value; }

        public virtual double Vmin_min { get => _Vmin_min; set => _Vmin_min = value; }

        public virtual double Vmax_max { get => _Vmax_max; set => _Vmax_max = value; }

        public virtual double Vmin_list { get => _Vmin_list; set => _Vmin_list = value; }

        public virtual double Vmax_list { get => _Vmax_list; set => _Vmax_list = value; }

        public virtual double Room_Lp { get => _Room_Lp; set => _Room_Lp = value; }

        public virtual string Air_check { get => _Air_check; set => _Air_check = value; }

        public virtual string Case_check { get => _Case_check; set => _Case_check = value; }

        /// <summary>
        /// Because Room_check has no Column member, Column.Case_check (44) is followed directly by
        /// Air_Lw (45).
        /// </summary>
        public virtual string Room_check { get => _Room_check; set => _Room_check = value; }

        public virtual double Air_Lw { get => _air_Lw; set => _air_Lw = value; }

        public virtual double Air_Lp { get => _air_Lp; set => _air_Lp = value; }

        public virtual double Case_Lw { get => _case_Lw; set => _case_Lw = value; }

        public virtual double Case_Lp { get => _case_Lp; set => _case_Lp = value; }

        public virtual string Construction { get => _construction; set => _construction = value; }

        public virtual string Size { get => _size; set => _size = value; }

        public virtual string VDI6022 { get => _VDI6022; set => _VDI6022 = value; }

        public virtual string Upstream { get => _upstream; set => _upstream = value; }

        public virtual string Medium { get => _medium; set => _medium = value; }

        public virtual string Actuator { get => _actuator; set => _actuator = value; }

        public virtual string Analogue { get => _analogue; set => _analogue = value; }

        public virtual string Digital { get => _digital; set => _digital = value; }

        /// <summary>
        /// None of the four silencer properties has a Column member, so Column.Digital (56) is
        /// followed directly by qvRangeGroup (57).
        /// </summary>
        public virtual string Silencer_category { get => _silencer_category; set => _silencer_category = value; }

        public virtual System.Guid Silencer_group_id { get => _silencer_group_id; set => _silencer_group_id = value; }

        public virtual System.Guid Silencer_id { get => _silencer_id; set => _silencer_id = value; }

        public virtual int Silencer_serie_id { get => _silencer_serie_id; set => _silencer_serie_id = value; }

        /// <summary>
        /// Its Column counterpart is spelled qvRangeGroup, another case difference that affects any
        /// case-sensitive comparison of names.
        /// </summary>
        public virtual string QvRangeGroup { get => _qvRangeGroup; set => _qvRangeGroup = value; }

        public virtual string Transducer { get => _transducer; set => _transducer = value; }

        public virtual string Characteristic { get => _characteristic; set => _characteristic = value; }

        public virtual string EM_supply { get => _eM_supply; set => _eM_supply = value; }

        public virtual string EM_comm { get => _eM_comm; set => _eM_comm = value; }

        public virtual string EM_zero { get => _eM_zero; set => _eM_zero = value; }

        /// <summary>
        /// This setter is the only way Oc_text2 gets a value; on a freshly constructed instance it
        /// reads null.
        /// </summary>
        public virtual string Oc_text2 { get => _oc_text2; set => _oc_text2 = value; }

        public virtual string Unit_image2 { get => _unit_image2; set => _unit_image2 = value; }

        public virtual string Market { get => _market; set => _market = value; }

        public virtual string Type2 { get => _type2; set => _type2 = value; }

        public virtual string Oc2_p01_o01 { get => _oc2_p01_o01; set => _oc2_p01_o01 = value; }

        public virtual string Oc2_p02_o01 { get => _oc2_p02_o01; set => _oc2_p02_o01 = value; }

        public virtual string Oc2_p02_o02 { get => _oc2_p02_o02; set => _oc2_p02_o02 = value; }

        public virtual string Oc2_p02_o03 { get => _oc2_p02_o03; set => _oc2_p02_o03 = value; }

        public virtual string Oc2_p02_o04 { get => _oc2_p02_o04; set => _oc2_p02_o04 = value; }

        public virtual string Oc2_p03_o01 { get => _oc2_p03_o01; set => _oc2_p03_o01 = value; }

        public virtual string Oc2_p04_o01 { get => _oc2_p04_o01; set => _oc2_p04_o01 = value; }

        public virtual string Variant_image { get => _variant_image; set => _variant_image = value; }

        public virtual string Subposition_image { get => _subposition_image; set => _subposition_image = value; }

        public virtual string Attachment { get => _attachment; set => _attachment = value; }

        public virtual string Case_leakage { get => _case_leakage; set => _case_leakage = value; }

        public virtual string Damper_leakage { get => _damper_leakage; set => _damper_leakage = value; }

        public virtual string Material { get => _material; set => _material = value; }

        public virtual string Connection { get => _connection; set => _connection = value; }

        public virtual string Variant_oc_text1 { get => _variant_oc_text1; set => _variant_oc_text1 = value; }

        public virtual string Variant_oc_text2 { get => _variant_oc_text2; set => _variant_oc_text2 = value; }

        public virtual string Unit_image { get => _unit_image; set => _unit_image = value; }

        /// <summary>
        /// Attachment_image is the 91st and last property and the last value the constructor
        /// assigns.
        /// </summary>
        public virtual string Attachment_image { get => _attachment_image; set => _attachment_image = value; }

        #endregion [ Get & Set Properties ]

        #region [ Enumerators ]

        /// <summary>
        /// Column indexes
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// Members have no explicit values, so each takes its zero-based position: Id is 0,
            /// Variant_configurable is 1 and Type is 4. Inserting, removing or moving a member
            /// renumbers every later one. The enum is public, but the class that contains it is
            /// internal, so it is reachable only inside this assembly.
            /// </summary>
            Id,
            Variant_configurable,
            Variant_oc_text,
            Oc2_text,
            Type,
            /// <summary>
            /// The Oc_p01 block runs from 5 (Oc_p01_o00) to 9 (Oc_p01_o04), and the Oc_p02 block
            /// from 10 to 12.
            /// </summary>
            Oc_p01_o00,
            Oc_p01_o01,
            Oc_p01_o02,
            Oc_p01_o03,
            Oc_p01_o04,
            Oc_p02_o01,
            Oc_p02_o02,
            Oc_p02_o03,
            Oc_p03_o01,
            Oc_p04_o01,
            Oc_p05_o01,
            Oc_p05_o02,
            Oc_p07_o01,
            /// <summary>
            /// oc_p12_o00 is 18. The Oc_p12 block ends at Oc_p12_o05 = 23, and the Oc_p15 block
            /// ends at Oc_p15_o02 = 30.
            /// </summary>
            oc_p12_o00,
            Oc_p12_o01,
            Oc_p12_o02,
            Oc_p12_o03,
            Oc_p12_o04,
            Oc_p12_o05,
            Oc_p13_o01,
            Oc_p13_o02,
            Oc_p13_o03,
            Oc_p13_o04,
            Oc_p14_o01,
            Oc_p15_o01,
            Oc_p15_o02,
            /// <summary>
            /// Vmin is 31 and Vmax is 32, placed ahead of SerieAlias (33), whereas the constructor
            /// takes vmin only after vVS.
            /// </summary>
            Vmin,
            Vmax,
            SerieAlias,
            AcousticParent,
            GroupId,
            GroupIndex,
            V_alternative,
            Vmin_min,
            Vmax_max,

            /// <summary>
            /// Vmin_list is 40 and Vmax_list is 41; the blank lines around them have no effect on
            /// the numbering.
            /// </summary>
            Vmin_list,
            Vmax_list,

            /// <summary>
            /// Room_Lp is 42, Air_check 43 and Case_check 44; the four Lw and Lp members then run
            /// from 45 to 48.
            /// </summary>
            Room_Lp,
            Air_check,
            Case_check,
            Air_Lw,
            Air_Lp,
            Case_Lw,
            Case_Lp,
            Construction,
            Size,
            /// <summary>
            /// VDI6022 is 51, and the members from Upstream (52) to Digital (56) follow in
            /// constructor order.
            /// </summary>
            VDI6022,
            Upstream,
            Medium,
            Actuator,
            Analogue,
            Digital,

            /// <summary>
            /// qvRangeGroup is 57, directly after Digital at 56.
            /// </summary>
            qvRangeGroup,
            Transducer,
            Characteristic,
            EM_supply,
            EM_comm,
            EM_zero,
            Market,
            Unit_image2,
            Type2,
            /// <summary>
            /// The Oc2 block spans Oc2_p01_o01 = 66 to Oc2_p04_o01 = 72.
            /// </summary>
            Oc2_p01_o01,
            Oc2_p02_o01,
            Oc2_p02_o02,
            Oc2_p02_o03,
            Oc2_p02_o04,
            Oc2_p03_o01,
            Oc2_p04_o01,
            /// <summary>
            /// Variant_image is 73, and the remaining members up to Unit_image (82) keep the
            /// constructor's parameter order.
            /// </summary>
            Variant_image,
            Subposition_image,
            Attachment,
            Case_leakage,
            Damper_leakage,
            Material,
            Connection,
            Variant_oc_text1,
            Variant_oc_text2,
            Unit_image,
            /// <summary>
            /// Attachment_image is the last member at 83, giving 84 members in all, seven fewer
            /// than the class's 91 properties.
            /// </summary>
            Attachment_image
        }

        #endregion [ Enumerators ]
    }
}
