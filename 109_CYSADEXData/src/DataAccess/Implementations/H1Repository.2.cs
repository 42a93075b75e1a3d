/*
 * Reads Airdiffuser_H1Legacy rows through static loaders, opening a connection for each call, and
 * adds a key lookup that combines id, series, market area and a validity flag.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class H1Repository : Repository<Airdiffuser_H1Legacy>, IH1Repository
    {
        [Obsolete("Self-calling method. No references in solution")]
        public IEnumerable<Airdiffuser_H1Legacy> Get(string serie, string marketArea)
        {
            // The result is the full list from GetAll; serie and marketArea do not narrow it.
            return GetAll();
        }

        public override IEnumerable<Airdiffuser_H1Legacy> GetAll()
        {
            var connection = CreateConnection();
            return Airdiffuser_H1Legacy.GetList(connection);
        }

        public override IEnumerable<Airdiffuser_H1Legacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Airdiffuser_H1Legacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// All four key parts, including the vALID flag, are forwarded in this order to the model
        /// together with the connection.
        /// </summary>
        public virtual Airdiffuser_H1Legacy GetByKey(int iD, string sERIE, string marketArea, bool vALID)
        {
            var connection = CreateConnection();
            return Airdiffuser_H1Legacy.GetByKey(iD, sERIE, marketArea, vALID, connection);
        }
    }
}
