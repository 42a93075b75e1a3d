/*
 * Repository for Airdiffuser_H1Legacy rows, keyed by id, serie, market area and valid flag.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IH1Repository : IRepository<Airdiffuser_H1Legacy>, IDataLoaderRepository
    {
		Airdiffuser_H1Legacy GetByKey(int iD, string sERIE, string marketArea, bool vALID);
	}
}
