/*
 * Bootstrapper task that prepares a native fan calculation library and then runs one sample
 * calculation. Before that run it points the library at a Data folder next to the executing
 * assembly and makes sure Data.sqlite is there. Each native entry point is imported twice, from a
 * 32-bit and a 64-bit DLL, and wrappers pick the import by Environment.Is64BitProcess. Exceptions
 * in Execute are written to the console, not rethrown.
 */
using CYSADEX.Core.Services;
using System;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;

namespace CYSADEX.Core.Bootstrapper.Tasks
{
    public class XCubeInitializerTask : IBootstrapperTask
    {
        #region "XCube interop"
        [DllImport("FendaLiaFan32.dll", EntryPoint = "SET_XML_PATH", SetLastError = false, CharSet = CharSet.Ansi, ExactSpelling = false, CallingConvention = CallingConvention.StdCall)]
        private static extern int SET_XML_PATH_32(ref string path);

        [DllImport("FendaLiaFan64.dll", EntryPoint = "SET_XML_PATH", SetLastError = false, CharSet = CharSet.Ansi, ExactSpelling = false, CallingConvention = CallingConvention.StdCall)]
        private static extern int SET_XML_PATH_64(ref string path);

        [DllImport("fendaliafan32.dll", EntryPoint = "GET_CALCULATION_FAN_ALONE_PC", SetLastError = false, CharSet = CharSet.Ansi, ExactSpelling = false, CallingConvention = CallingConvention.StdCall)]
        private static extern int GET_CALCULATION_FAN_ALONE_32([MarshalAs(UnmanagedType.AnsiBStr)] string fanDescription, ref string buffer);

        [DllImport("fendaliafan64.dll", EntryPoint = "GET_CALCULATION_FAN_ALONE_PC", SetLastError = false, CharSet = CharSet.Ansi, ExactSpelling = false, CallingConvention = CallingConvention.StdCall)]
        private static extern int GET_CALCULATION_FAN_ALONE_64([MarshalAs(UnmanagedType.AnsiBStr)] string fanDescription, ref string buffer);


        [DllImport("FendaLiaFan32.dll", EntryPoint = "GET_PRODUCTS_PC", SetLastError = false, CharSet = CharSet.Ansi, ExactSpelling = false, CallingConvention = CallingConvention.StdCall)]
        public static extern int GET_PRODUCTS_32([MarshalAs(UnmanagedType.AnsiBStr)] ref string fanDescription);

        [DllImport("FendaLiaFan64.dll", EntryPoint = "GET_PRODUCTS_PC", SetLastError = false, CharSet = CharSet.Ansi, ExactSpelling = false, CallingConvention = CallingConvention.StdCall)]
        public static extern int GET_PRODUCTS_64([MarshalAs(UnmanagedType.AnsiBStr)] ref string fanDescription);

        /// <summary>
        /// Picks the import matching the running process's bitness, since a process can load only
        /// native DLLs of its own bitness.
        /// </summary>
        private static int SET_XML_PATH(ref string path)
        {
            if (Environment.Is64BitProcess)
            {
                return (SET_XML_PATH_64(ref path));
            }
            else
            {
                return (SET_XML_PATH_32(ref path));
            }
        }
        #endregion

        /// <summary>
        /// Sends the description in data to the native calculation and returns the response text
        /// through data, along with the native result code. Both buffers are 4000 null characters
        /// so the native side has room to write. The products call's result is overwritten, so only
        /// the calculation's code is returned.
        /// </summary>
        public static int GET_CALCULATION_FAN_ALONE(ref string data)
        {
            int result = 99;
            var fanDescription = Convert.ToString(data);
            string response = new string('\0', 4000);
            string Products = new string('\0', 4000);
            
            if (Environment.Is64BitProcess)
            {
                //64Bit

                //First "CallStaticMethods" -> to loading the DLL
                result = GET_PRODUCTS_64(ref Products);

                result = GET_CALCULATION_FAN_ALONE_64(fanDescription, ref response);
            }
            else
            {
                //32Bit
                //First "CallStaticMethods" -> to loading the DLL
                result = GET_PRODUCTS_32(ref Products);

                result = GET_CALCULATION_FAN_ALONE_32(fanDescription, ref response);
            }

            data = response;

            return result;
        }

        public void Execute()
        {
            try
            {
                // The path setup's return code is ignored, so a failed setup does not stop the
                // sample calculation.
                this.SetCalverenDataPath();
                // Sample fan description used only to exercise the library once at start-up; the
                // response written back is discarded.
                string response = "131084;0;0;1,2;;5;611,789659740546;0,361111111111111;;";
                GET_CALCULATION_FAN_ALONE(ref response);
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
        }

        public string Info
        {
            get { return "Initializing XCube Fans ..."; }
        }

        /// <summary>
        /// Returns the native SET_XML_PATH result, or 1 when that call throws. With emptyPath false
        /// the path is the assembly's Data folder, created if missing. With true it is the system
        /// temp folder, and Data.sqlite is copied into it from the Data folder when absent.
        /// </summary>
        private int SetCalverenDataPath(bool emptyPath = false)
        {
            string path;

            int test = 1; // default => wrong path

            string dataFile = "Data.sqlite";

            var pathCompleteData = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "Data");

            if (emptyPath == false)
            {
                path = pathCompleteData;
                if (!Directory.Exists(path))
                {
                    Directory.CreateDirectory(path);
                }
            }
            else
            {
                path = Path.GetTempPath();
            }            

            // File.Copy throws if the source Data.sqlite is missing; that exception is not caught
            // here and reaches the handler in Execute.
            if (!File.Exists(Path.Combine(path, dataFile)))
            {
                File.Copy(Path.Combine(pathCompleteData, dataFile), Path.Combine(path, dataFile));
            }

            try
            {
                test = SET_XML_PATH(ref path);
            }
            catch (Exception)
            {
                test = 1; // Wrong path!;
            }
            return test;
        }
    }
}
