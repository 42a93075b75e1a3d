/*
 * Exposes two lookup tables through thin repositories built on BaseRepository, each passing its
 * CysadexCoreDbContext to the base class and returning the Legacy model type from its queries.
 * GetAll and Where only forward to the inherited versions. GetByKey picks the first row matching
 * the key columns: diameter and row for jet angles, and diameter alone for the room maximum.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using Models = CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class DR_JetAnglesRepository : BaseRepository<Models.DR_JetAngles>, IDR_JetAnglesRepository
    {
        public DR_JetAnglesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<Models.DR_JetAnglesLegacy> GetAll()
        {
            // The base prefix matters here: an unqualified GetAll() would bind to this same method
            // and recurse without end, and the same holds for the Where wrappers.
            return base.GetAll();
        }

        public IEnumerable<Models.DR_JetAnglesLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.DR_JetAnglesLegacy GetByKey(int diameter, int row)
        {
            return First(x => x.Diameter == diameter && x.Row == row);
        }
    }

    public class DR_VRoomMaxRepository : BaseRepository<Models.DR_VRoomMax>, IDR_VRoomMaxRepository
    {
        public DR_VRoomMaxRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<Models.DR_VRoomMaxLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Models.DR_VRoomMaxLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.DR_VRoomMaxLegacy GetByKey(int diameter)
        {
            return First(x => x.Diameter == diameter);
        }
    }
}
