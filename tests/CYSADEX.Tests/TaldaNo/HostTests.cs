using System.Diagnostics;
using System.IO;
using Xunit;

namespace CYSADEX.Tests.TaldaNo
{
    public class HostTests
    {
        /// <summary>
        /// The host started with an instance id opens the coil service's pipe for that id, says so,
        /// and serves until Enter is pressed.
        /// </summary>
        [Fact]
        public void Host_OpensTheServiceOfItsInstanceAndRunsUntilEnter()
        {
            var folder = Path.GetDirectoryName(typeof(HostTests).Assembly.Location);
            var start = new ProcessStartInfo(Process.GetCurrentProcess().MainModule.FileName, "TaldaNo.exe 7")
            {
                WorkingDirectory = folder,
                UseShellExecute = false,
                RedirectStandardInput = true,
                RedirectStandardOutput = true,
            };
            using (var host = Process.Start(start))
            {
                Assert.Equal("Path: " + folder + Path.DirectorySeparatorChar, host.StandardOutput.ReadLine());
                Assert.Equal("Avviato istanza: 7", host.StandardOutput.ReadLine());
                Assert.False(host.WaitForExit(500));

                host.StandardInput.WriteLine();
                Assert.True(host.WaitForExit(10000));
            }
        }
    }
}
