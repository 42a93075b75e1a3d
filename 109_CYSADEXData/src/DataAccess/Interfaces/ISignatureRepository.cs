/*
 * Gets a SignatureLegacy row by signature ID; for an order code option, given as ID or as object,
 * it returns an untyped DataTable rather than typed rows.
 */
using CYSADEX.Data.Models;
using System.Data;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface ISignatureRepository : IRepository<SignatureLegacy>, IDataLoaderRepository
    {
        SignatureLegacy GetByKey(int signatureID);
        DataTable GetTableByOrderCodeOption(int orderCodeOptionID);
        DataTable GetTableByOrderCodeOption(OrderCodeOptionLegacy orderCodeOption);
    }
}
