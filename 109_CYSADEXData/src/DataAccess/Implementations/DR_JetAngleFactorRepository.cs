/*
 * Serves DR_JetAngleFactorLegacy rows through the repository base's GetAll and Where, both
 * forwarding to the model's static GetList with a connection from CreateConnection.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class DR_JetAngleFactorRepository : Repository<DR_JetAngleFactorLegacy>, IDR_JetAngleFactorRepository
    {
        public override IEnumerable<DR_JetAngleFactorLegacy> GetAll()
        {
            return DR_JetAngleFactorLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// The condition object is passed through untouched to the model's GetList overload.
        /// </summary>
        public override IEnumerable<DR_JetAngleFactorLegacy> Where(IWhereCondition conditions)
        {
            return DR_JetAngleFactorLegacy.GetList(conditions, CreateConnection());
        }
    }
}
