/*****************************************************************************
* AENDERUNGEN AN DIESE DATEI WERDEN NICHT GESPEICHERT, da sie autogeneriert 
* bei jedem Generieren des Datenmodells ueberschrieben wird!
* 
* Aenderungen im Datenmodell duerfen NUR in der T3-Datenbank gemacht werden!
* Werden hier Aenderungen vorgenommen, geht dies beim naechsten Generieren
* des Datenmodells verloren und es kann zu fehlerhaften Berechnungen fuehren!
* 
* Falls hier aenderungen vorgenommen werden sollen, muss das T4-Template 
* "DataObject.tt" (im Projekt "Tools/DataObjectCreator/Template") angepasst werden.
* Erst nach Aenderung des Templates sollte das Datenmodell mit dem
* Custom Tool "TextTemplatingFileGenerator" des Templates generiert werden.
*****************************************************************************/
using System.ComponentModel;
using System.Data.Common;

namespace CYSADEX.Data.Models
{
    using System.ComponentModel;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Common;
    using System.Data.SqlTypes;

#region Classes
    
    /// <summary>
    /// Display labels here are spaced words such as "Filter Class" rather than the property names.
    /// Code that matches on DisplayName must use the label text.
    /// </summary>
    [Table("FilterOrderCodeDependencies")]
    public class FilterOrderCodeDependencies : FilterOrderCodeDependenciesLegacy
    {
        #region IDpData Member

        [DisplayName("SerieId")]
        public override int SerieId { get; set; }
    
        [DisplayName("Filter Class")]
        public override string Filter_class { get; set; }

        [DisplayName("Frame Profile")]
        public override string Frame_profile { get; set; }

        /// <summary>
        /// Dimensions are decimal, not double. Combining them with the double v_nom and dp_nom
        /// needs an explicit conversion.
        /// </summary>
        [DisplayName("Depth")]
        public override decimal Depth { get; set; }

        [DisplayName("Pleat Depth")]
        public override decimal Pleat_depth { get; set; }

        /// <summary>
        /// Width and height each come as min, max and set values plus a string "selectable" column.
        /// This record does not check how they relate.
        /// </summary>
        [DisplayName("Width Min")]
        public override decimal Width_min { get; set; }

        [DisplayName("Width Max")]
        public override decimal Width_max { get; set; }

        [DisplayName("Width Set")]
        public override decimal Width_set { get; set; }

        [DisplayName("Width Selectable")]
        public override string Width_selectable { get; set; }

        [DisplayName("Height Min")]
        public override decimal Height_min { get; set; }

        [DisplayName("Height Max")]
        public override decimal Height_max { get; set; }

        [DisplayName("Height Set")]
        public override decimal Height_set { get; set; }

        [DisplayName("Height Selectable")]
        public override string Height_selectable { get; set; }

        [DisplayName("Protection Grid")]
        public override string Protection_grid { get; set; }

        [DisplayName("Seal")]
        public override string Seal { get; set; }

        [DisplayName("Test Method")]
        public override string Test_method { get; set; }

        [DisplayName("Handle")]
        public override string Handle { get; set; }

        [DisplayName("Laminar Fleece")]
        public override string Laminar_fleece { get; set; }

        /// <summary>
        /// v_nom and dp_nom are the only nullable members of this record.
        /// </summary>
        [DisplayName("V Nom")]
        public override double? v_nom { get; set; }

        [DisplayName("Dp Nom")]
        public override double? dp_nom { get; set; }
        #endregion
    }

#endregion

}
