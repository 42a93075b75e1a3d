/*
 * Holds a named, versioned cart whose contents sit in a tree of CartDirectory nodes.
 */
namespace CYSADEX.Services.DataContracts.MyFentario
{
    public class Cart
    {
        public string Id { get; set; }

        public string Name { get; set; }

        public int Version { get; set; }

        public string ReferenceA { get; set; }

        public CartDirectory CartTree { get; set; }
    }
}
