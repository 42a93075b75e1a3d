/*
 * Maps the VFC_Components table to an entity of component rows: text descriptors, int and double
 * numeric columns, a nullable HasSpringReturn flag and a nullable Price. Each property overrides a
 * VFC_ComponentsLegacy member with an auto-property of exactly the base type, so changing a type
 * here needs the same change in the base class. ExcludedSizes is marked obsolete as an error,
 * which stops compiled code from naming it through this type.
 */
using System;
using CYSADEX.Data.Models;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel;

namespace CYSADEX.Data.Models {
    // The #region lines are preprocessor directives, so the Table attribute above them still
    // applies to the class; unlike several sibling models, Id here carries no [Key] attribute.
    [Table("VFC_Components")]
    #region Model
    public class VFC_Components : VFC_ComponentsLegacy {
        #region Members
        [DisplayName("Id")]
        public override int Id {
            get;
            set;
        }

        [DisplayName("Valid")]
        public override bool Valid {
            get;
            set;
        }

        [DisplayName("ControlComponent")]
        public override string ControlComponent {
            get;
            set;
        }

        [DisplayName("Manufacturer")]
        public override string Manufacturer {
            get;
            set;
        }

        [DisplayName("Controller")]
        public override string Controller {
            get;
            set;
        }

        [DisplayName("Actuator")]
        public override string Actuator {
            get;
            set;
        }

        [DisplayName("OperatingMode")]
        public override string OperatingMode {
            get;
            set;
        }

        [DisplayName("SignalVoltage")]
        public override string SignalVoltage {
            get;
            set;
        }

        [DisplayName("SignalOption")]
        public override string SignalOption {
            get;
            set;
        }

        /// <summary>
        /// The Minmal and Maximal spellings are kept in both the property and its DisplayName, and
        /// they must match the base member names for the override to compile.
        /// </summary>
        [DisplayName("MinmalMin")]
        public override int MinmalMin {
            get;
            set;
        }

        [DisplayName("MaximalMin")]
        public override int MaximalMin {
            get;
            set;
        }

        [DisplayName("MinmalMax")]
        public override int MinmalMax {
            get;
            set;
        }

        [DisplayName("MaximalMax")]
        public override int MaximalMax {
            get;
            set;
        }

        /// <summary>
        /// DeltaPMin is a double while DeltaPMax is an int, so comparing them promotes DeltaPMax to
        /// double; for example 50.5 against 300 compares as 50.5 &lt; 300.0.
        /// </summary>
        [DisplayName("DeltaPMin")]
        public override double DeltaPMin {
            get;
            set;
        }

        [DisplayName("DeltaPMax")]
        public override int DeltaPMax {
            get;
            set;
        }

        [DisplayName("Torque")]
        public override int Torque {
            get;
            set;
        }

        [DisplayName("VMinBasedOn")]
        public override string VMinBasedOn {
            get;
            set;
        }

        /// <summary>
        /// A bool? holds three states, so null stays distinct from false.
        /// </summary>
        [DisplayName("HasSpringReturn")]
        public override System.Nullable<bool> HasSpringReturn {
            get;
            set;
        }

        [DisplayName("ElectricAdjustment")]
        public override string ElectricAdjustment {
            get;
            set;
        }

        [DisplayName("PressureControl")]
        public override string PressureControl {
            get;
            set;
        }

        /// <summary>
        /// Obsolete with its error flag set to true turns any reference to this member through
        /// VFC_Components into a compile error, though the property itself still exists on the
        /// type.
        /// </summary>
        [DisplayName("ExcludedSizes")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override string ExcludedSizes {
            get;
            set;
        }

        [DisplayName("AirQuality")]
        public override string AirQuality {
            get;
            set;
        }

        [DisplayName("BusCompatible")]
        public override string BusCompatible {
            get;
            set;
        }

        [DisplayName("Usage")]
        public override string Usage {
            get;
            set;
        }

        /// <summary>
        /// Nullable, so a row without a price reads as null rather than 0.
        /// </summary>
        [DisplayName("Price")]
        public override System.Nullable<int> Price {
            get;
            set;
        }

        #endregion Members
    }
    #endregion Model
}
