/*
 * Exposes rows of [dbo].[Medium] as read-only items with fourteen columns, ranging from ids and
 * numbers to file names and text. One select statement is formed from the Column enum when the
 * type is initialized. Each getter reads its value by that enum's ordinal, so the enum order
 * defines both the query and the reading positions. Queries either read the whole table or apply a
 * caller-supplied condition, and both run through DataCollection on the caller's connection.
 */
using System;
using System.Linq;
using System.Data;
using System.Data.Common;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    public class MediumLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    {
        #region constructors

        [EditorBrowsable(EditorBrowsableState.Never)]
        public MediumLegacy() : base() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public MediumLegacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region properties
        
        [DisplayName("ID")]
        public virtual int ID
        {
            get { return GetNonNullableValue<int>((int)Column.ID); }
            // The empty setter ignores assigned values; the getter reads the row loaded by the
            // base class.
            set { }
        }
        
        [DisplayName("Serie")]
        public virtual string Serie
        {
            get { return GetStringValue((int)Column.Serie); }
            set { }
        }
        
        [DisplayName("Number")]
        public virtual int Number
        {
            get { return GetNonNullableValue<int>((int)Column.Number); }
            set { }
        }
        
        [DisplayName("Typ")]
        public virtual int Typ
        {
            get { return GetNonNullableValue<int>((int)Column.Typ); }
            set { }
        }
        
        [DisplayName("PhotoKey")]
        public virtual string PhotoKey
        {
            get { return GetStringValue((int)Column.PhotoKey); }
            set { }
        }
        
        [DisplayName("Language")]
        public virtual string Language
        {
            // Language is read with GetNullOrStringValue, unlike Serie, PhotoKey and Text, which
            // go through GetStringValue.
            get { return GetNullOrStringValue((int)Column.Language); }
            set { }
        }
        
        [DisplayName("Text")]
        public virtual string Text
        {
            get { return GetStringValue((int)Column.Text); }
            set { }
        }
        
        [DisplayName("Options")]
        public virtual string Options
        {
            get { return GetNullOrStringValue((int)Column.Options); }
            set { }
        }
        
        [DisplayName("FileSmall")]
        public virtual string FileSmall
        {
            get { return GetNullOrStringValue((int)Column.FileSmall); }
            set { }
        }
        
        [DisplayName("FileLarge")]
        public virtual string FileLarge
        {
            get { return GetNullOrStringValue((int)Column.FileLarge); }
            set { }
        }
        
        [DisplayName("ExtendedFile")]
        public virtual string ExtendedFile
        {
            get { return GetNullOrStringValue((int)Column.ExtendedFile); }
            set { }
        }
        
        [DisplayName("PictureTitles")]
        public virtual string PictureTitles
        {
            get { return GetNullOrStringValue((int)Column.PictureTitles); }
            set { }
        }
        
        [DisplayName("MDSDownloadFileName")]
        public virtual string MDSDownloadFileName
        {
            get { return GetNullOrStringValue((int)Column.MDSDownloadFileName); }
            set { }
        }
        
        [DisplayName("PimId")]
        public virtual string PimId
        {
            // PimId is ordinal 13, the last of the fourteen selected columns. A member appended
            // after it would take ordinal 14 without shifting any existing getter.
            get { return GetNullOrStringValue((int)Column.PimId); }
            set { }
        }
        /// <summary>
        /// Expands to "select ID, Serie, Number, ..., PimId from [dbo].[Medium]" in declaration
        /// order, because Enum.GetNames sorts by value and the values are the implicit 0 to 13.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[Medium]", string.Join(", ",System.Enum.GetNames(typeof(Column))));
        internal static DataCollections.DataCollection<MediumLegacy> GetList(System.Data.Common.DbConnection cn)
        {
          return new DataCollections.DataCollection<MediumLegacy>(sql, cn);
        }
        
        internal static DataCollections.DataCollection<MediumLegacy> GetList(
            IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
          // The condition text is appended with no separating space after the table name.
          return new DataCollections.DataCollection<MediumLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        
        /// <summary>
        /// Every member must name a real column of [dbo].[Medium]. Inserting a member in the middle
        /// shifts the ordinal of every later getter along with the select list.
        /// </summary>
        public enum Column
        {
            ID,
            Serie,
            Number,
            Typ,
            PhotoKey,
            Language,
            Text,
            Options,
            FileSmall,
            FileLarge,
            ExtendedFile,
            PictureTitles,
            MDSDownloadFileName,
            PimId,
        }

        #endregion
    }
}
