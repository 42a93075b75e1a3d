/*
 * Holds the empty GUID as an uppercase hyphenated string, built once.
 */
using System;

namespace evrilix.ReportServer.ClientApi
{
    internal static class Globals
    {
        public static readonly string NULL_GUID;

        static Globals()
        {
            NULL_GUID = Guid.Empty.ToString("D").ToUpperInvariant();
        }
    }
}
