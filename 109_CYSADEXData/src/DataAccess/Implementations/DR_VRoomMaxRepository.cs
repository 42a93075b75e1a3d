/*
 * Reads DR_VRoomMaxLegacy rows: GetAll and Where forward to the model's static GetList, and
 * GetByKey fetches one row, each with a connection from CreateConnection.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class DR_VRoomMaxRepository : Repository<DR_VRoomMaxLegacy>, IDR_VRoomMaxRepository
    {
        public override IEnumerable<DR_VRoomMaxLegacy> GetAll()
        {
            return DR_VRoomMaxLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<DR_VRoomMaxLegacy> Where(IWhereCondition conditions)
        {
            return DR_VRoomMaxLegacy.GetList(conditions, CreateConnection());
        }

        /// <summary>
        /// Looks up a single row keyed by diameter alone; the result when no row has that diameter
        /// is whatever the model's GetByKey returns.
        /// </summary>
        public virtual DR_VRoomMaxLegacy GetByKey(int diameter)
        {
            return DR_VRoomMaxLegacy.GetByKey(diameter, CreateConnection());
        }
    }
}
