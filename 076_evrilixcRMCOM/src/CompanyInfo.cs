/*
 * Wraps an untyped object handed in by the caller and exposes a fixed set of read-only text fields
 * of it, each fetched on demand by a late-bound property get through Type.InvokeMember. The
 * constructor pairs the wrapped object with a Finalizer and registers the wrapper in the shared
 * ObjectRefList.Instance, as the other wrappers in this namespace do. Dispose, whether called
 * directly or from the destructor, only forwards to that Finalizer. Nothing here clears the
 * wrapped reference, so IsNull reports only whether null was passed in.
 */
namespace evrilix.cRM.COM
{
    using System;
    using System.Diagnostics;
    using System.Reflection;

    public class CompanyInfo : IDisposable
    {
        /// <summary>
        /// Set once in the constructor and never reassigned in this class, so every getter below
        /// talks to the same object.
        /// </summary>
        private object companyInfo = null;
        private Finalizer finalizer = null; // to cleanup COM-RCW
        
        /// <summary>
        /// Null is accepted and still registered. Callers should check IsNull before reading any
        /// property, since each getter calls GetType on this reference and a null reference throws
        /// NullReferenceException.
        /// </summary>
        public CompanyInfo(object companyInfo)
        {
            this.companyInfo = companyInfo;
            this.finalizer = new Finalizer(this.companyInfo);
            ObjectRefList.Instance.Add(this);
            Trace.WriteLine(">>>>>>>>>>> Creating CompanyInfo!");
        }

        /// <summary>
        /// Runs when the collector reclaims this wrapper and simply reuses Dispose, which is why
        /// the trace reads "by Dispose" on both paths.
        /// </summary>
        ~CompanyInfo()
        {
            Dispose();
        } // Finalizer

        /// <summary>
        /// Can run twice for one wrapper, once explicitly and once from the destructor, because
        /// finalization is never suppressed here. Finalizer.Dispose receives both calls.
        /// </summary>
        public void Dispose()
        {
            Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) CompanyInfo!");
            if(this.finalizer != null)
            {
               this.finalizer.Dispose();
            }
        } // Dispose

        /// <summary>
        /// True only if the constructor received null; the answer cannot change later.
        /// </summary>
        public bool IsNull()
        {
            if (this.companyInfo != null)
                return false;
            return true;
        }

        #region public

        public string AccountNo
        {
            get
            {
                // A property get with no arguments on the member named "AccountNo". The name must
                // match a member of the wrapped object, or InvokeMember throws.
                object ret = this.companyInfo.GetType().InvokeMember("AccountNo", BindingFlags.GetProperty, null, this.companyInfo, null);
                // ToString turns any result into text, so a number such as 12 comes back as "12".
                // A null result throws NullReferenceException instead of returning null.
                return ret.ToString();
            }
        }

        public string Bank
        {
            get
            {
                // Same pattern as AccountNo, as are all getters below. Each access makes one
                // late-bound read and nothing is cached, so repeated reads reflect the object's
                // current value.
                object ret = this.companyInfo.GetType().InvokeMember("Bank", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string BankCode
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("BankCode", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string City
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("City", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }
        
        public string Company 
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("Company", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string Company2
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("Company2", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string Company3
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("Company3", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string Country
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("Country", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string Email
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("Email", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string Extra1
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("Extra1", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string Extra2
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("Extra2", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string Fax
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("Fax", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string IBAN
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("IBAN", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string Internet
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("Internet", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string Logo
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("Logo", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string Phone
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("Phone", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string Street
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("Street", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string VatID
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("VatID", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        public string ZIP
        {
            get
            {
                object ret = this.companyInfo.GetType().InvokeMember("ZIP", BindingFlags.GetProperty, null, this.companyInfo, null);
                return ret.ToString();
            }
        }

        #endregion
    }
}
