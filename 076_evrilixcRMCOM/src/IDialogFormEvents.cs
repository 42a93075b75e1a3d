using System.Runtime.InteropServices;

namespace evrilix.cRM.COM
{
    /// <summary>
    /// Event interface of the dialog form; the application calls it on the sink advised in <see cref="DialogForm"/>.
    /// </summary>
    [ComVisible(true)]
    [Guid("BFADB1E0-FEEE-492E-B1DA-F5749AE96BD0")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IDialogFormEvents
    {
        [DispId(1)]
        void ExecuteFct(string name);

        [DispId(2)]
        void TimerEvent(string name);
    }
}
