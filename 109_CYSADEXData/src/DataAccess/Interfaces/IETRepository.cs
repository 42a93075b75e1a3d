/*
 * Repository for ETLegacy rows. Get takes market area, serie and discharge angle, and GetByKey
 * adds id and valid flag.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IETRepository : IRepository<ETLegacy>, IDataLoaderRepository
    {
		ETLegacy Get(string marketArea, string serie, double dischargeAngle);
		ETLegacy GetByKey(int iD, string sERIE, string marketArea, bool vALID, double dischargeAngle);
	}
}
