using System;
using System.Collections.Generic;

namespace CYSADEX.Business.Product.Calculation
{
    /// <summary>
    /// Orders items so that each comes after the items it depends on.
    /// </summary>
    internal static class TopologicalSort
    {
        /// <summary>
        /// Dependencies on keys that no item has are skipped. A cycle throws
        /// InvalidOperationException unless ignoreCycles is set; then the item that closes the
        /// cycle is placed where it is met.
        /// </summary>
        public static IList<T> Sort<T, TKey>(IEnumerable<T> items, Func<T, IEnumerable<TKey>> getDependencies, Func<T, TKey> getKey, bool ignoreCycles)
        {
            var byKey = new Dictionary<TKey, T>();
            foreach (var item in items)
            {
                byKey[getKey(item)] = item;
            }

            var sorted = new List<T>();
            var done = new HashSet<TKey>();
            var visiting = new HashSet<TKey>();

            void Visit(TKey key)
            {
                if (done.Contains(key))
                {
                    return;
                }
                if (!visiting.Add(key))
                {
                    if (ignoreCycles)
                    {
                        return;
                    }
                    throw new InvalidOperationException($"Cyclic dependency at '{key}'.");
                }

                var item = byKey[key];
                foreach (var dependency in getDependencies(item) ?? new TKey[0])
                {
                    if (byKey.ContainsKey(dependency))
                    {
                        Visit(dependency);
                    }
                }

                visiting.Remove(key);
                done.Add(key);
                sorted.Add(item);
            }

            foreach (var key in byKey.Keys)
            {
                Visit(key);
            }

            return sorted;
        }
    }
}
