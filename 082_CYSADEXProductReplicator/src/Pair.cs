/*
 * Holds two values of possibly different types, which the constructor sets as First and Second and
 * callers may later reassign.
 */
namespace CYSADEX.ProductReplicator
{
    public class Pair<T1, T2>
    {
        public Pair(T1 item1, T2 item2)
        {
            First = item1;
            Second = item2;
        }

        public T1 First { get; set; }

        public T2 Second { get; set; }
    }
}
