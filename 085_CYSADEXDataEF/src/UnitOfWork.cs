/*
 * Holds one process-wide UnitOfWork, created lazily under a lock, that exposes the shared
 * CysadexDbContext and a map from entity type to repository instance. InitRepositories fills that
 * map by reflection over this assembly, so it must run after DbContext is set. Each repository is
 * built with that same context.
 */
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using System.Reflection;
using CYSADEX.Data.EF.Repositories;

namespace CYSADEX.Data.EF
{
    public class UnitOfWork
    {
        /// <summary>
        /// Volatile keeps the unlocked read in Instance from seeing a partly built object.
        /// </summary>
        private static volatile UnitOfWork _instance;

        private Dictionary<Type, object> _repositories;

        private static object _sync = new object();

        internal CysadexDbContext DbContext { get; set; }

        public CysadexDbContext Context
        {
            get { return DbContext; }
        }

        public static UnitOfWork Instance
        {
            get
            {
                if (_instance != null)
                    return _instance;

                lock (_sync)
                {
                    if (_instance == null)
                    {
                        var instance = new UnitOfWork();
                        return _instance = instance;
                    }
                }
                return _instance;

            }
        }

        public IQueryable<T> Query<T>() where T : class
        {
            return DbContext.Query<T>();
        }

        /// <summary>
        /// Callers get object and must cast. It is the registered repository for T, or the plain
        /// queryable when none is registered.
        /// </summary>
        public object Repository<T>() where T : class
        {
            return _repositories.ContainsKey(typeof(T)) ? _repositories[typeof(T)] : DbContext.Query<T>();
        }

        private UnitOfWork()
        {
            
        }

        private void InitRepositories()
        {
            // Only types whose direct base is BaseRepository<X> match, so a subclass of such a
            // repository is skipped.
            var types = GetType().Assembly.GetTypes().Where((t) => t.BaseType != null && t.BaseType.IsGenericType && t.BaseType.GetGenericTypeDefinition() == typeof(BaseRepository<>));

            var paramTypesArray = new[] {typeof (CysadexDbContext)};
            var paramsArray = new object[] {DbContext};
            // Keys are the entity type X, so FooRepository : BaseRepository<Foo> with a public
            // (CysadexDbContext) constructor is stored under typeof(Foo). Two repositories for one
            // entity make ToDictionary throw.
            _repositories = types
                .Select(t => new {Type = t, Constructor = t.GetConstructor(paramTypesArray)})
                .Where((t) => t.Constructor != null)
                .ToDictionary(k => k.Type.BaseType.GenericTypeArguments.First(), v => v.Constructor.Invoke(paramsArray));
        }
    }
}
