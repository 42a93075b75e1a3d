/*
 * Reads VFC_Acoustic_Coefficients rows as VFC_Acoustic_CoefficientsLegacy through BaseRepository.
 * It forwards GetAll and Where with Legacy return types and looks a row up by its Acoustic_Key
 * string.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class VFC_Acoustic_CoefficientsRepository : BaseRepository<VFC_Acoustic_Coefficients>, IVFC_Acoustic_CoefficientsRepository
    {
        public VFC_Acoustic_CoefficientsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<VFC_Acoustic_CoefficientsLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<VFC_Acoustic_CoefficientsLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public VFC_Acoustic_CoefficientsLegacy GetByKey(string acoustic_Key)
        {
            // The key is a single string compared by equality, and the predicate goes to the base
            // First, which decides the result when the key is absent or repeated.
            return First(x => x.Acoustic_Key == acoustic_Key);
        }
    }
}
