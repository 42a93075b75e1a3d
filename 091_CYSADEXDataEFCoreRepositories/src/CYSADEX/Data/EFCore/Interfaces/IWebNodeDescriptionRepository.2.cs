/*
 * Declares a repository of WebNodeDescription records that asynchronously returns the node list
 * for a two-letter country code or for a market area id.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace CYSADEX.Data.EFCore.Interfaces
{
    public interface IWebNodeDescriptionRepository : IRepository<WebNodeDescription>
    {
        Task<IList<WebNodeDescription>> GetAllForCountry(string countryIsoCode2L);

        Task<IList<WebNodeDescription>> GetAllForMarketArea(int marketAreaId);
    }
}
