/*
 * Reads AWS_AeroDynamicDataLegacy rows through two lookups plus GetAll and Where. Get selects by
 * four descriptive strings, while GetByKey uses the stored key, including an int ID and a valid
 * flag. Each method takes its own connection from the base class.
 */
using System.Data.Common;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using JetBrains.Annotations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    [UsedImplicitly]
    public class AWS_AeroDynamicDataRepository : Repository<AWS_AeroDynamicDataLegacy>, IAWS_AeroDynamicDataRepository
    {

        /// <summary>
        /// The length argument appears only here and is not part of GetByKey's key. A caller
        /// holding a length value must therefore use this method.
        /// </summary>
        public AWS_AeroDynamicDataLegacy Get(string serie, string marketArea, string length, string nozzleType)
        {
            DbConnection connection = CreateConnection();

            return AWS_AeroDynamicDataLegacy.Get(serie, marketArea, length, nozzleType, connection);
        }

        public override IEnumerable<AWS_AeroDynamicDataLegacy> GetAll()
        {
            return AWS_AeroDynamicDataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<AWS_AeroDynamicDataLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return AWS_AeroDynamicDataLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The key mixes types in the order int, string, string, bool, string. A misplaced string
        /// argument still compiles.
        /// </summary>
        public virtual AWS_AeroDynamicDataLegacy GetByKey(int iD, string serie, string marketArea, bool valid, string nozzleType)
        {
            DbConnection connection = CreateConnection();

            return AWS_AeroDynamicDataLegacy.GetByKey(iD, serie, marketArea, valid, nozzleType, connection);
        }
    }
}
