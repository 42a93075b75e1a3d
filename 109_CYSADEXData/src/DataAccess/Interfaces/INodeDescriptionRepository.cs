/*
 * Gives NodeDescriptionLegacy rows single-row lookups by key and by name, both from a string, plus
 * a GetValidProducts sequence that takes no market area.
 */
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface INodeDescriptionRepository : IRepository<NodeDescriptionLegacy>, IDataLoaderRepository
    {
        NodeDescriptionLegacy GetByKey(string name);
        NodeDescriptionLegacy GetByName(string name);
        IEnumerable<NodeDescriptionLegacy> GetValidProducts();
    }
}
