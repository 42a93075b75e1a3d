/*
 * Reads RALNameLegacy rows by forwarding each request, with a connection from CreateConnection, to
 * the model's static GetList or GetByKey. A single row is identified by two strings, sprache and
 * number, rather than by an int.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class RALNameRepository : Repository<RALNameLegacy>, IRALNameRepository
    {
        #region Methods

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<RALNameLegacy> GetAll()
        {
            return RALNameLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<RALNameLegacy> Where(IWhereCondition whereCondition)
        {
            return RALNameLegacy.GetList(whereCondition, CreateConnection());
        }

        /// <summary>
        /// Both key strings are passed in this order. Since they share a type, swapping them would
        /// still compile but would query with the two parts exchanged.
        /// </summary>
        public virtual RALNameLegacy GetByKey(string sprache, string number)
        {
            return RALNameLegacy.GetByKey(sprache, number, CreateConnection());
        }
        #endregion Methods
    }
}
