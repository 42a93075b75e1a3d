/*
 * Finds one XCube_VWerteLegacy row by a single typ string.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IXCube_VWerteRepository : IRepository<XCube_VWerteLegacy>, IDataLoaderRepository
    {
        XCube_VWerteLegacy GetByKey(string typ);
    }
}
