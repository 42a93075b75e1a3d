// Stand-in for List & Label 23 (evrilix.ListLabel23): a WebClient whose requests time out after the
// given number of seconds.
using System;
using System.Net;

namespace evrilix.ListLabel23.DataProviders
{
    public class TimeoutWebClient : WebClient
    {
        /// <param name="timeoutSeconds">Seconds a request may take; 0 or less keeps the framework default.</param>
        public TimeoutWebClient(int timeoutSeconds)
        {
            TimeoutSeconds = timeoutSeconds;
        }

        public int TimeoutSeconds { get; set; }

        protected override WebRequest GetWebRequest(Uri address)
        {
            WebRequest request = base.GetWebRequest(address);
            if (request != null && TimeoutSeconds > 0)
                request.Timeout = TimeoutSeconds * 1000;
            return request;
        }
    }
}
