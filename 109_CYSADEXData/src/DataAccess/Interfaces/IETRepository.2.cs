/*
 * Repository and data-loader contract for ETLegacy: Get by marketArea, serie and dischargeAngle,
 * and GetByKey adding iD and vALID.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;


namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IETRepository : IRepository<ETLegacy>, IDataLoaderRepository
    {
        ETLegacy Get(string marketArea, string serie, double dischargeAngle);

        ETLegacy GetByKey(int iD, string sERIE, string marketArea, bool vALID, double dischargeAngle);
    }
}
