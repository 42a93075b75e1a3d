/*
 * Reads Filter_FilterklasseLegacy rows by forwarding the repository base's GetAll and Where to the
 * model's static GetList, each with a connection from CreateConnection.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_FilterklasseRepository : Repository<Filter_FilterklasseLegacy>, IFilter_FilterklasseRepository
    {
        public override IEnumerable<Filter_FilterklasseLegacy> GetAll()
        {
            return Filter_FilterklasseLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// The condition is handed to GetList unchanged; no in-memory filtering happens here.
        /// </summary>
        public override IEnumerable<Filter_FilterklasseLegacy> Where(IWhereCondition whereCondition)
        {
            return Filter_FilterklasseLegacy.GetList(whereCondition, CreateConnection());
        }
    }
}
