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
using System;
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
    /// The Table attribute maps this class to the DR_AeroDynamicsData table for Entity Framework.
    /// Each property overrides a member of DR_AeroDynamicsDataLegacy, so code typed against the
    /// base class sees the same values. The header says the file is regenerated from a template, so
    /// any hand edit here is lost on the next generation run.
    /// </summary>
    [Table("DR_AeroDynamicsData")]
    public class DR_AeroDynamicsData : DR_AeroDynamicsDataLegacy
    {
        #region IDpData Member

        /// <summary>
        /// Key makes Id the primary key of the mapping. As a non-nullable int it holds 0 on a new
        /// instance until a value is assigned or loaded.
        /// </summary>
        [Key]
        [DisplayName("Id")]
        public override int Id { get; set; }
    
        /// <summary>
        /// Serie is a string, so unlike the double columns it can be null when the row has no
        /// value.
        /// </summary>
        [DisplayName("Serie")]
        public override string Serie { get; set; }



        /// <summary>
        /// The six V_ and VRoom_ members are the only nullable doubles in this class. All of them
        /// carry Obsolete with its error argument set to true, which asks the compiler to report a
        /// use as an error rather than a warning.
        /// </summary>
        [DisplayName("V_MIN")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override double? V_MIN { get; set; }

        [DisplayName("V_MAX")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override double? V_MAX { get; set; }

        [DisplayName("V_DEF")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override double? V_DEF { get; set; }

        [DisplayName("VRoom_MIN")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override double? VRoom_MIN { get; set; }

        [DisplayName("VRoom_MAX")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override double? VRoom_MAX { get; set; }

        [DisplayName("VRoom_DEF")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override double? VRoom_DEF { get; set; }


        /// <summary>
        /// From here on, each quantity comes as a _MIN, _MAX and _DEF triple of non-nullable
        /// doubles. Nothing in this class checks that MIN is not above DEF or that DEF is not above
        /// MAX, so any such ordering has to come from the stored data. An unset value stays 0.0,
        /// and a NULL column cannot be materialized into these properties.
        /// </summary>
        [DisplayName("TZL_MIN")]
        public override double TZL_MIN { get; set; }

        [DisplayName("TZL_MAX")]
        public override double TZL_MAX { get; set; }

        [DisplayName("TZL_DEF")]
        public override double TZL_DEF { get; set; }

        [DisplayName("TAL_MIN")]
        public override double TAL_MIN { get; set; }

        [DisplayName("TAL_MAX")]
        public override double TAL_MAX { get; set; }

        [DisplayName("TAL_DEF")]
        public override double TAL_DEF { get; set; }

        [DisplayName("RoomSide1_MIN")]
        public override double RoomSide1_MIN { get; set; }

        [DisplayName("RoomSide1_MAX")]
        public override double RoomSide1_MAX { get; set; }

        [DisplayName("RoomSide1_DEF")]
        public override double RoomSide1_DEF { get; set; }

        [DisplayName("RoomSide2_MIN")]
        public override double RoomSide2_MIN { get; set; }

        [DisplayName("RoomSide2_MAX")]
        public override double RoomSide2_MAX { get; set; }

        [DisplayName("RoomSide2_DEF")]
        public override double RoomSide2_DEF { get; set; }

        [DisplayName("RoomHeight_MIN")]
        public override double RoomHeight_MIN { get; set; }

        [DisplayName("RoomHeight_MAX")]
        public override double RoomHeight_MAX { get; set; }

        [DisplayName("RoomHeight_DEF")]
        public override double RoomHeight_DEF { get; set; }

        [DisplayName("AssemblyHeight_MIN")]
        public override double AssemblyHeight_MIN { get; set; }

        [DisplayName("AssemblyHeight_MAX")]
        public override double AssemblyHeight_MAX { get; set; }

        [DisplayName("AssemblyHeight_DEF")]
        public override double AssemblyHeight_DEF { get; set; }

        [DisplayName("ResidenceHeight_MIN")]
        public override double ResidenceHeight_MIN { get; set; }

        [DisplayName("ResidenceHeight_MAX")]
        public override double ResidenceHeight_MAX { get; set; }

        [DisplayName("ResidenceHeight_DEF")]
        public override double ResidenceHeight_DEF { get; set; }

        /// <summary>
        /// NumberOfOutlets is kept as a double like the other limits, so a count such as 4 is held
        /// as 4.0 and fractional values are not rejected here.
        /// </summary>
        [DisplayName("NumberOfOutlets_MIN")]
        public override double NumberOfOutlets_MIN { get; set; }

        [DisplayName("NumberOfOutlets_MAX")]
        public override double NumberOfOutlets_MAX { get; set; }

        [DisplayName("NumberOfOutlets_DEF")]
        public override double NumberOfOutlets_DEF { get; set; }

        [DisplayName("TubeLength_MIN")]
        public override double TubeLength_MIN { get; set; }

        [DisplayName("TubeLength_MAX")]
        public override double TubeLength_MAX { get; set; }

        [DisplayName("TubeLength_DEF")]
        public override double TubeLength_DEF { get; set; }

        [DisplayName("TubeDistance_MIN")]
        public override double TubeDistance_MIN { get; set; }

        [DisplayName("TubeDistance_MAX")]
        public override double TubeDistance_MAX { get; set; }

        [DisplayName("TubeDistance_DEF")]
        public override double TubeDistance_DEF { get; set; }

        /// <summary>
        /// DistanceX closes the list. A new triple needs a matching override here with the same
        /// DisplayName pattern, and, because these are overrides, a member of that name in the base
        /// class.
        /// </summary>
        [DisplayName("DistanceX_MIN")]
        public override double DistanceX_MIN { get; set; }

        [DisplayName("DistanceX_MAX")]
        public override double DistanceX_MAX { get; set; }

        [DisplayName("DistanceX_DEF")]
        public override double DistanceX_DEF { get; set; }
        #endregion
    }

#endregion

}
