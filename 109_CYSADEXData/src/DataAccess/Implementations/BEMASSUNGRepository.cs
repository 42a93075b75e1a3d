/*
 * Serves BEMASSUNGLegacy records. Each method gets a connection from CreateConnection and forwards
 * it to the model's static methods, which do the reading. Get finds a record by serie and market
 * area, and GetByKey uses the full stored key.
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
    public class BEMASSUNGRepository : Repository<BEMASSUNGLegacy>, IBEMASSUNGRepository
    {
        
        /// <summary>
        /// Note the argument order here: serie comes before marketArea.
        /// </summary>
        public BEMASSUNGLegacy Get(string serie, string marketArea)
        {
            return BEMASSUNGLegacy.Get(serie, marketArea, CreateConnection());
        }
        public override IEnumerable<BEMASSUNGLegacy> GetAll()
        {
            return BEMASSUNGLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<BEMASSUNGLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return BEMASSUNGLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The key adds an int ID before the two strings and a valid flag at the end.
        /// </summary>
        public virtual BEMASSUNGLegacy GetByKey(int iD, string serie, string marketArea, bool valid)
        {
            DbConnection connection = CreateConnection();

            return BEMASSUNGLegacy.GetByKey(iD, serie, marketArea, valid, connection);
        }
    }
}
