/*
 * Maps rows of dbo.SpecificationTexts to SpecificationTextsLegacy objects whose getters read the
 * base DataCollectionItem at each Column member's ordinal, matching the generated SELECT list.
 * Every lookup builds on GetList: GetByKey ANDs four equality conditions, GetByID filters on ID
 * alone, and GetTable turns a filtered collection into a DataTable. GetByKey and GetByID take
 * First(), which throws InvalidOperationException when nothing matches.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX;
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DDL;
using System.Data;
using System.Data.Common;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// The six columns are ID 0, Valid 1, Language 2, Serie 3, XMLText 4 and DateChanged 5. ID,
    /// Valid and DateChanged are non-nullable; the rest are strings.
    /// </summary>
    public class SpecificationTextsLegacy : DataCollectionItem
    {
        #region CTOR
        [EditorBrowsable(EditorBrowsableState.Never)]
        public SpecificationTextsLegacy()
        : base()
        { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public SpecificationTextsLegacy(IDataReader rdr)
        : base(rdr)
        { }
        #endregion

        #region Public Properties
        #region ID
        /// <summary>
        /// ID
        /// </summary>
        [DisplayName("ID")]
        public virtual int ID
        {
          get
          {
            return this.GetNonNullableValue<int>((int)Column.ID);
          }
          // Empty setter; assignments to any property in this class are dropped.
          set
          {
          }
        }
        #endregion
        #region Valid
        /// <summary>
        /// Valid
        /// </summary>
        [DisplayName("Valid")]
        public virtual bool Valid
        {
          get
          {
            return this.GetNonNullableValue<bool>((int)Column.Valid);
          }
          set
          {
          }
        }
        #endregion
        #region Language
        /// <summary>
        /// Language
        /// </summary>
        [DisplayName("Language")]
        public virtual string Language
        {
          get
          {
            return GetStringValue((int)Column.Language);
          }
          set
          {
          }
        }
        #endregion
        #region Serie
        /// <summary>
        /// Serie
        /// </summary>
        [DisplayName("Serie")]
        public virtual string Serie
        {
          get
          {
            return GetStringValue((int)Column.Serie);
          }
          set
          {
          }
        }
        #endregion
        #region XMLText
        /// <summary>
        /// XMLText
        /// </summary>
        [DisplayName("XMLText")]
        public virtual string XMLText
        {
          get
          {
            // XMLText is handed back as a plain string, and no XML parsing happens in this class.
            return GetStringValue((int)Column.XMLText);
          }
          set
          {
          }
        }
        #endregion
        #region DateChanged
        /// <summary>
        /// DateChanged
        /// </summary>
        [DisplayName("DateChanged")]
        public virtual DateTime DateChanged
        {
          get
          {
            // DateChanged is read as a non-nullable DateTime.
            return this.GetNonNullableValue<DateTime>((int)Column.DateChanged);
          }
          set
          {
          }
        }
        #endregion
        #endregion

        #region DataCollection methods
        internal static DataCollection<SpecificationTextsLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<SpecificationTextsLegacy>(sql, cn);
        }

        internal static DataCollection<SpecificationTextsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<SpecificationTextsLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// All four of ID, valid, language and serie must match. A row with the right ID but a
        /// different Valid flag, language or serie therefore makes First() throw
        /// InvalidOperationException.
        /// </summary>
        internal static SpecificationTextsLegacy GetByKey(int iD, bool valid, string language, string serie, DbConnection cn)
        {
            return GetList(
            new AndCondition(
            new List<IWhereCondition>
            {
                new EqualCondition(Column.ID, iD)
                , new EqualCondition(Column.Valid, valid)
                , new EqualCondition(Column.Language, language)
                , new EqualCondition(Column.Serie, serie)

            }.ToArray())
            , cn).First();
        }

        /// <summary>
        /// Passes the EqualCondition straight to GetList without an AndCondition wrapper, which
        /// works because EqualCondition is itself an IWhereCondition. Valid, Language and Serie are
        /// not filtered, so with several rows per ID the first one returned wins.
        /// </summary>
        internal static SpecificationTextsLegacy GetByID(int id, DbConnection cn)
        {
            return GetList(new EqualCondition(Column.ID, id), cn).First();
        }

        /// <summary>
        /// Builds the same filtered DataCollection as GetList and returns ToTable(false) of it, for
        /// callers that need a DataTable rather than typed items.
        /// </summary>
        internal static DataTable GetTable(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<SpecificationTextsLegacy>(sql + whereCondition.ToQuery(), cn).ToTable(false);
        }
        #endregion

        #region Column-Names
        /// <summary>
        /// Evaluates to 'select ID, Valid, Language, Serie, XMLText, DateChanged from
        /// [dbo].[SpecificationTexts]'.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[SpecificationTexts]", string.Join(", ", Enum.GetNames(typeof(Column))));

        public enum Column
        {
            ID,
            Valid,
            Language,
            Serie,
            XMLText,
            DateChanged
        }
        #endregion

    }
}
