/*
 * Reads the [Filter_Units_Data] table into read-only row objects. The select list is built from
 * the Column enum, and each getter reads its column by that enum's ordinal. GetList runs the
 * query, either alone or with an appended condition. GetByKey narrows the query to one Id through
 * an AND of a single equality condition and keeps the first row.
 */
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
    public class Filter_Units_DataLegacy : DataCollectionItem
    {
        /// <summary>
        /// Ordinals double as column indexes in the generated select list, so member order must
        /// stay in step with it. For example, Bf is 6 and is the seventh selected column.
        /// </summary>
        public enum Column
        {
            Id,
            Type,
            Construction,
            B,
            H,
            T,
            Bf,
            Hf,
            Tf
        }

        /// <summary>
        /// Produces "select Id, Type, Construction, B, H, T, Bf, Hf, Tf from [Filter_Units_Data]".
        /// The enum names are used verbatim as SQL column names.
        /// </summary>
        private static string sql = string.Format("select {0} from [Filter_Units_Data]", string.Join(", ", Enum.GetNames(typeof(Column))));

        [DisplayName("Id")]
        public virtual Int32 Id
        {
            get { return GetNonNullableValue<int>((int)Column.Id); }
            // Assignments are discarded; the value always comes from the loaded row.
            set
            {
                ;
            }
        }

        [DisplayName("Type")]
        public virtual String Type
        {
            get { return GetStringValue((int)Column.Type); }
            set
            {
                ;
            }
        }

        [DisplayName("Construction")]
        public virtual String Construction
        {
            get { return GetNullOrStringValue((int)Column.Construction); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// All six dimension columns, from B to Tf, are typed as nullable doubles, so callers must
        /// check HasValue before using any of them.
        /// </summary>
        [DisplayName("B")]
        public virtual Nullable<double> B
        {
            get { return GetNullableValue<double>((int)Column.B); }
            set
            {
                ;
            }
        }

        [DisplayName("H")]
        public virtual Nullable<double> H
        {
            get { return GetNullableValue<double>((int)Column.H); }
            set
            {
                ;
            }
        }

        [DisplayName("T")]
        public virtual Nullable<double> T
        {
            get { return GetNullableValue<double>((int)Column.T); }
            set
            {
                ;
            }
        }

        [DisplayName("Bf")]
        public virtual Nullable<double> Bf
        {
            get { return GetNullableValue<double>((int)Column.Bf); }
            set
            {
                ;
            }
        }

        [DisplayName("Hf")]
        public virtual Nullable<double> Hf
        {
            get { return GetNullableValue<double>((int)Column.Hf); }
            set
            {
                ;
            }
        }

        [DisplayName("Tf")]
        public virtual Nullable<double> Tf
        {
            get { return GetNullableValue<double>((int)Column.Tf); }
            set
            {
                ;
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_Units_DataLegacy() : base()
        {
        }

        /// <summary>
        /// EditorBrowsable hides this constructor from IntelliSense; the reader is passed unchanged
        /// to the base constructor.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_Units_DataLegacy(IDataReader rdr) : base(rdr)
        {
        }

        internal static DataCollection<Filter_Units_DataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<Filter_Units_DataLegacy>(sql, cn);
        }

        internal static DataCollection<Filter_Units_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is concatenated directly onto the table name, so ToQuery must
            // start with its own separator. A null condition throws NullReferenceException.
            return new DataCollection<Filter_Units_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static Filter_Units_DataLegacy GetByKey(int id, DbConnection cn)
        {
            // Wraps a single EqualCondition on Column.Id in an AndCondition and calls First on the
            // result. First throws InvalidOperationException when no row has that Id. When several
            // rows share it, the first one the collection yields is returned.
            return GetList(new AndCondition(new List<IWhereCondition>() { 
                new EqualCondition(Column.Id, id)}.ToArray()), cn).First();
        }
    }
}
