namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The VDIPartRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{VDIPart}" />
    /// <seealso cref="IVDIPartRepository" />
    public class VDIPartRepository : BaseRepository<VDIPart>, IVDIPartRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="VDIPartRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public VDIPartRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the by key.
        /// </summary>
        /// <param name="id">The identifier.</param>
        /// <seealso cref="IVDIPartRepository.GetByKey(int)"/>
        public virtual VDIPartLegacy GetByKey(int id) => Single(x => x.Id == id);

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<VDIPartLegacy> GetAll()
        {
            // Declared with new, so this overload is reached only through this class or its
            // interface. GetByKey above uses Single rather than First, so rows sharing an Id are
            // not silently reduced to one.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<VDIPartLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
