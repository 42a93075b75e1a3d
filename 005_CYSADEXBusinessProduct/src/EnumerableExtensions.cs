using System;
using System.Collections.Generic;

namespace CYSADEX.Business.Product
{
    /// <summary>
    /// ForEach over any sequence, which the files call on enumerables, dictionaries and lists.
    /// </summary>
    internal static class EnumerableExtensions
    {
        public static void ForEach<T>(this IEnumerable<T> source, Action<T> action)
        {
            foreach (var item in source)
            {
                action(item);
            }
        }
    }
}
