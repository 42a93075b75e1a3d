namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The ELNOLOR_AccessoriesRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{ELNOLOR_Accessories}" />
    /// <seealso cref="ITNC_AccessoriesRepository" />
    public class ELNOLOR_AccessoriesRepository : BaseRepository<ELNOLOR_Accessories>, ITNC_AccessoriesRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ELNOLOR_AccessoriesRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public ELNOLOR_AccessoriesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<ELNOLOR_AccessoriesLegacy> GetAll()
        {
            // Declared with new, not override, so which GetAll runs depends on the static type of
            // the caller's reference.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<ELNOLOR_AccessoriesLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Gets the by key.
        /// </summary>
        /// <param name="identifier">The identifier.</param>
        /// <seealso cref="ITNC_AccessoriesRepository.GetByKey(string)" />
        /// <seealso cref="ITNC_AccessoriesRepository.GetByKey(string)" />
        public ELNOLOR_AccessoriesLegacy GetByKey(string identifier)
        {
            // The lower-case identifier property is matched as passed. The comparison runs in the
            // database, so its collation decides whether case and trailing blanks matter.
            return First(x => x.identifier == identifier);
        }
    }
}
