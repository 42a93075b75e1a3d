// Stand-in for Enterprise Library Common's enumerable helper (Microsoft.Practices.EnterpriseLibrary.Common.Utility),
// which no registry serves: the ForEach that 063's result table calls.
using System;
using System.Collections.Generic;

namespace Microsoft.Practices.EnterpriseLibrary.Common.Utility
{
    public static class EnumerableExtensions
    {
        public static void ForEach<T>(this IEnumerable<T> sequence, Action<T> action)
        {
            foreach (T item in sequence) action(item);
        }
    }
}
