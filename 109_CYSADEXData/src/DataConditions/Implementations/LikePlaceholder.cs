/*
 * Start, End and BeforeAndAfter alias Left, Right and Both; Both's value 3 equals Left 1 plus
 * Right 2.
 */
namespace CYSADEX.Data.DataConditions.Implementations
{
    public enum LikePlaceholder
    {
        None = 0,
        Left = 1,
        Right = 2,
        Both = 3,
        BeforeAndAfter = Both,
        End = Right,
        Start = Left
    }
}
