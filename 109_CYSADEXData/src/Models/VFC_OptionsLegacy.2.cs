/*
 * Reads the dbo.VFC_Options view into objects of eleven columns: strings, two non-nullable bools,
 * a sequence number and a nullable Visible flag. The Column enum's names, in value order, form the
 * select list and its values are the ordinals the getters read, so they must agree. There is no
 * GetByKey, so rows are fetched only through GetList, whole or filtered by an appended condition.
 */
using System;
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
    /// Data access object for view [VFC_Options]
    /// </summary>
    public class VFC_OptionsLegacy : DataCollectionItem
    {
        #region Constructors

        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_OptionsLegacy() : base() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public VFC_OptionsLegacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region Properties

        [DisplayName("Series")]
        public virtual string Series
        {
            get { return GetStringValue(0); }
            set {  }
        }

        [DisplayName("Valid")]
        public virtual bool Valid
        {
            get { return GetNonNullableValue<bool>(1); }
            set {  }
        }

        [DisplayName("Flag")]
        public virtual string Flag
        {
            get { return GetStringValue(2); }
            set {  }
        }

        [DisplayName("Sequence")]
        public virtual int Sequence
        {
            // Read as a non-nullable int at ordinal 3; this type adds no ordering of its own to
            // the select, so rows arrive in whatever order the query yields.
            get { return GetNonNullableValue<int>(3); }
            set {  }
        }

        [DisplayName("Label")]
        public virtual string Label
        {
            get { return GetStringValue(4); }
            set {  }
        }

        [DisplayName("Displaytext")]
        public virtual string Displaytext
        {
            get { return GetStringValue(5); }
            set {  }
        }

        [DisplayName("Code")]
        public virtual string Code
        {
            get { return GetStringValue(6); }
            set {  }
        }

        [DisplayName("PreviousCode")]
        public virtual string PreviousCode
        {
            get { return GetStringValue(7); }
            set {  }
        }

        [DisplayName("Selection")]
        public virtual string Selection
        {
            // Selection is the only string column here read with GetNullOrStringValue; the others
            // use GetStringValue.
            get { return GetNullOrStringValue(8); }
            set {  }
        }

        [DisplayName("Successor")]
        public virtual bool Successor
        {
            get { return GetNonNullableValue<bool>(9); }
            set {  }
        }

        [DisplayName("Visible")]
        public virtual bool? Visible
        {
            // Declared bool?, unlike Valid and Successor, so callers must handle a missing value.
            get { return GetNullableValue<bool>(10); }
            set {  }
        }

        #endregion

        #region Column enumeration

        public enum Column
        {
            Series = 0,
            Valid = 1,
            Flag = 2,
            Sequence = 3,
            Label = 4,
            Displaytext = 5,
            Code = 6,
            PreviousCode = 7,
            Selection = 8,
            Successor = 9,
            /// <summary>
            /// Ordinal 10 is the last; a new column gets 11 here and in its getter.
            /// </summary>
            Visible = 10
        }

        #endregion

        #region DataCollection methods

        /// <summary>
        /// With this enum: select Series, Valid, Flag, Sequence, Label, Displaytext, Code,
        /// PreviousCode, Selection, Successor, Visible from [dbo].[VFC_Options].
        /// </summary>
        private static string sql = $"select {String.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[VFC_Options]";

        internal static DataCollection<VFC_OptionsLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<VFC_OptionsLegacy>(sql, cn);
        }

        internal static DataCollection<VFC_OptionsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text follows the view name with nothing inserted; a null
            // whereCondition throws NullReferenceException.
            return new DataCollection<VFC_OptionsLegacy>($"{sql}{whereCondition.ToQuery()}", cn);
        }
        #endregion

    }
}
