/*
 * Finds one RALNameLegacy row by the pair of sprache and number strings.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IRALNameRepository : IRepository<RALNameLegacy>, IDataLoaderRepository
    {
        RALNameLegacy GetByKey(string sprache, string number);
    }
}
