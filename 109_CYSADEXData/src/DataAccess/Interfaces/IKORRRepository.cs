/*
 * Extends the KORRLegacy reads with one row fetched by id, sERIE, market area and vALID.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IKORRRepository : IRepository<KORRLegacy>, IDataLoaderRepository
    {
        KORRLegacy GetByKey(int id, string sERIE, string marketArea, bool vALID);
    }
}
