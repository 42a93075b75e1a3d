/*
 * Wraps an Entity Framework DbContext so callers can reach any entity set as a queryable or as an
 * IDbSet, without schema initialization.
 */
using System.Data.Common;
using System.Data.Entity;
using System.Linq;

namespace CYSADEX.Data.EF
{
    public class CysadexDbContext : DbContext
    {
        public IQueryable<T> Query<T>() where T : class
        {
            return Set<T>().AsQueryable();
        }

        public IDbSet<T> Repository<T>() where T : class
        {
            return Set<T>();
        }

        public CysadexDbContext(string connectionString) : base(connectionString)
        {
            // A null initializer stops EF from creating, checking or migrating the database on
            // first use, so the schema must already exist.
            Database.SetInitializer<CysadexDbContext>(null);

        }
        /// <summary>
        /// When ownConnection is true, disposing the context also disposes the supplied connection.
        /// </summary>
        public CysadexDbContext(DbConnection connection, bool ownConnection) : base(connection, ownConnection)
        {
            Database.SetInitializer<CysadexDbContext>(null);
        }

        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
        }
    }
}
