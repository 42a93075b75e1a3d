/*
 * A lookup row pairing a key with a connection type name.
 */
namespace DorsaTor.Models
{
    class ModelTypeConnection
    {
       public int Pk { get; set; }
       public string TypeOfConnection { get; set; }
    }
}
