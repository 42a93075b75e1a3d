// Stand-in for Managed DirectX's Video class (Microsoft.DirectX.AudioVideoPlayback): a video player is
// a renderer, so this only opens the named file and holds it, playing nothing.
using System;
using System.IO;

namespace Microsoft.DirectX.AudioVideoPlayback
{
    public class Video : IDisposable
    {
        public Video(string fileName, bool autoRun)
        {
            if (!File.Exists(fileName))
                throw new FileNotFoundException("Video file not found.", fileName);
            FileName = fileName;
        }

        public string FileName { get; }

        public void Dispose()
        {
        }
    }
}
