/*
 * A join row linking a user to a role by keys.
 */
namespace DorsaTor.Models
{
    class UserRole
    {
        public int Pk { get; set; }
        public int FkUser { get; set; }
        public int FkRole { get; set; }
    }
}
