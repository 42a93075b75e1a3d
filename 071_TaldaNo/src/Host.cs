/*
 * Hosts a WCF service on a named pipe whose address ends in the instance ID from the first
 * command-line argument, then sets a named event with that same ID once the host is open. The
 * service runs until a console line is read, and any startup error is printed instead of thrown.
 */
using System;
using System.ServiceModel;
using System.ServiceModel.Description;
using System.Timers;
using System.Windows;

using TeltavelTheBest_Interface;
using TeltavelTheBest_Wrapper;

namespace TaldaNo
{
    class Host
    {
        public static String InstanceID { get; set; }

        // WCF service address
        public static string ServiceAddress
        {
            get
            {
                return String.Format("net.pipe://localhost/TeltavelTheBest/{0}", Host.InstanceID);
            }
        }

        static void Main(string[] args)
        {
            try
            {
                // With no arguments this throws, and the catch below prints the error.
                Host.InstanceID = args[0];
                using (ServiceHost host = CreateServiceHost(Host.ServiceAddress))
                {
                    Console.WriteLine("Path: " + AppDomain.CurrentDomain.BaseDirectory);

                    host.Open();
                    Console.WriteLine("Avviato istanza: " + Host.InstanceID);

                    // This runs after Open, so the event is set only once the endpoint can take
                    // calls.
                    SetSyncronizationHandle();

                    // Returning from here leaves the using block, which disposes the host.
                    Console.ReadLine();
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine("Errore Servizio: " + ex.Message);
            }

        }

        private static ServiceHost CreateServiceHost(string address)
        {
            var host = new ServiceHost(typeof(TeltavelTheBest_Service), new Uri(address));

            // The empty relative address puts the endpoint at the base address, with pipe security
            // off.
            var endpoint = host.AddServiceEndpoint(typeof(ITeltavelTheBest), new NetNamedPipeBinding(NetNamedPipeSecurityMode.None), "");
            endpoint.Binding.OpenTimeout = TimeSpan.FromMinutes(10);
            endpoint.Binding.CloseTimeout = TimeSpan.FromMinutes(10);
            endpoint.Binding.SendTimeout = TimeSpan.FromMinutes(10);
            endpoint.Binding.ReceiveTimeout = TimeSpan.FromMinutes(10);

            return host;
        }

        private static void SetSyncronizationHandle()
        {
            System.Threading.EventWaitHandle wtHndl = new System.Threading.EventWaitHandle(false, System.Threading.EventResetMode.AutoReset, Host.InstanceID);
            wtHndl.Set();
        }

    }
}
