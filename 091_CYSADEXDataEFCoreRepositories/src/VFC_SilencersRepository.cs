namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The VFC_SilencersRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{VFC_Silencers}" />
    /// <seealso cref="IVFC_SilencersRepository" />
    public class VFC_SilencersRepository : BaseRepository<VFC_Silencers>, IVFC_SilencersRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="VFC_SilencersRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public VFC_SilencersRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<VFC_SilencersLegacy> GetAll()
        {
            // Declared with new, so calls through a BaseRepository reference reach the base GetAll
            // instead.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<VFC_SilencersLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
