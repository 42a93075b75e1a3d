/*
 * Looks up coefficient rows for a volume-flow basic unit by series, size and height, normalising
 * the caller's inputs to the stored key format before querying. GetAll, Where and GetByKey each
 * take a connection from the base repository and pass it to the model's static loaders.
 * GetCondition turns a column name into an equality filter.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.Common;

using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;

using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    #region Model
    public class Volumeflowcontrollers_Basic_Unit_C_ValuesRepository : Repository< Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy>, IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository
    {
        /// <summary>
        /// Expects exactly one matching row, so Single throws when there is no match and also when
        /// several rows match. A null measuringdevice or Height throws NullReferenceException.
        /// </summary>
        public Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy GetCoefficients(string Serie, string Diameter, string Height, string measuringdevice)
        {
            // Strips every "-Ex" occurrence, so "TVR-Ex" is queried as "TVR".
            Serie = Serie.Replace("-Ex", "");

            // A device suffix is folded into the size key: Diameter "200" with device "D" becomes
            // "200-D". An empty device leaves the size as given.
            if (!measuringdevice.Equals(String.Empty))
            {
                Diameter = Diameter + "-" + measuringdevice;
            }

            // An empty Height is stored as "-1" in the table, so "" is mapped to "-1" before
            // comparing.
            IWhereCondition queryConditions = new AndCondition(
                new EqualCondition(Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.Column.Serie, Serie),
                new EqualCondition(Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.Column.Size_D_or_B, Diameter),
                new EqualCondition(Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.Column.Height, Height.Equals("")? "-1": Height));

            return Where(queryConditions).Single();
        }

        public override IEnumerable<Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy> GetAll()
        {
            DbConnection conn = CreateConnection();
            return Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.GetList(conn);
        }

        public override IEnumerable<Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.GetList(whereCondition, conn);
        }

        public virtual Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy GetByKey(string serie, string size_D_or_B, string height)
        {
            DbConnection conn = CreateConnection();
            return Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.GetByKey(serie,size_D_or_B,height, conn);
        }

        /// <summary>
        /// Enum.TryParse is case-sensitive here and also accepts numeric strings such as "2", even
        /// if no column has that value. Any other unknown name throws ArgumentException without a
        /// message.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            Models.Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.Column result;
            if (!Enum.TryParse<Models.Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.Column>(fieldName, out result))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(result, value);
        }
    }
#endregion
}
