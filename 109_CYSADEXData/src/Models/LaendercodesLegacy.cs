using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Read-only row of the country-code table; setters discard assigned values. Four properties
    /// carry Obsolete with error set to true, so any code that reads them fails to compile. Their
    /// columns are still part of the enum and therefore still selected.
    /// </summary>
    public class LaendercodesLegacy : DataCollectionItem
    {
        // important: leave public (it is used by CopyConstructor)

        // Table DB: ET1_laendercodes
        // Column DB: ISO_3166_2letter_code
        // Column Type: nchar
        // Column Length: 2
        // Column Description: 
        [DisplayName("ISO_3166_2letter_code")]
        public virtual string ISO_3166_2letter_code { get { return GetStringValue((int)Column.ISO_3166_2letter_code); } set { /* Data are read-only */ } }

        // Table DB: ET1_laendercodes
        // Column DB: ISO_3166_3letter_code
        // Column Type: nchar
        // Column Length: 3
        // Removed on 25.01.2022
        [DisplayName("ISO_3166_3letter_code")]
        [System.Obsolete("TEST", true)]
        public virtual string ISO_3166_3letter_code { get { return GetStringValue((int)Column.ISO_3166_3letter_code); } set { /* Data are read-only */ } }

        // Table DB: ET1_laendercodes
        // Column DB: Country
        // Column Type: nvarchar
        // Column Length: 28
        // Column Description: 
        [DisplayName("Country")]
        public virtual string Country { get { return GetStringValue((int)Column.Country); } set { /* Data are read-only */ } }

        // Table DB: ET1_laendercodes
        // Column DB: Currency_Name
        // Column Type: nvarchar
        // Column Length: 16
        // Column Description: 
        // Removed on 25.01.2022
        [DisplayName("Currency_Name")]
        [System.Obsolete("TEST", true)]
        public virtual string Currency_Name { get { return GetStringValue((int)Column.Currency_Name); } set { /* Data are read-only */ } }

        // Table DB: ET1_laendercodes
        // Column DB: ISO_4217_currency_symbol
        // Column Type: nchar
        // Column Length: 3
        // Column Description: 
        [DisplayName("ISO_4217_currency_symbol")]
        public virtual string ISO_4217_currency_symbol { get { return GetStringValue((int)Column.ISO_4217_currency_symbol); } set { /* Data are read-only */ } }

        // Table DB: ET1_laendercodes
        // Column DB: Marketarea4Country
        // Column Type: nvarchar
        // Column Length: 30
        // Column Description: The Marketarea in which to use this language by default
        [DisplayName("Marketarea4Country")]
        public virtual string Marketarea4Country { get { return GetStringValue((int)Column.Marketarea4Country); } set { /* Data are read-only */ } }

        // CYSADEX_Language: not null & default value = true
        // Table DB: ET1_laendercodes
        // Column DB: CYSADEX_Language
        // Column Type: bit
        // Column Length: 1
        // Column Description: The language is supported by THF
        // Removed on 25.01.2022
        [DisplayName("CYSADEX_Language")]
        [System.Obsolete("TEST", true)]
        public virtual bool CYSADEX_Language { get { return GetNonNullableValue<bool>((int)Column.CYSADEX_Language); } set { /* Data are read-only */ } }

        // Table DB: ET1_laendercodes
        // Column DB: WindowsLanguage2Letter
        // Column Type: nchar
        // Column Length: 2
        // Column Description: See http://msdn.microsoft.com/en-US/goglobal/bb896001.aspx
        // Removed on 25.01.2022
        [DisplayName("WindowsLanguage2Letter")]
        [System.Obsolete("TEST", true)]
        public virtual string WindowsLanguage2Letter { get { return GetNullOrStringValue((int)Column.WindowsLanguage2Letter); } set { /* Data are read-only */ } }

        // Table DB: ET1_laendercodes
        // Column DB: WebMarketAreaId
        // Column Type: int
        // Column Length: 4
        // Column Description: 
        [DisplayName("WebMarketAreaId")]
        public virtual int? WebMarketAreaId { get { return GetNullableValue<int>((int)Column.WebMarketAreaId); } set { /* Data are read-only */ } }

        /// <summary>
        /// Selects all nine enum names, the four obsolete columns included. The table must still
        /// contain those columns, or the query fails.
        /// </summary>
        private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[Laendercodes]";

        /// <summary>
        /// Values are reader indexes: Country 2, ISO_4217_currency_symbol 4, WebMarketAreaId 8.
        /// Removing the obsolete members would renumber the rest, e.g. WebMarketAreaId would become
        /// 4.
        /// </summary>
        public enum Column
        {
            ISO_3166_2letter_code = 0,
            ISO_3166_3letter_code,
            Country,
            Currency_Name,
            ISO_4217_currency_symbol,
            Marketarea4Country,
            CYSADEX_Language,
            WindowsLanguage2Letter,
            WebMarketAreaId
        }

        internal static DataCollection<LaendercodesLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<LaendercodesLegacy>(sql, cn);
        }

        internal static DataCollection<LaendercodesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // Appended with no separator, so ToQuery must supply its own leading space and WHERE;
            // a null condition throws.
            string query = sql + whereCondition.ToQuery();
            return new DataCollection<LaendercodesLegacy>(query, cn);
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public LaendercodesLegacy() : base() { }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public LaendercodesLegacy(System.Data.IDataReader rdr) : base(rdr) { }

        internal static LaendercodesLegacy GetByKey(string iSO_3166_2letter_code, DbConnection cn)
        {
            // First throws InvalidOperationException when no row has this two-letter code. It
            // returns the first row the database yields if the code is not unique.
            return GetList((new AndCondition(new List<IWhereCondition> { (new EqualCondition(Column.ISO_3166_2letter_code, iSO_3166_2letter_code)) }.ToArray())), cn).First();
        }
    }
}
