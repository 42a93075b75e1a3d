/*
 * Reads DR_AeroDynamicsDataLegacy rows by forwarding the repository base's GetAll and Where to the
 * model's static GetList overloads, each call handing over a connection from CreateConnection.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class DR_AeroDynamicsDataRepository : Repository<DR_AeroDynamicsDataLegacy>, IDR_AeroDynamicsDataRepository
    {
        public override IEnumerable<DR_AeroDynamicsDataLegacy> GetAll()
        {
            return DR_AeroDynamicsDataLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// The condition goes to GetList unchanged; building it is left to the caller.
        /// </summary>
        public override IEnumerable<DR_AeroDynamicsDataLegacy> Where(IWhereCondition conditions)
        {
            return DR_AeroDynamicsDataLegacy.GetList(conditions, CreateConnection());
        }
    }
}
