/*
 * Maps one row of the XCube_DataCompilation table to an entity that overrides same-named members
 * of XCube_DataCompilationLegacy, attaching a DisplayName equal to each property name. The values
 * are plain auto-properties with no logic, so whatever a mapper or caller assigns is stored as
 * given. The members fall into repeated families: scalar specifications, numbered min/max decimal
 * pairs, blocks of per-suffix values under the prefixes AFilter, AGehause, AVentilator and
 * AKammer, each led by an int? Id, then AFL_ triples and three Erhitzer values. Non-nullable
 * members read as 0 or false when unset, while nullable ones read as null.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// The explicit Table name decides the mapped table regardless of the class name.
    /// </summary>
    [Table("XCube_DataCompilation")]
    public class XCube_DataCompilation: XCube_DataCompilationLegacy
    {
        /// <summary>
        /// Menge, like Filteranzahl further down, is a string rather than a number, so arithmetic
        /// on it needs parsing, and the caller must handle empty or non-numeric text.
        /// </summary>
        [DisplayName("TypFilter")]
        public override string TypFilter { get; set; }

        [DisplayName("Menge")]
        public override string Menge { get; set; }

        [DisplayName("Filterklasse")]
        public override string Filterklasse { get; set; }

        /// <summary>
        /// DruckverlustFilter and Auslegungsdruckverlust are non-nullable ints, so an unset value
        /// reads as 0 and fractions cannot be stored: 12.7 assigned through a cast becomes 12.
        /// </summary>
        [DisplayName("DruckverlustFilter")]
        public override int DruckverlustFilter { get; set; }

        [DisplayName("Auslegungsdruckverlust")]
        public override int Auslegungsdruckverlust { get; set; }

        [DisplayName("TypGehaeuse")]
        public override string TypGehaeuse { get; set; }

        /// <summary>
        /// Nennluftvolumenstrom is decimal, not double, so combining it with double members such as
        /// Filterflaeche in one expression needs an explicit cast, since C# has no implicit
        /// conversion between the two.
        /// </summary>
        [DisplayName("Nennluftvolumenstrom")]
        public override decimal Nennluftvolumenstrom { get; set; }

        /// <summary>
        /// Laenge, Tiefe, Hoehe and the two Lichte values are whole-number ints that default to 0;
        /// the class keeps no relation between them.
        /// </summary>
        [DisplayName("Laenge")]
        public override int Laenge { get; set; }

        [DisplayName("Tiefe")]
        public override int Tiefe { get; set; }

        [DisplayName("Hoehe")]
        public override int Hoehe { get; set; }

        [DisplayName("LichteTiefe")]
        public override int LichteTiefe { get; set; }

        [DisplayName("LichteHoehe")]
        public override int LichteHoehe { get; set; }

        [DisplayName("Luftgeschwindigkeit")]
        public override decimal Luftgeschwindigkeit { get; set; }

        [DisplayName("Gewicht")]
        public override int Gewicht { get; set; }

        /// <summary>
        /// The two StaticEfficiency values are independent decimals; neither is derived from the
        /// other, and no range is enforced.
        /// </summary>
        [DisplayName("StaticEfficiencyOperatingPoint")]
        public override decimal StaticEfficiencyOperatingPoint { get; set; }

        [DisplayName("StaticEfficiencyEU327")]
        public override decimal StaticEfficiencyEU327 { get; set; }

        [DisplayName("TypKlappe")]
        public override string TypKlappe { get; set; }

        [DisplayName("Material")]
        public override string Material { get; set; }

        /// <summary>
        /// Dichtheitsklasse is an int, while TypKlappe and Material beside it are free strings.
        /// </summary>
        [DisplayName("Dichtheitsklasse")]
        public override int Dichtheitsklasse { get; set; }

        [DisplayName("DruckverlustKlappe")]
        public override int DruckverlustKlappe { get; set; }

        /// <summary>
        /// TypVentilator, Nennleistung and Nennstrom mix string, int and decimal; Nennspannung
        /// further down is a string, not a number.
        /// </summary>
        [DisplayName("TypVentilator")]
        public override string TypVentilator { get; set; }

        [DisplayName("Nennleistung")]
        public override int Nennleistung { get; set; }

        [DisplayName("Nennstrom")]
        public override decimal Nennstrom { get; set; }

        /// <summary>
        /// V1_min through V4_max form four decimal min/max pairs, and V5 to V8 follow the same
        /// pattern after V_min and V_max. Nothing checks that a min is at most its max, and a new
        /// instance has 0 for both sides of every pair.
        /// </summary>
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

        /// <summary>
        /// In this block TypWRG, Ausfuehrung and WRGArt are strings, and WRGBreite, WRGHoehe and
        /// WRGTiefe are required ints, while Raddurchmesser and Paketbreite are int? and may stay
        /// null.
        /// </summary>
        [DisplayName("TypWRG")]
        public override string TypWRG { get; set; }

        [DisplayName("Ausfuehrung")]
        public override string Ausfuehrung { get; set; }

        /// <summary>
        /// Raddurchmesser can be null, so reading .Value on such a row throws
        /// InvalidOperationException. Use HasValue or GetValueOrDefault(), which returns 0 for
        /// null.
        /// </summary>
        [DisplayName("Raddurchmesser")]
        public override int? Raddurchmesser { get; set; }

        [DisplayName("WRGBreite")]
        public override int WRGBreite { get; set; }

        [DisplayName("WRGHoehe")]
        public override int WRGHoehe { get; set; }

        [DisplayName("WRGTiefe")]
        public override int WRGTiefe { get; set; }

        [DisplayName("Paketbreite")]
        public override int? Paketbreite { get; set; }

        [DisplayName("WRGArt")]
        public override string WRGArt { get; set; }

        /// <summary>
        /// V_min and V_max carry no number and sit between the V4 and V5 pairs; they are separate
        /// values from the numbered ones.
        /// </summary>
        [DisplayName("V_min")]
        public override decimal V_min { get; set; }

        [DisplayName("V_max")]
        public override decimal V_max { get; set; }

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

        /// <summary>
        /// V9_min has no V9_max partner in this class, so code that walks pairs 1 to 9 must treat
        /// the ninth as a min only.
        /// </summary>
        [DisplayName("V9_min")]
        public override decimal V9_min { get; set; }

        /// <summary>
        /// Filterflaeche is the only double in this class that cannot be null.
        /// </summary>
        [DisplayName("Filterflaeche")]
        public override double Filterflaeche { get; set; }

        [DisplayName("Filteranzahl")]
        public override string Filteranzahl { get; set; }

        [DisplayName("Nennspannung")]
        public override string Nennspannung { get; set; }

        /// <summary>
        /// AFilterDeId starts a block of one int? Id followed by eight double? values suffixed Fr63
        /// through Fr8000. The same nine-member shape repeats for AFilterLw, AGehauseDe,
        /// AGehauseLw, AVentilatorDe, AVentilatorLw, AKammerLw and AKammerDe, giving eight blocks
        /// in all.
        /// </summary>
        [DisplayName("AFilterDeId")]
        public override int? AFilterDeId { get; set; }

        /// <summary>
        /// All Fr values are nullable, so a block can have its Id set while some suffixes stay
        /// null. Adding them with + uses the lifted operator: 3.0 + null yields null, so one
        /// missing value makes a plain sum of the block null.
        /// </summary>
        [DisplayName("AFilterDeFr63")]
        public override double? AFilterDeFr63 { get; set; }

        [DisplayName("AFilterDeFr125")]
        public override double? AFilterDeFr125 { get; set; }

        [DisplayName("AFilterDeFr250")]
        public override double? AFilterDeFr250 { get; set; }

        [DisplayName("AFilterDeFr500")]
        public override double? AFilterDeFr500 { get; set; }

        [DisplayName("AFilterDeFr1000")]
        public override double? AFilterDeFr1000 { get; set; }

        [DisplayName("AFilterDeFr2000")]
        public override double? AFilterDeFr2000 { get; set; }

        [DisplayName("AFilterDeFr4000")]
        public override double? AFilterDeFr4000 { get; set; }

        [DisplayName("AFilterDeFr8000")]
        public override double? AFilterDeFr8000 { get; set; }

        [DisplayName("AFilterLwId")]
        public override int? AFilterLwId { get; set; }

        [DisplayName("AFilterLwFr63")]
        public override double? AFilterLwFr63 { get; set; }

        [DisplayName("AFilterLwFr125")]
        public override double? AFilterLwFr125 { get; set; }

        [DisplayName("AFilterLwFr250")]
        public override double? AFilterLwFr250 { get; set; }

        [DisplayName("AFilterLwFr500")]
        public override double? AFilterLwFr500 { get; set; }

        [DisplayName("AFilterLwFr1000")]
        public override double? AFilterLwFr1000 { get; set; }

        [DisplayName("AFilterLwFr2000")]
        public override double? AFilterLwFr2000 { get; set; }

        [DisplayName("AFilterLwFr4000")]
        public override double? AFilterLwFr4000 { get; set; }

        [DisplayName("AFilterLwFr8000")]
        public override double? AFilterLwFr8000 { get; set; }

        /// <summary>
        /// These members spell the prefix AGehause, without the e found in TypGehaeuse, so names
        /// built from strings or used with reflection must follow each spelling as written.
        /// </summary>
        [DisplayName("AGehauseDeId")]
        public override int? AGehauseDeId { get; set; }

        [DisplayName("AGehauseDeFr63")]
        public override double? AGehauseDeFr63 { get; set; }

        [DisplayName("AGehauseDeFr125")]
        public override double? AGehauseDeFr125 { get; set; }

        [DisplayName("AGehauseDeFr250")]
        public override double? AGehauseDeFr250 { get; set; }

        [DisplayName("AGehauseDeFr500")]
        public override double? AGehauseDeFr500 { get; set; }

        [DisplayName("AGehauseDeFr1000")]
        public override double? AGehauseDeFr1000 { get; set; }

        [DisplayName("AGehauseDeFr2000")]
        public override double? AGehauseDeFr2000 { get; set; }

        [DisplayName("AGehauseDeFr4000")]
        public override double? AGehauseDeFr4000 { get; set; }

        [DisplayName("AGehauseDeFr8000")]
        public override double? AGehauseDeFr8000 { get; set; }

        [DisplayName("AGehauseLwId")]
        public override int? AGehauseLwId { get; set; }

        [DisplayName("AGehauseLwFr63")]
        public override double? AGehauseLwFr63 { get; set; }

        [DisplayName("AGehauseLwFr125")]
        public override double? AGehauseLwFr125 { get; set; }

        [DisplayName("AGehauseLwFr250")]
        public override double? AGehauseLwFr250 { get; set; }

        [DisplayName("AGehauseLwFr500")]
        public override double? AGehauseLwFr500 { get; set; }

        [DisplayName("AGehauseLwFr1000")]
        public override double? AGehauseLwFr1000 { get; set; }

        [DisplayName("AGehauseLwFr2000")]
        public override double? AGehauseLwFr2000 { get; set; }

        [DisplayName("AGehauseLwFr4000")]
        public override double? AGehauseLwFr4000 { get; set; }

        [DisplayName("AGehauseLwFr8000")]
        public override double? AGehauseLwFr8000 { get; set; }

        [DisplayName("AVentilatorDeId")]
        public override int? AVentilatorDeId { get; set; }

        [DisplayName("AVentilatorDeFr63")]
        public override double? AVentilatorDeFr63 { get; set; }

        [DisplayName("AVentilatorDeFr125")]
        public override double? AVentilatorDeFr125 { get; set; }

        [DisplayName("AVentilatorDeFr250")]
        public override double? AVentilatorDeFr250 { get; set; }

        [DisplayName("AVentilatorDeFr500")]
        public override double? AVentilatorDeFr500 { get; set; }

        [DisplayName("AVentilatorDeFr1000")]
        public override double? AVentilatorDeFr1000 { get; set; }

        [DisplayName("AVentilatorDeFr2000")]
        public override double? AVentilatorDeFr2000 { get; set; }

        [DisplayName("AVentilatorDeFr4000")]
        public override double? AVentilatorDeFr4000 { get; set; }

        [DisplayName("AVentilatorDeFr8000")]
        public override double? AVentilatorDeFr8000 { get; set; }

        [DisplayName("AVentilatorLwId")]
        public override int? AVentilatorLwId { get; set; }

        [DisplayName("AVentilatorLwFr63")]
        public override double? AVentilatorLwFr63 { get; set; }

        [DisplayName("AVentilatorLwFr125")]
        public override double? AVentilatorLwFr125 { get; set; }

        [DisplayName("AVentilatorLwFr250")]
        public override double? AVentilatorLwFr250 { get; set; }

        [DisplayName("AVentilatorLwFr500")]
        public override double? AVentilatorLwFr500 { get; set; }

        [DisplayName("AVentilatorLwFr1000")]
        public override double? AVentilatorLwFr1000 { get; set; }

        [DisplayName("AVentilatorLwFr2000")]
        public override double? AVentilatorLwFr2000 { get; set; }

        [DisplayName("AVentilatorLwFr4000")]
        public override double? AVentilatorLwFr4000 { get; set; }

        [DisplayName("AVentilatorLwFr8000")]
        public override double? AVentilatorLwFr8000 { get; set; }

        /// <summary>
        /// The AFL_ members form four triples, for Filter, Gehause, Ventilator and Kammer, each
        /// made of an int? Id followed by double? Quer and Oberflaeche values.
        /// </summary>
        [DisplayName("AFL_FilterId")]
        public override int? AFL_FilterId { get; set; }

        [DisplayName("AFL_FilterQuer")]
        public override double? AFL_FilterQuer { get; set; }

        [DisplayName("AFL_FilterOberflaeche")]
        public override double? AFL_FilterOberflaeche { get; set; }

        [DisplayName("AFL_GehauseId")]
        public override int? AFL_GehauseId { get; set; }

        [DisplayName("AFL_GehauseQuer")]
        public override double? AFL_GehauseQuer { get; set; }

        [DisplayName("AFL_GehauseOberflaeche")]
        public override double? AFL_GehauseOberflaeche { get; set; }

        [DisplayName("AFL_VentilatorId")]
        public override int? AFL_VentilatorId { get; set; }

        [DisplayName("AFL_VentilatorQuer")]
        public override double? AFL_VentilatorQuer { get; set; }

        [DisplayName("AFL_VentilatorOberflaeche")]
        public override double? AFL_VentilatorOberflaeche { get; set; }

        [DisplayName("AFL_KammerId")]
        public override int? AFL_KammerId { get; set; }

        [DisplayName("AFL_KammerQuer")]
        public override double? AFL_KammerQuer { get; set; }

        [DisplayName("AFL_KammerOberflaeche")]
        public override double? AFL_KammerOberflaeche { get; set; }

        /// <summary>
        /// The Kammer blocks list Lw before De, the reverse of the Filter, Gehause and Ventilator
        /// blocks, so code that pairs blocks should match members by name rather than by position.
        /// </summary>
        [DisplayName("AKammerLwId")]
        public override int? AKammerLwId { get; set; }

        [DisplayName("AKammerLwFr63")]
        public override double? AKammerLwFr63 { get; set; }

        [DisplayName("AKammerLwFr125")]
        public override double? AKammerLwFr125 { get; set; }

        [DisplayName("AKammerLwFr250")]
        public override double? AKammerLwFr250 { get; set; }

        [DisplayName("AKammerLwFr500")]
        public override double? AKammerLwFr500 { get; set; }

        [DisplayName("AKammerLwFr1000")]
        public override double? AKammerLwFr1000 { get; set; }

        [DisplayName("AKammerLwFr2000")]
        public override double? AKammerLwFr2000 { get; set; }

        [DisplayName("AKammerLwFr4000")]
        public override double? AKammerLwFr4000 { get; set; }

        [DisplayName("AKammerLwFr8000")]
        public override double? AKammerLwFr8000 { get; set; }

        [DisplayName("AKammerDeId")]
        public override int? AKammerDeId { get; set; }

        [DisplayName("AKammerDeFr63")]
        public override double? AKammerDeFr63 { get; set; }

        [DisplayName("AKammerDeFr125")]
        public override double? AKammerDeFr125 { get; set; }

        [DisplayName("AKammerDeFr250")]
        public override double? AKammerDeFr250 { get; set; }

        [DisplayName("AKammerDeFr500")]
        public override double? AKammerDeFr500 { get; set; }

        [DisplayName("AKammerDeFr1000")]
        public override double? AKammerDeFr1000 { get; set; }

        [DisplayName("AKammerDeFr2000")]
        public override double? AKammerDeFr2000 { get; set; }

        [DisplayName("AKammerDeFr4000")]
        public override double? AKammerDeFr4000 { get; set; }

        [DisplayName("AKammerDeFr8000")]
        public override double? AKammerDeFr8000 { get; set; }

        /// <summary>
        /// ErhitzerLeistung and ErhitzerDruckverlust are double? values and can each be null
        /// independently, while ErhitzerSpannung is a string, like Nennspannung.
        /// </summary>
        [DisplayName("ErhitzerLeistung")]
        public override double? ErhitzerLeistung { get; set; }

        [DisplayName("ErhitzerDruckverlust")]
        public override double? ErhitzerDruckverlust { get; set; }

        [DisplayName("ErhitzerSpannung")]
        public override string ErhitzerSpannung { get; set; }
    }
}
