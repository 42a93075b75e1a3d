// Stand-in for the Teltavel coil engine's activation service (a licence check of outside code).
// It always refuses: no activation, no serial, so the engine behind it is never started.
namespace Teltavel.Common.Activation
{
    public static class ActivationService
    {
        public enum ActivationMode { BySerial, ForDesktop, ForServer, OnLine }

        private const string Refused = "The coil engine's licence is not available.";

        public static bool CheckActivation() => false;

        public static bool CheckActivation(ActivationMode mode) => false;

        public static string GetSerial() => string.Empty;

        public static bool Activate(string activationCode, ref string message) { message = Refused; return false; }

        public static bool ActivateForDesktop(string path, ref string message) { message = Refused; return false; }

        public static bool ActivateForServer(string path, ref string message) { message = Refused; return false; }

        public static bool ActivateOnLine(ref string message) { message = Refused; return false; }
    }
}
