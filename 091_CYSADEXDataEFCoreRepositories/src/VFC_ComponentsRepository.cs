namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The VFC_ComponentsRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{VFC_Components}" />
    /// <seealso cref="IVFC_ComponentsRepository" />
    public class VFC_ComponentsRepository : BaseRepository<VFC_Components>, IVFC_ComponentsRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="VFC_ComponentsRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public VFC_ComponentsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<VFC_ComponentsLegacy> GetAll()
        {
            // Declared with new, so a BaseRepository-typed reference calls the base GetAll rather
            // than this one.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<VFC_ComponentsLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Gets the by key.
        /// </summary>
        /// <param name="controlComponent">The control component.</param>
        /// <param name="controller">The controller.</param>
        /// <param name="actuator">The actuator.</param>
        /// <param name="usage">The usage.</param>
        /// <seealso cref="IVFC_ComponentsRepository.GetByKey(string, string, string, string)"/>
        /// <seealso cref="IVFC_ComponentsRepository.GetByKey(string, string, string, string)"/>
        public VFC_ComponentsLegacy GetByKey(string controlComponent, string controller, string actuator, string usage)
        {
            // All four strings must match, so the same controller and actuator under another usage
            // is a different row. No ordering is applied, so duplicates on these columns leave the
            // chosen row unfixed.
            return First(x => x.ControlComponent == controlComponent && x.Controller == controller && x.Actuator == actuator && x.Usage == usage);
        }
    }
}
