/*
 * Loads [dbo].[Medium] rows into read-only MediumLegacy items. The select list is generated from
 * the fourteen Column members in order, and each getter indexes the reader by its member's
 * ordinal, so the enum is the single source of both the query and the column positions. Only list
 * queries are offered, either the whole table or the table filtered by an IWhereCondition; there
 * is no single-row lookup. Setters are empty, so values cannot be changed through the properties.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace CYSADEX.Data.Models
{
    public class MediumLegacy : DataCollectionItem
    {
        /// <summary>
        /// Expands to a fourteen-column select, with ID first and PimId last, matching the ordinals
        /// 0 to 13 that the getters use.
        /// </summary>
        private static string sql = string.Format(
            "select {0} from [dbo].[Medium]",
            string.Join(", ", Enum.GetNames(typeof(Column))));

        [EditorBrowsable(EditorBrowsableState.Never)]
        public MediumLegacy(){}

        [EditorBrowsable(EditorBrowsableState.Never)]
        public MediumLegacy(IDataReader rdr) : base(rdr){}

        [DisplayName("ID")]
        public virtual int ID
        {
            get { return GetNonNullableValue<int>((int) Column.ID); }
            set {}
        }
        
        [DisplayName("Serie")]
        public virtual string Serie
        {
            get { return GetStringValue((int) Column.Serie); }
            set {}
        }
        
        [DisplayName("Number")]
        public virtual int Number
        {
            get { return GetNonNullableValue<int>((int) Column.Number); }
            set {}
        }
        
        [DisplayName("Typ")]
        public virtual int Typ
        {
            get { return GetNonNullableValue<int>((int) Column.Typ); }
            set {}
        }
        
        [DisplayName("PhotoKey")]
        public virtual string PhotoKey
        {
            get { return GetStringValue((int) Column.PhotoKey); }
            set {}
        }
        
        [DisplayName("Language")]
        public virtual string Language
        {
            // Language, Options and every string column from FileSmall to PimId are read through
            // GetNullOrStringValue, whereas Serie, PhotoKey and Text use GetStringValue; how each
            // helper treats a database null decides what callers get.
            get { return GetNullOrStringValue((int) Column.Language); }
            set {}
        }
        
        [DisplayName("Text")]
        public virtual string Text
        {
            get { return GetStringValue((int) Column.Text); }
            set {}
        }
        
        [DisplayName("Options")]
        public virtual string Options
        {
            get { return GetNullOrStringValue((int) Column.Options); }
            set {}
        }
        
        [DisplayName("FileSmall")]
        public virtual string FileSmall
        {
            get { return GetNullOrStringValue((int) Column.FileSmall); }
            set {}
        }
        
        [DisplayName("FileLarge")]
        public virtual string FileLarge
        {
            get { return GetNullOrStringValue((int) Column.FileLarge); }
            set {}
        }
        
        [DisplayName("ExtendedFile")]
        public virtual string ExtendedFile
        {
            get { return GetNullOrStringValue((int) Column.ExtendedFile); }
            set {}
        }
        
        [DisplayName("PictureTitles")]
        public virtual string PictureTitles
        {
            get { return GetNullOrStringValue((int) Column.PictureTitles); }
            set {}
        }
        
        [DisplayName("MDSDownloadFileName")]
        public virtual string MDSDownloadFileName
        {
            get { return GetNullOrStringValue((int) Column.MDSDownloadFileName); }
            set {}
        }
        
        [DisplayName("PimId")]
        public virtual string PimId
        {
            get { return GetNullOrStringValue((int) Column.PimId); }
            set {}
        }

        internal static DataCollection<MediumLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<MediumLegacy>(sql, cn);
        }

        internal static DataCollection<MediumLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition's ToQuery text is appended right after [dbo].[Medium] with nothing
            // between them, so any WHERE keyword has to come from that text.
            return new DataCollection<MediumLegacy>(sql + whereCondition.ToQuery(), cn);
        }

	    /// <summary>
	    /// Member order is both the select order and the column index. Inserting a member partway
	    /// through shifts every later getter; for example, a new member after Typ would move
	    /// PhotoKey from index 4 to 5.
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
    }
}
