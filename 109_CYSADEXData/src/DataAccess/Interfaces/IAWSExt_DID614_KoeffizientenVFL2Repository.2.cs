/*
 * Repository and data-loader contract for AWSExt_DID614_KoeffizientenVFL2Legacy, with one lookup
 * keyed by the serie and size strings.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAWSExt_DID614_KoeffizientenVFL2Repository : IRepository<AWSExt_DID614_KoeffizientenVFL2Legacy>, IDataLoaderRepository
    {
        AWSExt_DID614_KoeffizientenVFL2Legacy GetByKey(string serie, string size);
    }
}
