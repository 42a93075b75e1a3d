/*
 * A join row linking a user to an application; both keys are required.
 */
namespace DorsaTor.Models
{
    class UserApplication
    {
        public int Pk { get; set; }
        public int FkUser { get; set; }
        public int FkApplication { get; set; }
    }
}
