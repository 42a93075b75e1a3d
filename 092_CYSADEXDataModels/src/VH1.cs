/*
 * Maps the VH1 table to an entity holding an Id, a Serie, a MarketArea and a Valid flag, the
 * scalar doubles A_TYP, VEXPONENT, B_MIN, B_MAX, ANFANG, ENDE and ANZAHL, and forty doubles S1 to
 * S40. Each property overrides a VH1Legacy member with an auto-property of the same type, so
 * adding or retyping a column means changing both classes. No property carries [Key].
 */
using CYSADEX.Data.Models;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel;
using System.Xml.Serialization;

namespace CYSADEX.Data.Models
{
    [Table("VH1")]
    #region Model
    public class VH1 : VH1Legacy
    {
        #region Members
        /// <summary>
        /// Id carries only DisplayName, unlike VDIPart and VFC_Silencers, whose Id also has [Key].
        /// </summary>
        [DisplayName("Id")]
        public override int Id
        {
            get;
            set;
        }

        /// <summary>
        /// The column is spelled Serie here, not Series as in the VFC tables, and both the property
        /// and its DisplayName keep that spelling.
        /// </summary>
        [DisplayName("Serie")]
        public override string Serie
        {
            get;
            set;
        }

        [DisplayName("MarketArea")]
        public override string MarketArea
        {
            get;
            set;
        }

        [DisplayName("Valid")]
        public override bool Valid
        {
            get;
            set;
        }

        /// <summary>
        /// A_TYP and VEXPONENT are plain doubles; the class stores them and computes nothing from
        /// them.
        /// </summary>
        [DisplayName("A_TYP")]
        public override double A_TYP
        {
            get;
            set;
        }

        [DisplayName("VEXPONENT")]
        public override double VEXPONENT
        {
            get;
            set;
        }

        /// <summary>
        /// B_MIN and B_MAX are separate setters, so any ordering between them comes from the stored
        /// data.
        /// </summary>
        [DisplayName("B_MIN")]
        public override double B_MIN
        {
            get;
            set;
        }

        [DisplayName("B_MAX")]
        public override double B_MAX
        {
            get;
            set;
        }

        /// <summary>
        /// ANFANG, ENDE and ANZAHL are doubles, and ANZAHL is not an int, so using it as a loop
        /// bound or array size needs a cast such as (int)ANZAHL, which truncates 12.9 to 12.
        /// </summary>
        [DisplayName("ANFANG")]
        public override double ANFANG
        {
            get;
            set;
        }

        [DisplayName("ENDE")]
        public override double ENDE
        {
            get;
            set;
        }

        [DisplayName("ANZAHL")]
        public override double ANZAHL
        {
            get;
            set;
        }

        /// <summary>
        /// S1 to S40 are forty separate double properties, not an array, so code that reads them in
        /// order must name each one or use reflection with "S" + i, e.g. i = 17 gives S17. Being
        /// non-nullable, each starts at 0.0 and cannot hold null, so 0 and an absent value look the
        /// same.
        /// </summary>
        [DisplayName("S1")]
        public override double S1
        {
            get;
            set;
        }

        [DisplayName("S2")]
        public override double S2
        {
            get;
            set;
        }

        [DisplayName("S3")]
        public override double S3
        {
            get;
            set;
        }

        [DisplayName("S4")]
        public override double S4
        {
            get;
            set;
        }

        [DisplayName("S5")]
        public override double S5
        {
            get;
            set;
        }

        [DisplayName("S6")]
        public override double S6
        {
            get;
            set;
        }

        [DisplayName("S7")]
        public override double S7
        {
            get;
            set;
        }

        [DisplayName("S8")]
        public override double S8
        {
            get;
            set;
        }

        [DisplayName("S9")]
        public override double S9
        {
            get;
            set;
        }

        [DisplayName("S10")]
        public override double S10
        {
            get;
            set;
        }

        [DisplayName("S11")]
        public override double S11
        {
            get;
            set;
        }

        [DisplayName("S12")]
        public override double S12
        {
            get;
            set;
        }

        [DisplayName("S13")]
        public override double S13
        {
            get;
            set;
        }

        [DisplayName("S14")]
        public override double S14
        {
            get;
            set;
        }

        [DisplayName("S15")]
        public override double S15
        {
            get;
            set;
        }

        [DisplayName("S16")]
        public override double S16
        {
            get;
            set;
        }

        [DisplayName("S17")]
        public override double S17
        {
            get;
            set;
        }

        [DisplayName("S18")]
        public override double S18
        {
            get;
            set;
        }

        [DisplayName("S19")]
        public override double S19
        {
            get;
            set;
        }

        /// <summary>
        /// Each S property follows the same pattern of a DisplayName equal to its name and an
        /// override of the matching VH1Legacy member; inserting one in the middle does not renumber
        /// the others.
        /// </summary>
        [DisplayName("S20")]
        public override double S20
        {
            get;
            set;
        }

        [DisplayName("S21")]
        public override double S21
        {
            get;
            set;
        }

        [DisplayName("S22")]
        public override double S22
        {
            get;
            set;
        }

        [DisplayName("S23")]
        public override double S23
        {
            get;
            set;
        }

        [DisplayName("S24")]
        public override double S24
        {
            get;
            set;
        }

        [DisplayName("S25")]
        public override double S25
        {
            get;
            set;
        }

        [DisplayName("S26")]
        public override double S26
        {
            get;
            set;
        }

        [DisplayName("S27")]
        public override double S27
        {
            get;
            set;
        }

        [DisplayName("S28")]
        public override double S28
        {
            get;
            set;
        }

        [DisplayName("S29")]
        public override double S29
        {
            get;
            set;
        }

        [DisplayName("S30")]
        public override double S30
        {
            get;
            set;
        }

        [DisplayName("S31")]
        public override double S31
        {
            get;
            set;
        }

        [DisplayName("S32")]
        public override double S32
        {
            get;
            set;
        }

        [DisplayName("S33")]
        public override double S33
        {
            get;
            set;
        }

        [DisplayName("S34")]
        public override double S34
        {
            get;
            set;
        }

        [DisplayName("S35")]
        public override double S35
        {
            get;
            set;
        }

        [DisplayName("S36")]
        public override double S36
        {
            get;
            set;
        }

        [DisplayName("S37")]
        public override double S37
        {
            get;
            set;
        }

        [DisplayName("S38")]
        public override double S38
        {
            get;
            set;
        }

        [DisplayName("S39")]
        public override double S39
        {
            get;
            set;
        }

        /// <summary>
        /// S40 is the last numbered column; adding S41 needs a new virtual or abstract S41 in
        /// VH1Legacy before this class can override it.
        /// </summary>
        [DisplayName("S40")]
        public override double S40
        {
            get;
            set;
        }

        #endregion Members
    }
    #endregion Model
}
