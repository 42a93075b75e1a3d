using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Threading.Tasks;

namespace CYSADEX.Data.EFCore.Interfaces
{
    /// <summary>
    /// Provides methods for retrieving and managing <see cref="WebNodeDescription"/> entities.
    /// </summary>
    public interface IWebNodeDescriptionRepository : IRepository<WebNodeDescription>, IDataLoaderRepository
    {
        /// <summary>
        /// Retrieves all web node descriptions for a specific country.
        /// </summary>
        /// <param name="countryIsoCode2L">The 2-letter ISO country code.</param>
        /// <remarks>
        /// <para>
        /// Even though the returned <see cref="Task{TResult}"/> object can be awaited,
        /// the repository call implementation is closer to a synchronous call than an asynchronous one.
        /// This means, the await keyword will not do any offloading on a different thread
        /// and will have the same performance as calling .Result without async-await.
        /// depending on the Data Provider Adapter account setting "Extended" value
        /// for ADO.NET Legacy and Entity Framework the can vary closest to synchronous or closest to asynchronous.
        /// </para> 
        /// The method is async to execute the repository call in an asynchronous context,
        /// which allows us to use async statements inside it when needed.
        /// <para>
        /// To achieve a performance with true asynchrony,
        /// CYSADEX - Shop3 .NET - Data Provider Adapter connectionmethod setting value should be "ADO.NET EFCORE db context: extended (unsupported by code generator!)". 
        /// and should use the repository implementations for Entity Framework EFCORE.
        /// </para>
        /// </remarks>
        /// <returns>A list of web node descriptions for the specified country.</returns>
        Task<IList<WebNodeDescription>> GetAllForCountry(string countryIsoCode2L);

        /// <summary>
        /// Retrieves all web node descriptions for a specific market area.
        /// </summary>
        /// <param name="marketAreaId">The market area identifier.</param>
        /// <remarks>
        /// <para>
        /// Even though the returned <see cref="Task{TResult}"/> object can be awaited,
        /// the repository call implementation is closer to a synchronous call than an asynchronous one.
        /// This means, the await keyword will not do any offloading on a different thread
        /// and will have the same performance as calling .Result without async-await.
        /// depending on the Data Provider Adapter account setting "Extended" value
        /// for ADO.NET Legacy and Entity Framework the can vary closest to synchronous or closest to asynchronous.
        /// </para> 
        /// The method is async to execute the repository call in an asynchronous context,
        /// which allows us to use async statements inside it when needed.
        /// <para>
        /// To achieve a performance with true asynchrony,
        /// CYSADEX - Shop3 .NET - Data Provider Adapter connectionmethod setting value should be "ADO.NET EFCORE db context: extended (unsupported by code generator!)". 
        /// and should use the repository implementations for Entity Framework EFCORE.
        /// </para>
        /// </remarks>
        /// <returns>A list of web node descriptions for the specified market area.</returns>
        Task<IList<WebNodeDescription>> GetAllForMarketArea(int marketAreaId);

        /// <summary>
        /// Retrieves the default literal signature for each distinct serie id from all web node literal signatures.
        /// </summary>
        /// <remarks>
        /// <para>
        /// This method assumes that the WebNodeDescription repository implementations has not been set at repository resolver service during startup.
        /// This can happen conditionally in the consumer application startup code, e.g. CYSADEX.Shop3.Api.Host. There, for better startup performance,
        /// the WebNode data used during startup/at consumer application runtime is loaded into memory as CustomerWebNodeInfo (singleton).
        /// </para>
        /// <para>
        /// Even though the returned <see cref="Task{TResult}"/> object can be awaited,
        /// the repository call implementation is closer to a synchronous call than an asynchronous one.
        /// This means, the await keyword will not do any offloading on a different thread
        /// and will have the same performance as calling .Result without async-await.
        /// depending on the Data Provider Adapter account setting "Extended" value
        /// for ADO.NET Legacy and Entity Framework the can vary closest to synchronous or closest to asynchronous.
        /// </para> 
        /// The method is async to execute the repository call in an asynchronous context,
        /// which allows us to use async statements inside it when needed.
        /// <para>
        /// To achieve a performance with true asynchrony,
        /// CYSADEX - Shop3 .NET - Data Provider Adapter connectionmethod setting value should be "ADO.NET EFCORE db context: extended (unsupported by code generator!)". 
        /// and should use the repository implementations for Entity Framework EFCORE.
        /// </para>
        /// </remarks>
        /// <returns>An async result representing a collection of serie id to Literal <see cref="CYSADEX.Data.Models.Signature"/> mappings.</returns>
        /// <seealso cref="CYSADEX.Data.EFCore.UseCases.Model.CustomerWebNodeInfo.SerieIds" />
        Task<ILookup<int, Signature>> GetSerieIdToDefaultLiteralSignatureAsync();
    }
}
