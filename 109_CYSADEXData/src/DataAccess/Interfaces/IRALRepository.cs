/*
 * Finds one RALLegacy row by the pair of number and marketarea strings.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IRALRepository : IRepository<RALLegacy>, IDataLoaderRepository
    {
        RALLegacy GetByKey(string number, string marketarea);
    }
}
