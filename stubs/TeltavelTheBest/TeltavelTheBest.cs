// Stand-in for the coil vendor's WCF wrapper "TeltavelTheBest" (its contract and service class),
// which 071's host serves over a named pipe. Each operation hands on to 018's DllMain, the
// project's facade over the coil engine, whose licence check stays in force.
using System.ServiceModel;
using Teltavel.C8DllNet.Public;

namespace TeltavelTheBest_Interface
{
    [ServiceContract]
    public interface ITeltavelTheBest
    {
        [OperationContract]
        int Init(string path, string databasePath, DllMain.EC6Languages language);

        [OperationContract]
        int CalculateFromArray(string[] inputArray, out string[] outputArray);

        [OperationContract]
        int DllRelease();
    }
}

namespace TeltavelTheBest_Wrapper
{
    using TeltavelTheBest_Interface;

    public class TeltavelTheBest_Service : ITeltavelTheBest
    {
        private readonly DllMain _dll = new DllMain();

        public int Init(string path, string databasePath, DllMain.EC6Languages language) => _dll.Init(path, databasePath, language);

        public int CalculateFromArray(string[] inputArray, out string[] outputArray)
        {
            outputArray = null;
            return _dll.CalculateFromArray(inputArray, ref outputArray);
        }

        public int DllRelease() => _dll.DllRelease();
    }
}
