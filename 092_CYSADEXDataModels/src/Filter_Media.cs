/*
 * Maps one row of the Filter_Media table, overriding the inherited columns with display names and
 * adding three _Sync properties of its own. Several members are nullable, so a missing value
 * arrives as null rather than zero, and code reading them must handle that. Three inherited
 * members are marked obsolete as errors, which stops code from using them while they stay part of
 * the type.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Filter_Media")]
    public class Filter_Media : Filter_MediaLegacy
    {
        [DisplayName("Serie")] public override string Serie { get; set; }

        [DisplayName("Variante")] public override string Variante { get; set; }

        [DisplayName("Abmessung")] public override string Abmessung { get; set; }

        /// <summary>
        /// Obsolete with error set to true, so any code that reads or writes Laenge, Durchmesser or
        /// VMax fails to compile, though the overrides remain in the type.
        /// </summary>
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName("Laenge")] public override int? Laenge { get; set; }

        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName("Durchmesser")] public override int? Durchmesser { get; set; }
        
        [DisplayName("ModifikatorBreite")] public override double? ModifikatorBreite { get; set; }

        [DisplayName("ModifikatorHoehe")] public override double? ModifikatorHoehe { get; set; }

        [DisplayName("Faktor")] public override double? Faktor { get; set; }

        [DisplayName("FT")]
        public override int? FT { get; set; }

        [DisplayName("Volumenstrom")] public override double Volumenstrom { get; set; }

        [DisplayName("Anstroemgeschwindigkeit")] public override double? Anstroemgeschwindigkeit { get; set; }

        [DisplayName("VMin")] public override double? VMin { get; set; }

        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName("VMax")] public override double? VMax { get; set; }

        [DisplayName("Filterklasse")] public override string Filterklasse { get; set; }

        [DisplayName("Filterflaeche")] public override decimal Filterflaeche { get; set; }

        [DisplayName("Taschenzahl")] public override int? Taschenzahl { get; set; }

        [DisplayName("Gewicht")] public override decimal Gewicht { get; set; }

        [DisplayName("PolynomTyp")] public override string PolynomTyp { get; set; }

        [DisplayName("Filterpaket")] public override string Filterpaket { get; set; }

        [DisplayName("Energieklasse")] public override string Energieklasse { get; set; }

        /// <summary>
        /// The _Sync properties are declared here rather than overridden and carry no DisplayName
        /// or NotMapped, so a mapper honouring these attributes treats them as ordinary columns;
        /// FT_Sync is a plain int, unlike the nullable FT.
        /// </summary>
        public string Variante_Sync { get; set; }
        
        public int FT_Sync { get; set; }
        
        public string Filterpaket_Sync { get; set; }
    }
}
