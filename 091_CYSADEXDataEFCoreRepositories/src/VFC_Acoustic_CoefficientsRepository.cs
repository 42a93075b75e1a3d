namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The VFC_Acoustic_CoefficientsRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{VFC_Acoustic_Coefficients}" />
    /// <seealso cref="IVFC_Acoustic_CoefficientsRepository" />
    public class VFC_Acoustic_CoefficientsRepository : BaseRepository<VFC_Acoustic_Coefficients>, IVFC_Acoustic_CoefficientsRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="VFC_Acoustic_CoefficientsRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public VFC_Acoustic_CoefficientsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<VFC_Acoustic_CoefficientsLegacy> GetAll()
        {
            // Declared with new, so calls made through a BaseRepository reference reach the base
            // GetAll, not this one.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<VFC_Acoustic_CoefficientsLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Gets the by key.
        /// </summary>
        /// <param name="acoustic_Key">The acoustic key.</param>
        /// <seealso cref="IVFC_Acoustic_CoefficientsRepository.GetByKey(string)" />
        /// <seealso cref="IVFC_Acoustic_CoefficientsRepository.GetByKey(string)" />
        public VFC_Acoustic_CoefficientsLegacy GetByKey(string acoustic_Key)
        {
            // Acoustic_Key is compared as text exactly as passed. If several rows share it, First
            // keeps one, and no ordering is applied to fix which.
            return First(x => x.Acoustic_Key == acoustic_Key);
        }
    }
}
