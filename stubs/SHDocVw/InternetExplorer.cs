// Stand-in for the interop type SHDocVw.InternetExplorer (Microsoft Internet Controls), which no
// registry serves. There is no Internet Explorer here: the type only lets a caller hold and cast
// the browser object that a COM host hands out; it has no members, as none are called.
namespace SHDocVw
{
    public interface InternetExplorer
    {
    }
}
