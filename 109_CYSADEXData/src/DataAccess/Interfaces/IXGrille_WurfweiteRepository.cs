/*
 * GetWurfseiteData returns one XGrille_WurfweiteLegacy row for a given integer l and h.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IXGrille_WurfweiteRepository : IRepository<XGrille_WurfweiteLegacy>, IDataLoaderRepository
    {
        XGrille_WurfweiteLegacy GetWurfseiteData(int l, int h);
    }
}
