/*
 * Accepts log messages and discards them, since WriteLine has no body.
 */
namespace DevExpress.CodedUIExtension {
    public class Logger {
        public static void WriteLine(string message) {}
    }
}
