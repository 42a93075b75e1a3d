/*
 * Reads the dbo.VFC_Components view into objects with twenty-five columns, from Id and Valid
 * through Usage and Price. The Column enum supplies the select list, names in value order, and the
 * ordinals the getters read, so every getter index must equal its enum value. GetList returns all
 * rows or a filtered set, and GetByKey looks a row up by the four string columns ControlComponent,
 * Controller, Actuator and Usage rather than by Id.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.ComponentModel;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Core.Caching;
using NLog;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Data access object for view [VFC_Components]
    /// </summary>
    public class VFC_ComponentsLegacy : DataCollectionItem
    {
        #region Constructors

        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_ComponentsLegacy() : base() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_ComponentsLegacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region Properties

        [DisplayName("Id")]
        public virtual int Id
        {
            // Ordinal 0; Id is selected but is not part of the key GetByKey uses.
            get { return GetNonNullableValue<int>(0); }
            set {  }
        }

        [DisplayName("Valid")]
        public virtual bool Valid
        {
            get { return GetNonNullableValue<bool>(1); }
            set {  }
        }

        [DisplayName("ControlComponent")]
        public virtual string ControlComponent
        {
            get { return GetStringValue(2); }
            set {  }
        }

        [DisplayName("Manufacturer")]
        public virtual string Manufacturer
        {
            get { return GetStringValue(3); }
            set {  }
        }

        [DisplayName("Controller")]
        public virtual string Controller
        {
            get { return GetStringValue(4); }
            set {  }
        }

        [DisplayName("Actuator")]
        public virtual string Actuator
        {
            get { return GetStringValue(5); }
            set {  }
        }

        [DisplayName("OperatingMode")]
        public virtual string OperatingMode
        {
            // From here several string columns use GetNullOrStringValue, while ControlComponent,
            // Manufacturer, Controller, Actuator and Usage use GetStringValue; keep each column's
            // getter when moving indexes.
            get { return GetNullOrStringValue(6); }
            set {  }
        }

        [DisplayName("SignalVoltage")]
        public virtual string SignalVoltage
        {
            get { return GetNullOrStringValue(7); }
            set {  }
        }

        [DisplayName("SignalOption")]
        public virtual string SignalOption
        {
            get { return GetNullOrStringValue(8); }
            set {  }
        }

        [DisplayName("MinmalMin")]
        public virtual int MinmalMin
        {
            // Ordinals 9 to 15 are read as non-nullable numbers; DeltaPMin at 13 is a double and
            // the rest are int.
            get { return GetNonNullableValue<int>(9); }
            set {  }
        }

        [DisplayName("MaximalMin")]
        public virtual int MaximalMin
        {
            get { return GetNonNullableValue<int>(10); }
            set {  }
        }

        [DisplayName("MinmalMax")]
        public virtual int MinmalMax
        {
            get { return GetNonNullableValue<int>(11); }
            set {  }
        }

        [DisplayName("MaximalMax")]
        public virtual int MaximalMax
        {
            get { return GetNonNullableValue<int>(12); }
            set {  }
        }

        [DisplayName("DeltaPMin")]
        public virtual double DeltaPMin
        {
            get { return GetNonNullableValue<double>(13); }
            set {  }
        }

        [DisplayName("DeltaPMax")]
        public virtual int DeltaPMax
        {
            get { return GetNonNullableValue<int>(14); }
            set {  }
        }

        [DisplayName("Torque")]
        public virtual int Torque
        {
            get { return GetNonNullableValue<int>(15); }
            set {  }
        }

        [DisplayName("VMinBasedOn")]
        public virtual string VMinBasedOn
        {
            get { return GetNullOrStringValue(16); }
            set {  }
        }

        [DisplayName("HasSpringReturn")]
        public virtual bool? HasSpringReturn
        {
            // Declared bool?, so callers must allow for a value that is absent.
            get { return GetNullableValue<bool>(17); }
            set {  }
        }

        [DisplayName("ElectricAdjustment")]
        public virtual string ElectricAdjustment
        {
            get { return GetNullOrStringValue(18); }
            set {  }
        }

        [DisplayName("PressureControl")]
        public virtual string PressureControl
        {
            get { return GetNullOrStringValue(19); }
            set {  }
        }

        /// <summary>
        /// Obsolete with error set to true, so any code that reads this property fails to compile;
        /// the column is still selected and still occupies ordinal 20, which keeps AirQuality
        /// through Price at 21 to 24.
        /// </summary>
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName("ExcludedSizes")]
        public virtual string ExcludedSizes
        {
            get { return GetNullOrStringValue(20); }
            set {  }
        }

        [DisplayName("AirQuality")]
        public virtual string AirQuality
        {
            get { return GetNullOrStringValue(21); }
            set {  }
        }

        [DisplayName("BusCompatible")]
        public virtual string BusCompatible
        {
            get { return GetNullOrStringValue(22); }
            set {  }
        }

        [DisplayName("Usage")]
        public virtual string Usage
        {
            get { return GetStringValue(23); }
            set {  }
        }

        [DisplayName("Price")]
        public virtual int? Price
        {
            // Ordinal 24 is the last; a new column gets 25 in both the enum and its getter.
            get { return GetNullableValue<int>(24); }
            set {  }
        }

        #endregion

        #region Column enumeration

        public enum Column
        {
            Id = 0,
            Valid = 1,
            ControlComponent = 2,
            Manufacturer = 3,
            Controller = 4,
            Actuator = 5,
            OperatingMode = 6,
            SignalVoltage = 7,
            SignalOption = 8,
            MinmalMin = 9,
            MaximalMin = 10,
            MinmalMax = 11,
            MaximalMax = 12,
            DeltaPMin = 13,
            DeltaPMax = 14,
            Torque = 15,
            VMinBasedOn = 16,
            HasSpringReturn = 17,
            ElectricAdjustment = 18,
            PressureControl = 19,
            /// <summary>
            /// Must stay in the enum even though its property is obsolete: removing it drops the
            /// column from the select list and shifts every later column one ordinal down, while
            /// AirQuality and the rest still read 21 to 24.
            /// </summary>
            ExcludedSizes = 20,
            AirQuality = 21,
            BusCompatible = 22,
            Usage = 23,
            Price = 24
        }

        #endregion

        #region DataCollection methods

        /// <summary>
        /// Starts select Id, Valid, ControlComponent, Manufacturer and ends ExcludedSizes,
        /// AirQuality, BusCompatible, Usage, Price from [dbo].[VFC_Components].
        /// </summary>
        private static string sql = $"select {String.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[VFC_Components]";

        internal static DataCollection<VFC_ComponentsLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<VFC_ComponentsLegacy>(sql, cn);
        }

        internal static DataCollection<VFC_ComponentsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // A null whereCondition throws NullReferenceException; the condition text follows the
            // view name with nothing inserted between them.
            return new DataCollection<VFC_ComponentsLegacy>($"{sql}{whereCondition.ToQuery()}", cn);
        }

        internal static VFC_ComponentsLegacy GetByKey(string controlComponent, string controller, string actuator, string usage, DbConnection cn)
        {
            // Four EqualConditions joined by one AndCondition form the key; a null argument is
            // passed to EqualCondition as it is, and with no matching row First throws
            // InvalidOperationException, while with several it keeps only the first.
            return GetList(new AndCondition(new List<IWhereCondition>() {
                new EqualCondition(Column.ControlComponent, controlComponent),
                new EqualCondition(Column.Controller, controller),
                new EqualCondition(Column.Actuator, actuator),
                new EqualCondition(Column.Usage, usage)
            }.ToArray()), cn).First();
        }
        #endregion

    }
}
