namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The VFC_SystemAttenuationRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{VFC_SystemAttenuation}" />
    /// <seealso cref="IVFC_SystemAttenuationRepository" />
    public class VFC_SystemAttenuationRepository : BaseRepository<VFC_SystemAttenuation>, IVFC_SystemAttenuationRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="VFC_SystemAttenuationRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public VFC_SystemAttenuationRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<VFC_SystemAttenuationLegacy> GetAll()
        {
            // Declared with new, so a caller typed as BaseRepository gets the base GetAll.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<VFC_SystemAttenuationLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Gets the by key.
        /// </summary>
        /// <param name="id">The identifier.</param>
        /// <seealso cref="IVFC_SystemAttenuationRepository.GetByKey(int)" />
        /// <seealso cref="IVFC_SystemAttenuationRepository.GetByKey(int)" />
        public VFC_SystemAttenuationLegacy GetByKey(int id)
        {
            // This uses First, not Single, so a repeated Id is not rejected. With no ordering
            // applied, which matching row comes back is not fixed.
            return First(x => x.Id == id);
        }
    }
}
