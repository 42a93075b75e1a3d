/*
 * Reads rows of the FireDamper_Gewicht table into read-only items whose properties fetch values by
 * column position from the base DataCollectionItem. The Column enum is the one list of columns.
 * Its names build the select list in the shared sql field, and its numeric values are the
 * positions the getters read, so the two stay in step. The lookup methods add where clauses to sql
 * as format strings, fill in the series, sizes and OCOption, and hand the finished text and the
 * connection to DataCollection. Single-row lookups return null when nothing matches and throw
 * DataException when more than one row matches.
 */
using CYSADEX.Data.DataCollections;
using System.ComponentModel;
using System;
using System.Data;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Core.Helpers;
namespace CYSADEX.Data.Models
{
    public class FireDamper_GewichtLegacy : DataCollectionItem
    {
        /// <summary>
        /// Order matters here. Enum.GetNames returns names in value order, so a member's position
        /// is both its place in the select list and the index its getter reads, and adding or
        /// moving a member shifts both together.
        /// </summary>
        public enum Column : int
        {
            Serie, Durchmesser, Hoehe, Breite, Gewicht, ReduziertesGewicht, OCOption, 
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public FireDamper_GewichtLegacy() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public FireDamper_GewichtLegacy(IDataReader rdr) : base(rdr) { }

        /// <summary>
        /// Every setter is empty, so assignments are discarded and values come only from the row
        /// the item was built from.
        /// </summary>
        [DisplayName("Serie")]
        public virtual String Serie { get => GetStringValue((int)Column.Serie); set { } }

        [DisplayName("Durchmesser")]
        public virtual Int32? Durchmesser { get => GetNullableValue<Int32>((int)Column.Durchmesser); set { } }

        [DisplayName("Hoehe")]
        public virtual Int32? Hoehe { get => GetNullableValue<Int32>((int)Column.Hoehe); set { } }

        [DisplayName("Breite")]
        public virtual Int32? Breite { get => GetNullableValue<Int32>((int)Column.Breite); set { } }

        /// <summary>
        /// Gewicht is the only numeric column read through GetNonNullableValue and typed
        /// non-nullable; the sizes and ReduziertesGewicht use GetNullableValue and nullable types.
        /// </summary>
        [DisplayName("Gewicht")]
        public virtual Decimal Gewicht { get => GetNonNullableValue<Decimal>((int)Column.Gewicht); set { } }

        [DisplayName("ReduziertesGewicht")]
        public virtual Decimal? ReduziertesGewicht { get => GetNullableValue<Decimal>((int)Column.ReduziertesGewicht); set { } }

        [DisplayName("OCOption")]
        public virtual String OCOption { get => GetStringValue((int)Column.OCOption); set { } }

        internal static DataCollection<FireDamper_GewichtLegacy> GetList(System.Data.Common.DbConnection cn)
        {
            return new DataCollection<FireDamper_GewichtLegacy>(FireDamper_GewichtLegacy.sql, cn);
        }

        /// <summary>
        /// ToQuery() is appended straight after the table name with no separator, so its text has
        /// to bring its own leading space and keyword.
        /// </summary>
        internal static DataCollection<FireDamper_GewichtLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            return new DataCollection<FireDamper_GewichtLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Built once when the type is first used and shared by every query below, each of which
        /// appends its where clause to this text.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[FireDamper_Gewicht]", string.Join(", ", Enum.GetNames(typeof(Column))));

        private static string sqlBySize
        {
            // Slots 1 to 3 take a whole comparison rather than a number, so callers can pass "=
            // 300" or "is Null". Serie sits inside quotes and must be escaped first.
            get { return sql + " where serie = '{0}' and durchmesser {1} and hoehe {2} and breite {3}"; }
        }

        private static string sqlByDiameterAndConfig
        {
            get { return sql + " where serie = '{0}' and durchmesser {1} and OCOption = '{2}'"; }
        }

        private static string sqlBySizeAndConfig
        {
            get { return sql + " where serie = '{0}' and hoehe = {1} and breite = {2} and OCOption = '{3}'"; }
        }

        private static string sqlByRanges
        {
            // Both size bounds are inclusive; the calling methods compute the actual limits.
            get { return sql + " where serie = '{0}' and hoehe >= {1} and hoehe <= {2} and breite >= {3} and breite <= {4}"; }
        }

        private static string sqlByRangesAndConfig
        {
            get { return sql + " where serie = '{0}' and hoehe >= {1} and hoehe <= {2} and breite >= {3} and breite <= {4} and OCOption = '{5}'"; }
        }

        public static FireDamper_GewichtLegacy GetWeightBySize(string serie, int? durchmesser, int? hoehe, int? breite, DbConnection cn)
        {
            // A missing size becomes "is Null" because SQL never matches NULL with =. For example,
            // durchmesser 250 gives "durchmesser = 250", and null gives "durchmesser is Null".
            var durchmesserString = durchmesser.HasValue ? $"= {durchmesser}" : "is Null";
            var hoeheString = hoehe.HasValue ? $"= {hoehe}" : "is Null";
            var breiteString = breite.HasValue ? $"= {breite}" : "is Null";

            var result = new DataCollection<FireDamper_GewichtLegacy>(string.Format(sqlBySize, EscapeLiteral(serie), durchmesserString, hoeheString, breiteString), cn);
            // More than one match raises an error, while no match is a normal outcome and returns
            // null.
            if (result.Count > 1)
                throw new DataException($"No Gewicht for {serie}  with durchmesser {GetValue(durchmesser)} , hoehe {GetValue(hoehe)} , breite {GetValue(breite)} exists.");
            if (result.Count == 0)
                return null;
            return result.First();
        }

        public static FireDamper_GewichtLegacy GetWeightBySizeAndConfiguration(string serie, int? durchmesser, string config, DbConnection cn)
        {
            var durchmesserString = durchmesser.HasValue ? $"= {durchmesser}" : "is Null";
            var result = new DataCollection<FireDamper_GewichtLegacy>(string.Format(sqlByDiameterAndConfig, EscapeLiteral(serie), durchmesserString, EscapeLiteral(config)), cn);
            if (result.Count > 1)
                throw new DataException($"No Gewicht for {serie} with durchmesser {GetValue(durchmesser)} and config {config} exists.");
            if (result.Count == 0)
                return null;
            return result.First();
        }

        /// <summary>
        /// Overload for rectangular sizes: height and width are required ints written as plain
        /// numbers, and durchmesser is not filtered at all.
        /// </summary>
        public static FireDamper_GewichtLegacy GetWeightBySizeAndConfiguration(string serie, int hoehe, int breite, string config, DbConnection cn)
        {
            var result = new DataCollection<FireDamper_GewichtLegacy>(string.Format(sqlBySizeAndConfig, EscapeLiteral(serie), hoehe, breite, EscapeLiteral(config)), cn);
            if (result.Count > 1)
                throw new DataException($"No Gewicht for {serie} with hoehe {hoehe}, breite {breite} and config {config} exists.");
            if (result.Count == 0)
                return null;
            return result.First();
        }

        public static DataCollection<FireDamper_GewichtLegacy> GetWeightsInRangeOfSize(string serie, int? hoehe, int? breite, int rangeMinHeight, int rangeMaxHeight, int rangeMinWidht, int rangeMaxWidth, DbConnection cn)
        {
            var sqlQuery = sqlByRanges;
            // Element order matches placeholders {0} to {4}. With hoehe 400, rangeMinHeight 50 and
            // rangeMaxHeight 100, the height bounds are 350 and 500. A null hoehe or breite makes
            // both of its bounds null, and SqlNumber writes them as the literal Null.
            var data = new object[]
            {
                EscapeLiteral(serie),
                SqlNumber(hoehe - rangeMinHeight),
                SqlNumber(hoehe + rangeMaxHeight),
                SqlNumber(breite - rangeMinWidht),
                SqlNumber(breite + rangeMaxWidth)
            };

            return new DataCollection<FireDamper_GewichtLegacy>(string.Format(sqlQuery, data), cn);
        }

        public static DataCollection<FireDamper_GewichtLegacy> GetWeightsInRangeOfSizeAndConfiguration(string serie, int? hoehe, int? breite, int rangeMinHeight, int rangeMaxHeight, int rangeMinWidht, int rangeMaxWidth, string config, DbConnection cn)
        {
            var sqlQuery = sqlByRangesAndConfig;
            var data = new object[]
            {
                EscapeLiteral(serie),
                SqlNumber(hoehe - rangeMinHeight),
                SqlNumber(hoehe + rangeMaxHeight),
                SqlNumber(breite - rangeMinWidht),
                SqlNumber(breite + rangeMaxWidth),
                EscapeLiteral(config)
            };

            return new DataCollection<FireDamper_GewichtLegacy>(string.Format(sqlQuery, data), cn);
        }

        /// <summary>
        /// Used only in exception messages, and writes the same comparison text the query used.
        /// </summary>
        private static string GetValue(int? wert)
        {
            return wert.HasValue ? "= " + wert.Value : "is Null";
        }

        private static string SqlNumber(int? value)
        {
            return value.HasValue ? value.Value.ToString() : "Null";
        }

        /// <summary>
        /// Doubling single quotes keeps a value such as a'b inside the quoted literal. Null passes
        /// through as null, which string.Format writes as empty text.
        /// </summary>
        private static string EscapeLiteral(string value)
        {
            return value?.Replace("'", "''");
        }
    }
}
