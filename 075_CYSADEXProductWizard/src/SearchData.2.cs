/*
 * Holds one flat, mutable record of 90 values, mostly strings with some doubles, ints and Guids.
 * Each value sits in a private field behind a plain get/set property that does no checking or
 * conversion. The only constructor takes an object: pass null to get an empty record, or pass
 * another instance to copy every field from it. The nested Column enum lists one member per field,
 * in field declaration order, so each field gets a fixed number from 0 to 89. Adding a field takes
 * four matching edits: the field, its property, a copy line in the constructor and an enum member
 * in the right position.
 */
using System;


using CYSADEX;
using CYSADEX.Data;

namespace CYSADEX.ProductWizard
{
    /// <summary>
    /// Has no access modifier, so it is internal to its assembly, and it is not sealed. Because 89
    /// of its 90 properties are virtual, a subclass can override them, and that changes what the
    /// copy constructor reads from an instance of that subclass. No parameterless constructor is
    /// declared, so an empty instance is built with new SearchData(null).
    /// </summary>
    class SearchData
    { 
        /// <summary>
        /// Backs Id, the one property that is not virtual; holds 0 until set, including after
        /// construction from null.
        /// </summary>
        private int _id;
        
        /// <summary>
        /// Like every reference-type field here, this starts as null rather than an empty string,
        /// so readers must handle null for any string that was never set.
        /// </summary>
        private string _variant_configurable;
        
        /// <summary>
        /// Separate from _variant_oc_text1 and _variant_oc_text2 declared further down; the three
        /// are stored, exposed and copied independently of one another.
        /// </summary>
        private string _variant_oc_text;
        
        private string _type;
        
        /// <summary>
        /// First of 26 string fields named by a p number and an o number. The numbering has gaps:
        /// there is no p06 and no p08 to p11, while p03, p04, p07 and p14 have only o01. Only p01
        /// and p12 start at o00. Nothing in this class ties the numbers together; each field is a
        /// separate value.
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
        
        /// <summary>
        /// Starts the longest run among these fields, o00 to o05, and is the second group that
        /// begins at o00.
        /// </summary>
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
        /// Declared after the Oc_p group, yet the constructor copies it after Vmin and Vmax; each
        /// assignment writes a different field, so that order has no effect.
        /// </summary>
        private string _SerieAlias;
        
        /// <summary>
        /// Plain int with no validation that defaults to 0, so a stored 0 cannot be told apart from
        /// a value that was never set.
        /// </summary>
        private int _AcousticParent;
        
        /// <summary>
        /// Exposed as GroupId, with a lowercase d in the property name; the enum member keeps this
        /// field's spelling, _groupID.
        /// </summary>
        private int _groupID;
        
        /// <summary>
        /// The constructor copies this by reading the source's field directly rather than the
        /// GroupIndex property, unlike the values copied around it.
        /// </summary>
        private int _groupIndex;
        
        private string _V_alternative;
        
        private string _VVS;
        
        /// <summary>
        /// Four doubles that default to 0.0. The class keeps no ordering rule between them, so
        /// Vmin_min can be set above Vmax_max without any error.
        /// </summary>
        private double _Vmin_min;
        
        private double _Vmax_max;
        
        private double _Vmin_list;
        
        private double _Vmax_list;
        
        private double _Room_Lp;
        
        /// <summary>
        /// A string, not a bool, so any text can be stored, and an unset value is null rather than
        /// false; the same holds for the two fields after it.
        /// </summary>
        private string _Air_check;
        
        private string _Case_check;
        
        private string _Room_check;
        
        /// <summary>
        /// Backs Vmin. Its enum member is spelled _Vmin with a capital V, so a case-sensitive
        /// comparison of enum names with field names does not match this field or the five fields
        /// after it.
        /// </summary>
        private double _vmin;
        
        private double _vmax;
        
        /// <summary>
        /// Four doubles that default to 0.0; the constructor copies each of them through its
        /// virtual property.
        /// </summary>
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
        
        private string _Silencer_category;
        
        private string _Market;
        
        /// <summary>
        /// Two Guid fields that default to Guid.Empty. Guid is a value type, so the copy
        /// constructor gives the new instance its own values.
        /// </summary>
        private Guid _Silencer_group_id;
        
        private Guid _Silencer_id;
        
        /// <summary>
        /// Copied by value like the other ints; defaults to 0 when the instance is built from null.
        /// </summary>
        private int _Silencer_serie_id;

        /// <summary>
        /// First of six strings that start as null; the constructor copies all six through their
        /// properties.
        /// </summary>
        private string _qvRangeGroup;
        
        private string _transducer;
        
        private string _characteristic;
        
        private string _eM_supply;
        
        private string _eM_comm;
        
        private string _eM_zero;

        
        /// <summary>
        /// Starts a block of 21 fields after the blank line. For all but the first three of them,
        /// the constructor reads the source's private field instead of its property.
        /// </summary>
        private string _Oc2_text;
        
        private string _Unit_image2;
        
        private string _Type2;
        
        /// <summary>
        /// Seven string fields numbered like the Oc_p group but kept separate from it. p01, p03 and
        /// p04 have only o01, while p02 runs from o01 to o04.
        /// </summary>
        private string _Oc2_p01_o01;
        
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
        
        private string _variant_oc_text1;
        
        private string _variant_oc_text2;
        
        private string _unit_image;
        
        private string _attachment_image;
        
        /// <summary>
        /// The only non-virtual property, so a subclass can hide it with new but cannot override
        /// it. The copy constructor reads the source through the SearchData type, so it always gets
        /// this getter's result, which is the stored field.
        /// </summary>
        public int Id
        {
            get
            {
                return _id;
            }
            set
            {
                _id = value;
            }
        }
        
        /// <summary>
        /// Like the other 88 properties after Id, this is declared virtual, and its getter and
        /// setter only read or write the field. No check, trim or conversion happens, so a null or
        /// empty string is stored exactly as given.
        /// </summary>
        public virtual string Variant_configurable
        {
            get
            {
                return this._variant_configurable;
            }
            set
            {
                this._variant_configurable = value;
            }
        }
        
        public virtual string Variant_oc_text
        {
            get
            {
                return this._variant_oc_text;
            }
            set
            {
                this._variant_oc_text = value;
            }
        }
        
        public virtual string Type
        {
            get
            {
                return this._type;
            }
            set
            {
                this._type = value;
            }
        }
        
        public virtual string Oc_p01_o00
        {
            get
            {
                return this._Oc_p01_o00;
            }
            set
            {
                this._Oc_p01_o00 = value;
            }
        }
        
        public virtual string Oc_p01_o01
        {
            get
            {
                return this._Oc_p01_o01;
            }
            set
            {
                this._Oc_p01_o01 = value;
            }
        }
        
        public virtual string Oc_p01_o02
        {
            get
            {
                return this._Oc_p01_o02;
            }
            set
            {
                this._Oc_p01_o02 = value;
            }
        }
        
        public virtual string Oc_p01_o03
        {
            get
            {
                return this._Oc_p01_o03;
            }
            set
            {
                this._Oc_p01_o03 = value;
            }
        }
        
        public virtual string Oc_p01_o04
        {
            get
            {
                return this._Oc_p01_o04;
            }
            set
            {
                this._Oc_p01_o04 = value;
            }
        }
        
        public virtual string Oc_p02_o01
        {
            get
            {
                return this._Oc_p02_o01;
            }
            set
            {
                this._Oc_p02_o01 = value;
            }
        }
        
        public virtual string Oc_p02_o02
        {
            get
            {
                return this._Oc_p02_o02;
            }
            set
            {
                this._Oc_p02_o02 = value;
            }
        }
        
        public virtual string Oc_p02_o03
        {
            get
            {
                return this._Oc_p02_o03;
            }
            set
            {
                this._Oc_p02_o03 = value;
            }
        }
        
        public virtual string Oc_p03_o01
        {
            get
            {
                return this._Oc_p03_o01;
            }
            set
            {
                this._Oc_p03_o01 = value;
            }
        }
        
        public virtual string Oc_p04_o01
        {
            get
            {
                return this._Oc_p04_o01;
            }
            set
            {
                this._Oc_p04_o01 = value;
            }
        }
        
        public virtual string Oc_p05_o01
        {
            get
            {
                return this._Oc_p05_o01;
            }
            set
            {
                this._Oc_p05_o01 = value;
            }
        }
        
        public virtual string Oc_p05_o02
        {
            get
            {
                return this._Oc_p05_o02;
            }
            set
            {
                this._Oc_p05_o02 = value;
            }
        }
        
        public virtual string Oc_p07_o01
        {
            get
            {
                return this._Oc_p07_o01;
            }
            set
            {
                this._Oc_p07_o01 = value;
            }
        }
        
        public virtual string Oc_p12_o00
        {
            get
            {
                return this._Oc_p12_o00;
            }
            set
            {
                this._Oc_p12_o00 = value;
            }
        }
        
        public virtual string Oc_p12_o01
        {
            get
            {
                return this._Oc_p12_o01;
            }
            set
            {
                this._Oc_p12_o01 = value;
            }
        }
        
        public virtual string Oc_p12_o02
        {
            get
            {
                return this._Oc_p12_o02;
            }
            set
            {
                this._Oc_p12_o02 = value;
            }
        }
        
        public virtual string Oc_p12_o03
        {
            get
            {
                return this._Oc_p12_o03;
            }
            set
            {
                this._Oc_p12_o03 = value;
            }
        }
        
        public virtual string Oc_p12_o04
        {
            get
            {
                return this._Oc_p12_o04;
            }
            set
            {
                this._Oc_p12_o04 = value;
            }
        }
        
        public virtual string Oc_p12_o05
        {
            get
            {
                return this._Oc_p12_o05;
            }
            set
            {
                this._Oc_p12_o05 = value;
            }
        }
        
        public virtual string Oc_p13_o01
        {
            get
            {
                return this._Oc_p13_o01;
            }
            set
            {
                this._Oc_p13_o01 = value;
            }
        }
        
        public virtual string Oc_p13_o02
        {
            get
            {
                return this._Oc_p13_o02;
            }
            set
            {
                this._Oc_p13_o02 = value;
            }
        }
        
        public virtual string Oc_p13_o03
        {
            get
            {
                return this._Oc_p13_o03;
            }
            set
            {
                this._Oc_p13_o03 = value;
            }
        }
        
        public virtual string Oc_p13_o04
        {
            get
            {
                return this._Oc_p13_o04;
            }
            set
            {
                this._Oc_p13_o04 = value;
            }
        }
        
        public virtual string Oc_p14_o01
        {
            get
            {
                return this._Oc_p14_o01;
            }
            set
            {
                this._Oc_p14_o01 = value;
            }
        }
        
        public virtual string Oc_p15_o01
        {
            get
            {
                return this._Oc_p15_o01;
            }
            set
            {
                this._Oc_p15_o01 = value;
            }
        }
        
        public virtual string Oc_p15_o02
        {
            get
            {
                return this._Oc_p15_o02;
            }
            set
            {
                this._Oc_p15_o02 = value;
            }
        }
        
        public virtual string SerieAlias
        {
            get
            {
                return this._SerieAlias;
            }
            set
            {
                this._SerieAlias = value;
            }
        }
        
        public virtual int AcousticParent
        {
            get
            {
                return this._AcousticParent;
            }
            set
            {
                this._AcousticParent = value;
            }
        }
        
        /// <summary>
        /// The property name differs in case from its field _groupID. Code that looks members up by
        /// name must use GroupId for the property and _groupID for both the field and the enum
        /// member.
        /// </summary>
        public virtual int GroupId
        {
            get
            {
                return this._groupID;
            }
            set
            {
                this._groupID = value;
            }
        }
        
        /// <summary>
        /// The copy constructor bypasses this getter and reads _groupIndex from the source
        /// directly, so an override of GroupIndex in a subclass is not used when copying.
        /// </summary>
        public virtual int GroupIndex
        {
            get
            {
                return this._groupIndex;
            }
            set
            {
                this._groupIndex = value;
            }
        }
        
        public virtual string V_alternative
        {
            get
            {
                return this._V_alternative;
            }
            set
            {
                this._V_alternative = value;
            }
        }
        
        public virtual string VVS
        {
            get
            {
                return this._VVS;
            }
            set
            {
                this._VVS = value;
            }
        }
        
        /// <summary>
        /// Each of these four setters accepts any double, including negative values, NaN and
        /// infinities, because nothing is checked.
        /// </summary>
        public virtual double Vmin_min
        {
            get
            {
                return this._Vmin_min;
            }
            set
            {
                this._Vmin_min = value;
            }
        }
        
        public virtual double Vmax_max
        {
            get
            {
                return this._Vmax_max;
            }
            set
            {
                this._Vmax_max = value;
            }
        }
        
        public virtual double Vmin_list
        {
            get
            {
                return this._Vmin_list;
            }
            set
            {
                this._Vmin_list = value;
            }
        }
        
        public virtual double Vmax_list
        {
            get
            {
                return this._Vmax_list;
            }
            set
            {
                this._Vmax_list = value;
            }
        }
        
        public virtual double Room_Lp
        {
            get
            {
                return this._Room_Lp;
            }
            set
            {
                this._Room_Lp = value;
            }
        }
        
        /// <summary>
        /// Returns the stored string unchanged, so callers comparing it against text should allow
        /// for null.
        /// </summary>
        public virtual string Air_check
        {
            get
            {
                return this._Air_check;
            }
            set
            {
                this._Air_check = value;
            }
        }
        
        public virtual string Case_check
        {
            get
            {
                return this._Case_check;
            }
            set
            {
                this._Case_check = value;
            }
        }
        
        public virtual string Room_check
        {
            get
            {
                return this._Room_check;
            }
            set
            {
                this._Room_check = value;
            }
        }
        
        /// <summary>
        /// Stored without reference to Vmin_min, Vmax_max or Vmax; nothing keeps Vmin inside that
        /// range or below Vmax.
        /// </summary>
        public virtual double Vmin
        {
            get
            {
                return this._vmin;
            }
            set
            {
                this._vmin = value;
            }
        }
        
        public virtual double Vmax
        {
            get
            {
                return this._vmax;
            }
            set
            {
                this._vmax = value;
            }
        }
        
        public virtual double Air_Lw
        {
            get
            {
                return this._air_Lw;
            }
            set
            {
                this._air_Lw = value;
            }
        }
        
        public virtual double Air_Lp
        {
            get
            {
                return this._air_Lp;
            }
            set
            {
                this._air_Lp = value;
            }
        }
        
        public virtual double Case_Lw
        {
            get
            {
                return this._case_Lw;
            }
            set
            {
                this._case_Lw = value;
            }
        }
        
        public virtual double Case_Lp
        {
            get
            {
                return this._case_Lp;
            }
            set
            {
                this._case_Lp = value;
            }
        }
        
        public virtual string Construction
        {
            get
            {
                return this._construction;
            }
            set
            {
                this._construction = value;
            }
        }
        
        public virtual string Size
        {
            get
            {
                return this._size;
            }
            set
            {
                this._size = value;
            }
        }
        
        public virtual string VDI6022
        {
            get
            {
                return this._VDI6022;
            }
            set
            {
                this._VDI6022 = value;
            }
        }
        
        public virtual string Upstream
        {
            get
            {
                return this._upstream;
            }
            set
            {
                this._upstream = value;
            }
        }
        
        public virtual string Medium
        {
            get
            {
                return this._medium;
            }
            set
            {
                this._medium = value;
            }
        }
        
        public virtual string Actuator
        {
            get
            {
                return this._actuator;
            }
            set
            {
                this._actuator = value;
            }
        }
        
        public virtual string Analogue
        {
            get
            {
                return this._analogue;
            }
            set
            {
                this._analogue = value;
            }
        }
        
        public virtual string Digital
        {
            get
            {
                return this._digital;
            }
            set
            {
                this._digital = value;
            }
        }
        
        public virtual string Silencer_category
        {
            get
            {
                return this._Silencer_category;
            }
            set
            {
                this._Silencer_category = value;
            }
        }
        
        public virtual string Market
        {
            get
            {
                return this._Market;
            }
            set
            {
                this._Market = value;
            }
        }
        
        /// <summary>
        /// Returns the Guid by value, so changing a local variable that holds the result does not
        /// affect this instance.
        /// </summary>
        public virtual Guid Silencer_group_id
        {
            get
            {
                return this._Silencer_group_id;
            }
            set
            {
                this._Silencer_group_id = value;
            }
        }
        
        public virtual Guid Silencer_id
        {
            get
            {
                return this._Silencer_id;
            }
            set
            {
                this._Silencer_id = value;
            }
        }

        public virtual int Silencer_serie_id
        {
            get
            {
                return this._Silencer_serie_id;
            }
            set
            {
                this._Silencer_serie_id = value;
            }
        }

        public virtual string QvRangeGroup
        {
            get
            {
                return this._qvRangeGroup;
            }
            set
            {
                this._qvRangeGroup = value;
            }
        }
        
        public virtual string Transducer
        {
            get
            {
                return this._transducer;
            }
            set
            {
                this._transducer = value;
            }
        }
        
        public virtual string Characteristic
        {
            get
            {
                return this._characteristic;
            }
            set
            {
                this._characteristic = value;
            }
        }
        
        public virtual string EM_supply
        {
            get
            {
                return this._eM_supply;
            }
            set
            {
                this._eM_supply = value;
            }
        }
        
        public virtual string EM_comm
        {
            get
            {
                return this._eM_comm;
            }
            set
            {
                this._eM_comm = value;
            }
        }
        
        public virtual string EM_zero
        {
            get
            {
                return this._eM_zero;
            }
            set
            {
                this._eM_zero = value;
            }
        }
        
        /// <summary>
        /// The copy constructor reads this property, and also Unit_image2 and Type2. It does not
        /// call any property declared after Type2.
        /// </summary>
        public virtual string Oc2_text
        {
            get
            {
                return this._Oc2_text;
            }
            set
            {
                this._Oc2_text = value;
            }
        }
        
        public virtual string Unit_image2
        {
            get
            {
                return this._Unit_image2;
            }
            set
            {
                this._Unit_image2 = value;
            }
        }
        
        public virtual string Type2
        {
            get
            {
                return this._Type2;
            }
            set
            {
                this._Type2 = value;
            }
        }
        
        /// <summary>
        /// Like each property from here to the end, this is not called by the copy constructor,
        /// which reads _Oc2_p01_o01 directly. An override here therefore does not change what a
        /// copy receives.
        /// </summary>
        public virtual string Oc2_p01_o01
        {
            get
            {
                return this._Oc2_p01_o01;
            }
            set
            {
                this._Oc2_p01_o01 = value;
            }
        }
        
        public virtual string Oc2_p02_o01
        {
            get
            {
                return this._Oc2_p02_o01;
            }
            set
            {
                this._Oc2_p02_o01 = value;
            }
        }
        
        public virtual string Oc2_p02_o02
        {
            get
            {
                return this._Oc2_p02_o02;
            }
            set
            {
                this._Oc2_p02_o02 = value;
            }
        }
        
        public virtual string Oc2_p02_o03
        {
            get
            {
                return this._Oc2_p02_o03;
            }
            set
            {
                this._Oc2_p02_o03 = value;
            }
        }
        
        public virtual string Oc2_p02_o04
        {
            get
            {
                return this._Oc2_p02_o04;
            }
            set
            {
                this._Oc2_p02_o04 = value;
            }
        }
        
        public virtual string Oc2_p03_o01
        {
            get
            {
                return this._Oc2_p03_o01;
            }
            set
            {
                this._Oc2_p03_o01 = value;
            }
        }
        
        public virtual string Oc2_p04_o01
        {
            get
            {
                return this._Oc2_p04_o01;
            }
            set
            {
                this._Oc2_p04_o01 = value;
            }
        }
        
        public virtual string Variant_image
        {
            get
            {
                return this._variant_image;
            }
            set
            {
                this._variant_image = value;
            }
        }
        
        public virtual string Subposition_image
        {
            get
            {
                return this._subposition_image;
            }
            set
            {
                this._subposition_image = value;
            }
        }
        
        public virtual string Attachment
        {
            get
            {
                return this._attachment;
            }
            set
            {
                this._attachment = value;
            }
        }
        
        public virtual string Case_leakage
        {
            get
            {
                return this._case_leakage;
            }
            set
            {
                this._case_leakage = value;
            }
        }
        
        public virtual string Damper_leakage
        {
            get
            {
                return this._damper_leakage;
            }
            set
            {
                this._damper_leakage = value;
            }
        }
        
        public virtual string Material
        {
            get
            {
                return this._material;
            }
            set
            {
                this._material = value;
            }
        }
        
        public virtual string Connection
        {
            get
            {
                return this._connection;
            }
            set
            {
                this._connection = value;
            }
        }
        
        public virtual string Variant_oc_text1
        {
            get
            {
                return this._variant_oc_text1;
            }
            set
            {
                this._variant_oc_text1 = value;
            }
        }
        
        public virtual string Variant_oc_text2
        {
            get
            {
                return this._variant_oc_text2;
            }
            set
            {
                this._variant_oc_text2 = value;
            }
        }
        
        public virtual string Unit_image
        {
            get
            {
                return this._unit_image;
            }
            set
            {
                this._unit_image = value;
            }
        }
        
        /// <summary>
        /// Last of the 90 properties. A new property placed after it also needs a copy line in the
        /// constructor and an enum member after _attachment_image to keep the three lists aligned.
        /// </summary>
        public virtual string Attachment_image
        {
            get
            {
                return this._attachment_image;
            }
            set
            {
                this._attachment_image = value;
            }
        }
        
        /// <summary>
        /// Accepts object rather than SearchData, so the compiler does not check the argument's
        /// type. A non-null argument of any other type throws InvalidCastException at the first
        /// cast. When the cast succeeds, every field is copied. The copied string fields share the
        /// source's string instances, but strings are immutable and a later setter call replaces
        /// only one instance's reference, so the copy and the source change independently.
        /// </summary>
        public SearchData(object data)
        {
            // With null, no field is assigned. Strings stay null, ints 0, doubles 0.0 and Guids
            // Guid.Empty, which makes new SearchData(null) the way to build an empty record.
            if ((data != null))
            {
                // The cast is repeated on every line. For an argument of the wrong type the first
                // cast throws, so no field is assigned and the exception reaches the caller of
                // new.
                this._id = ((SearchData)(data)).Id;
                // Variant_configurable is virtual, so for a subclass instance this line receives
                // the overriding getter's result rather than the source's field.
                this._variant_configurable = ((SearchData)(data)).Variant_configurable;
                this._variant_oc_text = ((SearchData)(data)).Variant_oc_text;
                this._type = ((SearchData)(data)).Type;
                this._Oc_p01_o00 = ((SearchData)(data)).Oc_p01_o00;
                this._Oc_p01_o01 = ((SearchData)(data)).Oc_p01_o01;
                this._Oc_p01_o02 = ((SearchData)(data)).Oc_p01_o02;
                this._Oc_p01_o03 = ((SearchData)(data)).Oc_p01_o03;
                this._Oc_p01_o04 = ((SearchData)(data)).Oc_p01_o04;
                this._Oc_p02_o01 = ((SearchData)(data)).Oc_p02_o01;
                this._Oc_p02_o02 = ((SearchData)(data)).Oc_p02_o02;
                this._Oc_p02_o03 = ((SearchData)(data)).Oc_p02_o03;
                this._Oc_p03_o01 = ((SearchData)(data)).Oc_p03_o01;
                this._Oc_p04_o01 = ((SearchData)(data)).Oc_p04_o01;
                this._Oc_p05_o01 = ((SearchData)(data)).Oc_p05_o01;
                this._Oc_p05_o02 = ((SearchData)(data)).Oc_p05_o02;
                this._Oc_p07_o01 = ((SearchData)(data)).Oc_p07_o01;
                this._Oc_p12_o00 = ((SearchData)(data)).Oc_p12_o00;
                this._Oc_p12_o01 = ((SearchData)(data)).Oc_p12_o01;
                this._Oc_p12_o02 = ((SearchData)(data)).Oc_p12_o02;
                this._Oc_p12_o03 = ((SearchData)(data)).Oc_p12_o03;
                this._Oc_p12_o04 = ((SearchData)(data)).Oc_p12_o04;
                this._Oc_p12_o05 = ((SearchData)(data)).Oc_p12_o05;
                this._Oc_p13_o01 = ((SearchData)(data)).Oc_p13_o01;
                this._Oc_p13_o02 = ((SearchData)(data)).Oc_p13_o02;
                this._Oc_p13_o03 = ((SearchData)(data)).Oc_p13_o03;
                this._Oc_p13_o04 = ((SearchData)(data)).Oc_p13_o04;
                this._Oc_p14_o01 = ((SearchData)(data)).Oc_p14_o01;
                this._Oc_p15_o01 = ((SearchData)(data)).Oc_p15_o01;
                this._Oc_p15_o02 = ((SearchData)(data)).Oc_p15_o02;
                // Vmin and Vmax are copied here, ahead of their declaration position. Each line
                // writes a different field, so the order of these assignments does not affect the
                // result.
                this._vmin = ((SearchData)(data)).Vmin;
                this._vmax = ((SearchData)(data)).Vmax;
                this._SerieAlias = ((SearchData)(data)).SerieAlias;
                this._AcousticParent = ((SearchData)(data)).AcousticParent;
                this._groupID = ((SearchData)(data)).GroupId;
                // Reads the source's private field rather than GroupIndex. This compiles because
                // C# allows access to private members of any instance of the same class.
                this._groupIndex = ((SearchData)(data))._groupIndex;
                this._V_alternative = ((SearchData)(data)).V_alternative;
                this._VVS = ((SearchData)(data)).VVS;
                this._Vmin_min = ((SearchData)(data)).Vmin_min;
                this._Vmax_max = ((SearchData)(data)).Vmax_max;
                this._Vmin_list = ((SearchData)(data)).Vmin_list;
                this._Vmax_list = ((SearchData)(data)).Vmax_list;
                this._Room_Lp = ((SearchData)(data)).Room_Lp;
                this._Air_check = ((SearchData)(data)).Air_check;
                this._Case_check = ((SearchData)(data)).Case_check;
                this._Room_check = ((SearchData)(data)).Room_check;
                this._air_Lw = ((SearchData)(data)).Air_Lw;
                this._air_Lp = ((SearchData)(data)).Air_Lp;
                this._case_Lw = ((SearchData)(data)).Case_Lw;
                this._case_Lp = ((SearchData)(data)).Case_Lp;
                this._construction = ((SearchData)(data)).Construction;
                this._size = ((SearchData)(data)).Size;
                this._VDI6022 = ((SearchData)(data)).VDI6022;
                this._upstream = ((SearchData)(data)).Upstream;
                this._medium = ((SearchData)(data)).Medium;
                this._actuator = ((SearchData)(data)).Actuator;
                this._analogue = ((SearchData)(data)).Analogue;
                this._digital = ((SearchData)(data)).Digital;
                this._Silencer_category = ((SearchData)(data)).Silencer_category;
                this._Market = ((SearchData)(data)).Market;
                // Guid values are copied, not shared, so the two instances hold independent Guids.
                this._Silencer_group_id = ((SearchData)(data)).Silencer_group_id;
                this._Silencer_id = ((SearchData)(data)).Silencer_id;
                this._Silencer_serie_id = ((SearchData)(data)).Silencer_serie_id;
                this._qvRangeGroup = ((SearchData)(data)).QvRangeGroup;
                this._transducer = ((SearchData)(data)).Transducer;
                this._characteristic = ((SearchData)(data)).Characteristic;
                this._eM_supply = ((SearchData)(data)).EM_supply;
                this._eM_comm = ((SearchData)(data)).EM_comm;
                this._eM_zero = ((SearchData)(data)).EM_zero;
                // These three values go through their properties; from the next line on, the
                // source's fields are read directly.
                this._Oc2_text = ((SearchData)(data)).Oc2_text;
                this._Unit_image2 = ((SearchData)(data)).Unit_image2;
                this._Type2 = ((SearchData)(data)).Type2;
                // Reads the source's private fields from here to the end, so for a subclass
                // instance any overridden getter for these eighteen values is skipped.
                this._Oc2_p01_o01 = ((SearchData)(data))._Oc2_p01_o01;
                this._Oc2_p02_o01 = ((SearchData)(data))._Oc2_p02_o01;
                this._Oc2_p02_o02 = ((SearchData)(data))._Oc2_p02_o02;
                this._Oc2_p02_o03 = ((SearchData)(data))._Oc2_p02_o03;
                this._Oc2_p02_o04 = ((SearchData)(data))._Oc2_p02_o04;
                this._Oc2_p03_o01 = ((SearchData)(data))._Oc2_p03_o01;
                this._Oc2_p04_o01 = ((SearchData)(data))._Oc2_p04_o01;
                this._variant_image = ((SearchData)(data))._variant_image;
                this._subposition_image = ((SearchData)(data))._subposition_image;
                this._attachment = ((SearchData)(data))._attachment;
                this._case_leakage = ((SearchData)(data))._case_leakage;
                this._damper_leakage = ((SearchData)(data))._damper_leakage;
                this._material = ((SearchData)(data))._material;
                this._connection = ((SearchData)(data))._connection;
                this._variant_oc_text1 = ((SearchData)(data))._variant_oc_text1;
                this._variant_oc_text2 = ((SearchData)(data))._variant_oc_text2;
                this._unit_image = ((SearchData)(data))._unit_image;
                // Last copy line. The constructor has one line per field, 90 in all.
                this._attachment_image = ((SearchData)(data))._attachment_image;
            }
            
        }
       
        /// <summary>
        /// Lists one member per field in field declaration order, with implicit values starting at
        /// 0, so a member's number equals its field's position. For example, _id is 0, _type is 3,
        /// _Oc_p12_o00 is 17 and _attachment_image is 89. Inserting or removing a member shifts
        /// every later value by one, which matters wherever these numbers are stored or compared as
        /// ints. Being nested, it is referred to as SearchData.Column.
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// Value 0, which is also the default of a Column variable, so an unassigned Column
            /// reads as _id.
            /// </summary>
            _id,
            _variant_configurable,
            _variant_oc_text,
            _type,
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
            /// Value 30. Members keep the field names, not the property names, so this is
            /// _SerieAlias and not SerieAlias.
            /// </summary>
            _SerieAlias,
            _AcousticParent,
            /// <summary>
            /// Value 32; matches the field _groupID and not the property GroupId.
            /// </summary>
            _groupID,
            _groupIndex,
            _V_alternative,
            _VVS,
            _Vmin_min,
            _Vmax_max,
            _Vmin_list,
            _Vmax_list,
            _Room_Lp,
            _Air_check,
            _Case_check,
            _Room_check,
            /// <summary>
            /// Value 44. This member and the five after it are capitalized unlike the fields _vmin
            /// through _case_Lp, so matching names between enum and fields must ignore case for
            /// these six.
            /// </summary>
            _Vmin,
            _Vmax,
            _Air_Lw,
            _Air_Lp,
            _Case_Lw,
            _Case_Lp,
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
            /// Values 60 to 62 cover the two Guid fields and the int after them. The enum carries
            /// no type information, so each field's type must come from its declaration.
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
            /// <summary>
            /// Value 69, the first of the 21 members for the fields after the blank line in the
            /// field list.
            /// </summary>
            _Oc2_text,
            _Unit_image2,
            _Type2,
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
            _variant_oc_text1,
            _variant_oc_text2,
            _unit_image,
            /// <summary>
            /// Value 89, the last member. A member appended after it for a new final field gets
            /// value 90.
            /// </summary>
            _attachment_image
        }
    }
} 
