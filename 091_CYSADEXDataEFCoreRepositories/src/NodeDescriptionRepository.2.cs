/*
 * Repository for node descriptions looked up by name. It offers two name lookups that differ in
 * how a missing row is reported, plus a sorted list of rows that carry a series. Listing and
 * filtering pass through to BaseRepository.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class NodeDescriptionRepository : BaseRepository<NodeDescription>, INodeDescriptionRepository
    {
        public NodeDescriptionRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<NodeDescriptionLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<NodeDescriptionLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Looks up by Name through the base class's First. What happens when nothing matches is
        /// decided there, unlike GetByName, which checks for a missing row itself.
        /// </summary>
        public Models.NodeDescriptionLegacy GetByKey(string name)
        {
            return First(x => x.Name == name);
        }

        public Models.NodeDescriptionLegacy GetByName(string name)
        {
            // FirstOrDefault lets a missing name come back as null, which the next step turns into
            // a descriptive error.
            NodeDescriptionLegacy nodeDescription = FirstOrDefault(x => x.Name == name);
            if (nodeDescription == null)
            {
                // The message includes the requested name, so a failed lookup for "Root" reads "No
                // NodeDescription named Root exists."
                throw new DataException(string.Format("No NodeDescription named {0} exists.", name));
            }

            return nodeDescription;
        }

        /// <summary>
        /// A row counts as a valid product only if its Serie holds non-whitespace text. Results are
        /// sorted by SortOrder and loaded into a list.
        /// </summary>
        public IEnumerable<NodeDescriptionLegacy> GetValidProducts()
        {
            return Where(x => !string.IsNullOrWhiteSpace(x.Serie)).OrderBy(x => x.SortOrder).ToList();
        }
    }
}
