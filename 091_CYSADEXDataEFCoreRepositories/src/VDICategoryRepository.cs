namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The VDICategoryRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{VDICategory}" />
    /// <seealso cref="IVDICategoryRepository" />
    public class VDICategoryRepository : BaseRepository<VDICategory>, IVDICategoryRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="VDICategoryRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public VDICategoryRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the by key.
        /// </summary>
        /// <param name="id">The identifier.</param>
        /// <seealso cref="IVDICategoryRepository.GetByKey(int)"/>
        public virtual VDICategoryLegacy GetByKey(int id) => Single(x => x.Id == id);

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<VDICategoryLegacy> GetAll()
        {
            // Declared with new rather than override, so a caller typed as BaseRepository gets the
            // base GetAll. GetByKey above goes through Single, not First, so the base decides what
            // happens when two rows share an Id.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<VDICategoryLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
