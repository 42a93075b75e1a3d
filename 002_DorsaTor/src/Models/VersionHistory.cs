/*
 * A version string with its date and description.
 */
using System;

namespace DorsaTor.Models
{
    class VersionHistory
    {
        public int Pk { get; set; }
        public string Version { get; set; }
        public DateTime Date { get; set; }
        public string Description { get; set; }
    }
}
