/*
 * Reads ETLegacy rows: GetAll and Where forward to the model's GetList, while Get and GetByKey
 * each fetch a single row, all through a connection from CreateConnection.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ETRepository : Repository<ETLegacy>, IETRepository
    {
        /// <summary>
        /// Selects one row by market area, serie and discharge angle, without the ID and valid flag
        /// that GetByKey also takes.
        /// </summary>
        public ETLegacy Get(string marketArea, string serie, double dischargeAngle)
        {
            return ETLegacy.Get(marketArea, serie, dischargeAngle, CreateConnection());
        }

        public override IEnumerable<ETLegacy> GetAll()
        {
            return ETLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<ETLegacy> Where(IWhereCondition whereCondition)
        {
            return ETLegacy.GetList(whereCondition, CreateConnection());
        }

        /// <summary>
        /// Key of five values; all are forwarded in the same order to ETLegacy.GetByKey.
        /// </summary>
        public virtual ETLegacy GetByKey(int iD, string sERIE, string marketArea, bool vALID, double dischargeAngle)
        {
            return ETLegacy.GetByKey(iD, sERIE, marketArea, vALID, dischargeAngle, CreateConnection());
        }
    }
}
