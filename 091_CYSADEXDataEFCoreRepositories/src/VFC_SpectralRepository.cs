namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The VFC_SpectralRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{VFC_Spectral}" />
    /// <seealso cref="IVFC_SpectralRepository" />
    public class VFC_SpectralRepository : BaseRepository<VFC_Spectral>, IVFC_SpectralRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="VFC_SpectralRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public VFC_SpectralRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<VFC_SpectralLegacy> GetAll()
        {
            // Declared with new, so which GetAll runs depends on the static type of the caller's
            // reference.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<VFC_SpectralLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
