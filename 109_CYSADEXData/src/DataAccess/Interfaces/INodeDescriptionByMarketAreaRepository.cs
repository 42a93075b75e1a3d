/*
 * Offers read-only NodeDescriptionLegacy queries, two of them taking a market area string; it
 * extends neither IRepository nor IDataLoaderRepository, so it declares GetAll itself.
 */
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface INodeDescriptionByMarketAreaRepository
    {
        IEnumerable<NodeDescriptionLegacy> GetValidProducts(string marketArea);
        IEnumerable<NodeDescriptionLegacy> GetAllByMarketArea(string marketArea);
        IEnumerable<NodeDescriptionLegacy> GetAll();
    }
}
