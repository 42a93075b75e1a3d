/*
 * Maps one row of the Filter_MediaByCasing table keyed by Serie, and derives NotMapped members by
 * parsing stored text: a class number from Filterklasse, and width, height and depth from
 * FilterSize. Most stored columns are hidden from property grids with Browsable(false), as are
 * ClassNumber and FTDisplay, while Width, Height and Depth stay visible. The parsed values are
 * recomputed on every read, so they always match the current strings.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Filter_MediaByCasing")]    
    public class Filter_MediaByCasing : Filter_MediaByCasingLegacy
    {
        [Browsable(false)]
        [DisplayName("Casing Height")]
        public override int CasingHeight { get; set; }

        /// <summary>
        /// Serie is the primary key, so each row needs a distinct value.
        /// </summary>
        [Key]             
        public override string Serie { get;  set; }

        [Browsable(false)]
        public override string NominalSize { get; set; }
        
        [DisplayName("Filter")]
        public override string FilterSerie { get; set; }

        [DisplayName("Filter class")]
        public override string Filterklasse { get; set; }

        [DisplayName("Construction")]
        public override string Construction { get; set; }

        [Browsable(false)]
        [DisplayName("Construction")]
        public override string ConstructionText { get; set; }

        [Browsable(false)]
        [DisplayName("filtersize")]
        public override string FilterSize { get; set; }

        [Browsable(false)]
        [DisplayName("FT")]
        public override int? FT { get; set; }

        [Browsable(false)]
        [DisplayName("Volume flow")]
        public override double Volumenstrom { get; set; }

        [NotMapped]
        [DisplayName("Filter class number")]
        [Browsable(false)]
        public override int ClassNumber
        {
            get
            {
                try
                {
                    // Drops the first character and parses the rest, so "F7" gives 7; a null or
                    // empty Filterklasse, or a remainder that is not a number, throws, and the
                    // catch turns that into 0.
                    return Convert.ToInt32(Filterklasse.Substring(1));
                }
                catch
                {
                    return 0;
                }
            }
        }

        [NotMapped]
        [DisplayName("Width")]
        public override int Width
        {
            // Splits "592x592x300" on 'x' and parses part 0, giving 592; Height and Depth take
            // parts 1 and 2. There is no catch, so a null FilterSize, fewer than three parts or
            // non-numeric text throws from the getter.
            get => Convert.ToInt32(FilterSize.Split('x')[0]);
        }

        [NotMapped]
        [DisplayName("Height")]
        public override int Height
        {
            get => Convert.ToInt32(FilterSize.Split('x')[1]);
        }

        [NotMapped]
        [DisplayName("Depth")]
        public override int Depth
        {
            get => Convert.ToInt32(FilterSize.Split('x')[2]);
        }

        [NotMapped]
        [DisplayName("FT")]
        public override int FTDisplay
        {
            // Returns 0 when FT is null.
            get => FT?? 0;
        }
    }
}
