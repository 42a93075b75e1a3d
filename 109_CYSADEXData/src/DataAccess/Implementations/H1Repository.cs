/*
 * Reads Airdiffuser_H1Legacy rows through the static list and key methods of that model class.
 * Each call gets its connection from the inherited CreateConnection, and the class keeps no state
 * of its own. GetAll and Where override the base Repository members, and GetByKey fetches one row
 * by its four-part key.
 */
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using System;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class H1Repository : Repository<Airdiffuser_H1Legacy>, IH1Repository
    {
        [Obsolete("Self-calling method. No references in solution")]
        public IEnumerable<Airdiffuser_H1Legacy> Get(string serie, string marketArea)
        {
            return GetAll();
        }

        public override IEnumerable<Airdiffuser_H1Legacy> GetAll()
        {
            return CYSADEX.Data.Models.Airdiffuser_H1Legacy.GetList(CreateConnection());
        }

        public override IEnumerable<Airdiffuser_H1Legacy> Where(IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.Airdiffuser_H1Legacy.GetList(whereCondition, conn);
        }

        /// <summary>
        /// The key combines the ID, series, market area and validity flag. All four go to the
        /// model's GetByKey in the same order, with the connection appended last.
        /// </summary>
        public virtual Airdiffuser_H1Legacy GetByKey(int iD, string sERIE, string marketArea, bool vALID)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.Airdiffuser_H1Legacy.GetByKey(iD, sERIE, marketArea, vALID, conn);
        }
    }
}
