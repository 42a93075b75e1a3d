/*
 * GetVolumenstromData returns one XGrille_VolumenstromLegacy row for a given integer l and h.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IXGrille_VolumenstromRepository : IRepository<XGrille_VolumenstromLegacy>, IDataLoaderRepository
    {
        XGrille_VolumenstromLegacy GetVolumenstromData(int l, int h);
    }
}
