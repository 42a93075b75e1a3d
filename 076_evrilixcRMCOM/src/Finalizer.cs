using System;
using System.Runtime.InteropServices;

namespace evrilix.cRM.COM {
    /// <summary>
    /// Helper-class-instance to be used by all instances of evrilix Relationship Manager to manage unmanaged resources
    /// </summary>
    public class Finalizer : IDisposable {
        #region Constructors/Destructor

        /// <summary>
        /// Creates an new finalizer instance without a given reference to an unmanaged COM-Object.
        /// </summary>
        public Finalizer() {

        }

        /// <summary>
        /// Creates an new finalizer instance for the specified COM-Reference.
        /// </summary>
        /// <param name="parent">the COM-Object that references managed objects</param>
        public Finalizer(object parent) {
            this.parent = parent;
        }

        #endregion
        #region Dispose-Routines

        /// <summary>
        /// Finalizer path passes false, so the COM object is never released from the finalizer
        /// thread; only an explicit Dispose releases it.
        /// </summary>
        ~Finalizer() {
            Dispose(false);
        }

        public void Dispose() {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing) {
            if(!disposed) {
                // check if managed...
                if((disposing == true) &&
                    (this.parent != null) &&
                    (this.parent.GetType().IsCOMObject == true)) {
                    // FinalReleaseComObject drops every runtime-callable-wrapper reference at
                    // once, so any other wrapper sharing this COM object becomes unusable
                    // afterwards.
                    Marshal.FinalReleaseComObject(this.parent);
                }
            }
            // Set even when nothing was released, so a later explicit Dispose after finalization
            // does nothing.
            disposed = true;
        }
        #endregion
        #region Member-Variables

        private object parent;
        private bool disposed = false;
        #endregion
    }
}
