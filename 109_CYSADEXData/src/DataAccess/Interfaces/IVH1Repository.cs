/*
 * Fetches a VH1Legacy row by market area, serie and a double a_TYP, or by the full key that adds
 * ID and the valid flag.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IVH1Repository : IRepository<VH1Legacy>, IDataLoaderRepository
    {
        VH1Legacy Get(string marketArea, string serie, double a_TYP);
        VH1Legacy GetByKey(int iD, string sERIE, string marketArea, bool valid, double a_TYP);
    }
}
