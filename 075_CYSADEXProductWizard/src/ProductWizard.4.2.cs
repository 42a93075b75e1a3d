/*
 * Holds three private data carriers nested in ProductWizard. They are filled only by assignment in
 * their constructors and share no state. ProductWizardSearch_1_Types_with_silencersAndControlUnit
 * reshapes a ProductWizardSearch_1_TypesLegacy row into the silencer-variant shape of its base
 * class. It copies the fields the row has, reuses the row's Vmin and Vmax for the min and list
 * variants, and fills the fields the row lacks with empty strings or NaN. AllUniqueData is a flat
 * record with a copy constructor and a positional constructor. GroupIDData has the same two
 * constructors over a smaller set of fields: ids, the Oc and Oc2 option strings, and the Vmin_min
 * and Vmax_max bounds.
 */
using System;
using CYSADEX.Data.Models;

namespace CYSADEX.ProductWizard
{
    public partial class ProductWizard
    {
        private partial class ProductWizardSearch_1_Types_with_silencersAndControlUnit: ProductWizardSearch_SilencerVariantsLegacy
        {
            /// <summary>
            /// Builds the instance field by field from a legacy type row. Nothing is validated or
            /// converted, so null strings, NaN values or a Vmin above Vmax in the input pass
            /// straight through.
            /// </summary>
            public ProductWizardSearch_1_Types_with_silencersAndControlUnit(ProductWizardSearch_1_TypesLegacy input)
            {
                // A null input returns before any assignment, so the object keeps its initial
                // values. These are null for the string properties declared here, 0 for Vmin_min,
                // Vmax_max, Vmin_list, Vmax_list, Room_Lp and Silencer_serie_id, and Guid.Empty
                // for the two Guid ids.
                if (input == null)
                {
                    return;
                }

                Id = input.Id;
                Type = input.Type;
                Oc_p01_o00 = input.Oc_p01_o00;
                Oc_p01_o01 = input.Oc_p01_o01;
                Oc_p02_o01 = input.Oc_p02_o01;
                Oc_p02_o02 = input.Oc_p02_o02;
                Oc_p02_o03 = input.Oc_p02_o03;
                Oc_p03_o01 = string.Empty; // no material available on this type of joined collection
                Oc_p04_o01 = input.Oc_p04_o01;
                V_alternative = string.Empty; // no material available on this type of joined collection
                VVS = string.Empty; // no material available on this type of joined collection
                // The row carries one range, so each bound is reused for three properties. With
                // input Vmin 50 and Vmax 300, Vmin, Vmin_min and Vmin_list all become 50, and
                // Vmax, Vmax_max and Vmax_list all become 300.
                Vmin = input.Vmin;
                Vmax = input.Vmax;
                Vmin_min = input.Vmin;
                Vmax_max = input.Vmax;
                Vmin_list = input.Vmin;
                Vmax_list = input.Vmax;
                // NaN rather than 0 keeps a missing value distinct from a real zero. NaN is
                // unequal to every value, itself included, so a test for it needs double.IsNaN,
                // not ==.
                Room_Lp = double.NaN; // no material available on this type of joined collection
                Air_check = string.Empty; // no material available on this type of joined collection
                Case_check = string.Empty; // no material available on this type of joined collection
                Room_check = string.Empty; // no material available on this type of joined collection
                Silencer_category = input.Silencer_category;
                Market = string.Empty; // no material available on this type of joined collection
                Silencer_group_id = input.Silencer_group_id;
                Silencer_id = input.Silencer_id;
                Silencer_serie_id = input.Silencer_serie_id;
                // Type2 and every Oc2 field are blanked, so an object built here carries only the
                // first option set.
                Oc2_text = string.Empty; // no material available on this type of joined collection
                Unit_image2 = string.Empty; // no material available on this type of joined collection
                Type2 = string.Empty; // no material available on this type of joined collection
                Oc2_p01_o01 = string.Empty; // no material available on this type of joined collection
                Oc2_p02_o01 = string.Empty; // no material available on this type of joined collection
                Oc2_p02_o02 = string.Empty; // no material available on this type of joined collection
                Oc2_p02_o03 = string.Empty; // no material available on this type of joined collection
                Oc2_p02_o04 = string.Empty; // no material available on this type of joined collection
                Oc2_p03_o01 = string.Empty; // no material available on this type of joined collection
                Oc2_p04_o01 = string.Empty; // no material available on this type of joined collection
            }

            /// <summary>
            /// Each new property hides any base member of the same name. Values set by the
            /// constructor are therefore seen only through a reference typed as this class, and a
            /// reference typed as the base class reads the base member instead.
            /// </summary>
            public new string Oc_p01_o00 { get; set; }
            public new string Oc_p01_o01 { get; set; }
            public new string Oc_p02_o01 { get; set; }
            public new string Oc_p02_o02 { get; set; }
            public new string Oc_p02_o03 { get; set; }
            public new string Oc_p03_o01 { get; set; }
            public new string Oc_p04_o01 { get; set; }
            public new string V_alternative { get; set; }
            public new string VVS { get; set; }
            /// <summary>
            /// Vmin and Vmax read and write the _Vmin and _Vmax fields, while the other properties
            /// declared here are auto-properties with their own hidden storage.
            /// </summary>
            public new double Vmin { get => _Vmin; set => _Vmin = value; }
            public new double Vmax{ get => _Vmax; set => _Vmax = value; }
            public new double Vmin_min { get; set; }
            public new double Vmax_max { get; set; }
            public new double Vmin_list { get; set; }
            public new double Vmax_list { get; set; }
            public new double Room_Lp { get; set; }
            public new string Air_check { get; set; }
            public new string Case_check { get; set; }
            public new string Room_check { get; set; }
            public new string Silencer_category { get; set; }
            public new string Market { get; set; }
            public new Guid Silencer_group_id { get; set; }
            public new Guid Silencer_id { get; set; }
            public new int Silencer_serie_id { get; set; }
            public new string Oc2_text { get; set; }
            public new string Unit_image2 { get; set; }
            public new string Type2 { get; set; }
            public new string Oc2_p01_o01 { get; set; }
            public new string Oc2_p02_o01 { get; set; }
            public new string Oc2_p02_o02 { get; set; }
            public new string Oc2_p02_o03 { get; set; }
            public new string Oc2_p02_o04 { get; set; }
            public new string Oc2_p03_o01 { get; set; }
            public new string Oc2_p04_o01 { get; set; }
            
            private string _Oc_p01_o00 = string.Empty;
            private string _Oc_p01_o01 = string.Empty;
            private string _Oc_p02_o01 = string.Empty;
            private string _Oc_p02_o02 = string.Empty;
            private string _Oc_p02_o03 = string.Empty;
            private string _Oc_p03_o01 = string.Empty;
            private string _Oc_p04_o01 = string.Empty;
            private string _V_alternative = string.Empty;
            private string _VVS = string.Empty;
            private double _Vmin_min = double.NaN;
            private double _Vmax_max = double.NaN;
            private double _Vmin_list = double.NaN;
            private double _Vmax_list = double.NaN;
            private double _Room_Lp = double.NaN;
            private string _Air_check = string.Empty;
            private string _Case_check = string.Empty;
            private string _Room_check = string.Empty;
            private string _Silencer_category = string.Empty;
            private Guid _Silencer_group_id = Guid.Empty;
            private Guid _Silencer_id = Guid.Empty;
            private string _Oc2_text = string.Empty;
            private string _Unit_image2 = string.Empty;
            private string _Type2 = string.Empty;
            private string _Oc2_p01_o01 = string.Empty;
            private string _Oc2_p02_o01 = string.Empty;
            private string _Oc2_p02_o02 = string.Empty;
            private string _Oc2_p02_o03 = string.Empty;
            private string _Oc2_p02_o04 = string.Empty;
            private string _Oc2_p03_o01 = string.Empty;
            private string _Oc2_p04_o01 = string.Empty;
        }
        
        /// <summary>
        /// Flat record of one row's ids, the Oc and Oc2 option strings, the Vmin and Vmax bounds
        /// and their variants, the check strings and the silencer ids. Only Vmin and Vmax go
        /// through underscore fields, and every other property is an auto-property.
        /// </summary>
        private class AllUniqueData
        {
            private int _Id = -1;
            private string _Type;
            private string _Oc_p01_o00 = string.Empty;
            private string _Oc_p01_o01 = string.Empty;
            private string _Oc_p02_o01 = string.Empty;
            private string _Oc_p02_o02 = string.Empty;
            private string _Oc_p02_o03 = string.Empty;
            private string _Type2 = string.Empty;
            private string _Oc2_p01_o01 = string.Empty;
            private string _Oc2_p02_o01 = string.Empty;
            private string _Oc2_p02_o02 = string.Empty;
            private string _Oc2_p02_o03 = string.Empty;
            private string _Oc2_p02_o04 = string.Empty;
            private string _Oc2_p04_o01 = string.Empty;
            private string _V_alternative = string.Empty;
            private string _VVS = string.Empty;
            private double _Vmin = double.NaN;
            private double _Vmax = double.NaN;
            private double _Vmin_min = double.NaN;
            private double _Vmax_max = double.NaN;
            private double _Vmin_list = double.NaN;
            private double _Vmax_list = double.NaN;
            private double _Room_Lp = double.NaN;
            private string _Air_check = string.Empty;
            private string _Case_check = string.Empty;
            private string _Room_check = string.Empty;
            private Guid _Silencer_group_id = Guid.Empty;
            private Guid _Silencer_id = Guid.Empty;
            private int _Silencer_serie_id = -1;
            
            public int Id { get; set; }
            public string Type { get; set; }
            public string Oc_p01_o00 { get; set; }
            public string Oc_p01_o01 { get; set; }
            public string Oc_p02_o01 { get; set; }
            public string Oc_p02_o02 { get; set; }
            public string Oc_p02_o03 { get; set; }
            public string Oc_p03_o01 { get; set; }
            public string Oc_p04_o01 { get; set; }
            public string V_alternative { get; set; }
            public string VVS { get; set; }
            /// <summary>
            /// These go through _Vmin and _Vmax, which start as NaN, so an unset Vmin or Vmax reads
            /// NaN. The auto-property doubles such as Vmin_min and Room_Lp read 0 when unset.
            /// </summary>
            public double Vmin { get => _Vmin; set => _Vmin = value; }
            public double Vmax{ get => _Vmax; set => _Vmax = value; }
            public double Vmin_min { get; set; }
            public double Vmax_max { get; set; }
            public double Vmin_list { get; set; }
            public double Vmax_list { get; set; }
            public double Room_Lp { get; set; }
            public string Air_check { get; set; }
            public string Case_check { get; set; }
            public string Room_check { get; set; }
            public string Silencer_category { get; set; }
            public Guid Silencer_group_id { get; set; }
            public Guid Silencer_id { get; set; }
            public int Silencer_serie_id { get; set; }
            public string Oc2_text { get; set; }
            public string Unit_image2 { get; set; }
            public string Type2 { get; set; }
            public string Oc2_p01_o01 { get; set; }
            public string Oc2_p02_o01 { get; set; }
            public string Oc2_p02_o02 { get; set; }
            public string Oc2_p02_o03 { get; set; }
            public string Oc2_p02_o04 { get; set; }
            public string Oc2_p03_o01 { get; set; }
            public string Oc2_p04_o01 { get; set; }

            /// <summary>
            /// Copies 30 of the 35 properties. Oc_p03_o01, Silencer_category, Oc2_text, Unit_image2
            /// and Oc2_p03_o01 are not copied and stay null in the copy, even when the source has
            /// them set.
            /// </summary>
            public AllUniqueData(ProductWizard.AllUniqueData input)
            {
                // With null input the new object keeps its initial values: Id and
                // Silencer_serie_id are 0, strings are null, Guids are empty, Vmin and Vmax are
                // NaN and the other doubles are 0.
                if (input == null)
                {
                    return;
                }
                         
                Id = input.Id;
                Type = input.Type;
                Oc_p01_o00 = input.Oc_p01_o00;
                Oc_p01_o01 = input.Oc_p01_o01;
                Oc_p02_o01 = input.Oc_p02_o01;
                Oc_p02_o02 = input.Oc_p02_o02;
                Oc_p02_o03 = input.Oc_p02_o03;
                Type2 = input.Type2;
                Oc2_p01_o01 = input.Oc2_p01_o01;
                Oc2_p02_o01 = input.Oc2_p02_o01;
                Oc2_p02_o02 = input.Oc2_p02_o02;
                Oc2_p02_o03 = input.Oc2_p02_o03;
                Oc2_p02_o04 = input.Oc2_p02_o04;
                Oc2_p04_o01 = input.Oc2_p04_o01;
                Oc_p04_o01 = input.Oc_p04_o01;
                V_alternative = input.V_alternative;
                VVS = input.VVS;
                Vmin = input.Vmin;
                Vmax = input.Vmax;
                Vmin_min = input.Vmin_min;
                Vmax_max = input.Vmax_max;
                Vmin_list = input.Vmin_list;
                Vmax_list = input.Vmax_list;
                Room_Lp = input.Room_Lp;
                Air_check = input.Air_check;
                Case_check = input.Case_check;
                Room_check = input.Room_check;
                Silencer_group_id = input.Silencer_group_id;
                Silencer_id = input.Silencer_id;
                Silencer_serie_id = input.Silencer_serie_id;
            }

            /// <summary>
            /// Takes 29 values and has no parameter for Oc2_p04_o01, so that property stays null
            /// along with the five the copy constructor skips. The parameter order differs from the
            /// property order, with type2 and the oc2 strings ahead of oc_p04_o01. Most parameters
            /// sit in runs of same-typed strings or doubles, so a swapped argument compiles without
            /// error, and named arguments guard against that.
            /// </summary>
            public AllUniqueData(int id, string type, string oc_p01_o00, string oc_p01_o01, string oc_p02_o01, string oc_p02_o02, string oc_p02_o03, string type2, string oc2_p01_o01, string oc2_p02_o01, string oc2_p02_o02, string oc2_p02_o03, string oc2_p02_o04, string oc_p04_o01, string v_alternative, string vVS, double vmin, double vmax, double vmin_min, double vmax_max, double vmin_list, double vmax_list, double room_Lp, string air_check, string case_check, string room_check, Guid silencer_group_id, Guid silencer_id, int silencer_serie_id)
            {
                this.Id = id;
                this.Type = type;
                this.Oc_p01_o00 = oc_p01_o00;
                this.Oc_p01_o01 = oc_p01_o01;
                this.Oc_p02_o01 = oc_p02_o01;
                this.Oc_p02_o02 = oc_p02_o02;
                this.Oc_p02_o03 = oc_p02_o03;
                this.Type2 = type2;
                this.Oc2_p01_o01 = oc2_p01_o01;
                this.Oc2_p02_o01 = oc2_p02_o01;
                this.Oc2_p02_o02 = oc2_p02_o02;
                this.Oc2_p02_o03 = oc2_p02_o03;
                this.Oc2_p02_o04 = oc2_p02_o04;
                this.Oc_p04_o01 = oc_p04_o01;
                this.V_alternative = v_alternative;
                this.VVS = vVS;
                this.Vmin = vmin;
                this.Vmax = vmax;
                this.Vmin_min = vmin_min;
                this.Vmax_max = vmax_max;
                this.Vmin_list = vmin_list;
                this.Vmax_list = vmax_list;
                this.Room_Lp = room_Lp;
                this.Air_check = air_check;
                this.Case_check = case_check;
                this.Room_check = room_check;
                this.Silencer_group_id = silencer_group_id;
                this.Silencer_id = silencer_id;
                this.Silencer_serie_id = silencer_serie_id;
            }
        }
        
        /// <summary>
        /// Smaller record holding the ids, the Oc and Oc2 option strings and only the Vmin_min and
        /// Vmax_max bounds, all as auto-properties.
        /// </summary>
        private class GroupIDData
        {
            private int _Id = -1;
            private string _Type;
            private string _Oc_p01_o00 = string.Empty;
            private string _Oc_p01_o01 = string.Empty;
            private string _Oc_p02_o01 = string.Empty;
            private string _Oc_p02_o02 = string.Empty;
            private string _Oc_p02_o03 = string.Empty;
            private double _Vmin_min = double.NaN;
            private double _Vmax_max = double.NaN;
            private string _Type2 = string.Empty;
            private string _Oc2_p01_o01 = string.Empty;
            private string _Oc2_p02_o01 = string.Empty;
            private string _Oc2_p02_o02 = string.Empty;
            private string _Oc2_p02_o03 = string.Empty;
            private string _Oc2_p02_o04 = string.Empty;

            public int Id { get; set; }
            public string Type { get; set; }
            public string Oc_p01_o00 { get; set; }
            public string Oc_p01_o01 { get; set; }
            public string Oc_p02_o01 { get; set; }
            public string Oc_p02_o02 { get; set; }
            public string Oc_p02_o03 { get; set; }
            public double Vmin_min { get; set; }
            public double Vmax_max { get; set; }
            public string Type2 { get; set; }
            public string Oc2_p01_o01 { get; set; }
            public string Oc2_p02_o01 { get; set; }
            public string Oc2_p02_o02 { get; set; }
            public string Oc2_p02_o03 { get; set; }
            public string Oc2_p02_o04 { get; set; }

            /// <summary>
            /// Copies all 15 properties, so a copy matches its source field for field.
            /// </summary>
            public GroupIDData(ProductWizard.GroupIDData input)
            {
                // Null input leaves Id at 0, the strings null, and Vmin_min and Vmax_max at 0
                // rather than NaN.
                if (input == null)
                {
                    return;
                }
                         
                Id = input.Id;
                Type = input.Type;
                Oc_p01_o00 = input.Oc_p01_o00;
                Oc_p01_o01 = input.Oc_p01_o01;
                Oc_p02_o01 = input.Oc_p02_o01;
                Oc_p02_o02 = input.Oc_p02_o02;
                Oc_p02_o03 = input.Oc_p02_o03;
                Vmin_min = input.Vmin_min;
                Vmax_max = input.Vmax_max;
                Type2 = input.Type2;
                Oc2_p01_o01 = input.Oc2_p01_o01;
                Oc2_p02_o01 = input.Oc2_p02_o01;
                Oc2_p02_o02 = input.Oc2_p02_o02;
                Oc2_p02_o03 = input.Oc2_p02_o03;
                Oc2_p02_o04 = input.Oc2_p02_o04;
            }

            /// <summary>
            /// Takes all 15 values in declaration order. Here vmin_min and vmax_max sit between the
            /// Oc and Oc2 strings, so an argument list written for AllUniqueData's order does not
            /// line up with this one.
            /// </summary>
            public GroupIDData(int id, string type, string oc_p01_o00, string oc_p01_o01, string oc_p02_o01, string oc_p02_o02, string oc_p02_o03, double vmin_min, double vmax_max, string type2, string oc2_p01_o01, string oc2_p02_o01, string oc2_p02_o02, string oc2_p02_o03, string oc2_p02_o04)
            {
                this.Id = id;
                this.Type = type;
                this.Oc_p01_o00 = oc_p01_o00;
                this.Oc_p01_o01 = oc_p01_o01;
                this.Oc_p02_o01 = oc_p02_o01;
                this.Oc_p02_o02 = oc_p02_o02;
                this.Oc_p02_o03 = oc_p02_o03;
                this.Vmin_min = vmin_min;
                this.Vmax_max = vmax_max;
                this.Type2 = type2;
                this.Oc2_p01_o01 = oc2_p01_o01;
                this.Oc2_p02_o01 = oc2_p02_o01;
                this.Oc2_p02_o02 = oc2_p02_o02;
                this.Oc2_p02_o03 = oc2_p02_o03;
                this.Oc2_p02_o04 = oc2_p02_o04;
            }
        }
    }
}
