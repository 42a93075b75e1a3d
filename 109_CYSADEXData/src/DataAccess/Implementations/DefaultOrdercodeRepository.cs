/*
 * Serves Legacy_DefaultOrdercodeLegacy records by getting a connection from the base Repository
 * for each call. That connection goes to the model's static readers. Get looks up by serie alone,
 * and GetByKey also needs the default order code.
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
    public class DefaultOrdercodeRepository : Repository<Legacy_DefaultOrdercodeLegacy>, IDefaultOrdercodeRepository
    {
        
        /// <summary>
        /// Only serie is given here, so the model decides which record comes back for a serie.
        /// </summary>
        public Legacy_DefaultOrdercodeLegacy Get(string serie)
        {
            return Legacy_DefaultOrdercodeLegacy.Get(serie, CreateConnection());
        }
        public override IEnumerable<Legacy_DefaultOrdercodeLegacy> GetAll()
        {
            return Legacy_DefaultOrdercodeLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Legacy_DefaultOrdercodeLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return Legacy_DefaultOrdercodeLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The key is two strings: serie, then defaultOrdercode.
        /// </summary>
        public virtual Legacy_DefaultOrdercodeLegacy GetByKey(string serie, string defaultOrdercode)
        {
            DbConnection connection = CreateConnection();

            return Legacy_DefaultOrdercodeLegacy.GetByKey(serie, defaultOrdercode, connection);
        }
    }
}
