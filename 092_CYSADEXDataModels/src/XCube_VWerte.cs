/*
 * Maps rows of the XCube_VWerte table to an entity keyed by the string Typ. Each row carries
 * decimal lower and upper bounds for V and for V1 through V8, plus V9_min. Every property
 * overrides a member of XCube_VWerteLegacy, so the base type must declare these members virtual or
 * abstract. This subclass adds only the table mapping, the key and the display labels.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("XCube_VWerte")]
    public class XCube_VWerte : XCube_VWerteLegacy
    {

        /// <summary>
        /// Typ alone is the primary key, so two rows with the same Typ cannot both exist in the
        /// table.
        /// </summary>
        [Key, DisplayName("Typ")]
        public override string Typ { get; set; }

        /// <summary>
        /// Each _min pairs with the matching _max to give one range per V index, and each label is
        /// the property name itself.
        /// </summary>
        [DisplayName("V_min")]
        public override decimal V_min { get; set; }
        [DisplayName("V_max")]
        public override decimal V_max { get; set; }
        [DisplayName("V1_min")]
        public override decimal V1_min { get; set; }
        [DisplayName("V1_max")]
        public override decimal V1_max { get; set; }
        [DisplayName("V2_min")]
        public override decimal V2_min { get; set; }
        [DisplayName("V2_max")]
        public override decimal V2_max { get; set; }
        [DisplayName("V3_min")]
        public override decimal V3_min { get; set; }
        [DisplayName("V3_max")]
        public override decimal V3_max { get; set; }
        [DisplayName("V4_min")]
        public override decimal V4_min { get; set; }
        [DisplayName("V4_max")]
        public override decimal V4_max { get; set; }
        [DisplayName("V5_min")]
        public override decimal V5_min { get; set; }
        [DisplayName("V5_max")]
        public override decimal V5_max { get; set; }
        [DisplayName("V6_min")]
        public override decimal V6_min { get; set; }
        [DisplayName("V6_max")]
        public override decimal V6_max { get; set; }
        [DisplayName("V7_min")]
        public override decimal V7_min { get; set; }
        [DisplayName("V7_max")]
        public override decimal V7_max { get; set; }
        [DisplayName("V8_min")]
        public override decimal V8_min { get; set; }
        [DisplayName("V8_max")]
        public override decimal V8_max { get; set; }
        [DisplayName("V9_min")]
        public override decimal V9_min { get; set; }

    }
}
