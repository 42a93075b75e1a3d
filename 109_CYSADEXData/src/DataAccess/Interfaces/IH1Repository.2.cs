/*
 * Repository and data-loader contract for Airdiffuser_H1Legacy, keyed by iD, sERIE, marketArea and
 * vALID.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IH1Repository : IRepository<Airdiffuser_H1Legacy>, IDataLoaderRepository
    {
        Airdiffuser_H1Legacy GetByKey(int iD, string sERIE, string marketArea, bool vALID);
    }
}
