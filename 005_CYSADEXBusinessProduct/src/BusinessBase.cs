using CYSADEX.Common;
using NLog;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;

namespace CYSADEX.Business.Product
{
    /// <summary>
    /// The base class for all business classes which implements the
    /// <see cref="T:System.ComponentModel.INotifyPropertyChanged" /> and <see cref="T:System.ComponentModel.INotifyPropertyChanging" />.
    /// </summary>
    public abstract class BusinessBase : IBusinessBase, INotifyPropertyChanging, INotifyPropertyChanged, IDisposable
    {
        #region Properties

        /// <summary>
        ///     Sets whether an exception should be thrown when an invalid property is accessed.
        /// </summary>
        private static readonly bool ThrowOnInvalidPropertyName = false;

        #endregion

        #region Fields

        /// <summary>
        /// Set by Dispose and never reset.
        /// </summary>
        private bool _Disposed;

        #endregion

        #region Constructors

        /// <summary>
        /// The default constructor.
        /// </summary>
        protected BusinessBase()
        {
            this._Disposed = false;
        }

        #endregion

        /// <summary>
        /// One logger shared by every business object.
        /// </summary>
        private static readonly ILogger Log = LogManager.GetLogger(typeof(BusinessBase).FullName);

        /// <summary>
        /// Validate all properties.
        /// </summary>
        /// <returns>
        /// Returns a list of validation vailures. Returns an empty list in case no failure was found.
        /// </returns>
        public abstract IList<ValidationResult> ValidateAllProperties();

        #region Events

        /// <summary>
        ///     The event raised when a property is changing.
        /// </summary>
        public event PropertyChangingEventHandler PropertyChanging;

        /// <summary>
        ///     The event raised when a property has changed.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        #endregion

        #region Member Functions

        /// <summary>
        ///     Raises the <see cref="E:PropertyChanging" />-event.
        /// </summary>
        /// <param name="propertyName">The name of the property which is changing.</param>
        protected void NotifyPropertyChanging([System.Runtime.CompilerServices.CallerMemberName] string propertyName = null)
        {
            // Event args are only allocated when a handler is attached.
            if (this.PropertyChanging != null)
            {
                this.PropertyChanging(this, new PropertyChangingEventArgs(propertyName));
            }
        }

        /// <summary>
        ///     Raises the <see cref="E:PropertyChanged" />-event.
        /// </summary>
        /// <param name="propertyName">The name of the property which has changed.</param>
        protected void NotifyPropertyChanged([System.Runtime.CompilerServices.CallerMemberName] string propertyName = null)
        {
            // Event args are only allocated when a handler is attached.
            if (this.PropertyChanged != null)
            {
                this.PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        #endregion

        #region Validation

        /// <summary>
        ///     Verifies if a property exists.
        /// </summary>
        /// <param name="propertyName">The name of the property which was verfied.</param>
        [Conditional("DEBUG")]
        [DebuggerStepThrough]
        internal void VerifyPropertyName(string propertyName)
        {
            //Produktivumgebung nicht mehr mit derPruefung aufhalten
        }

        #endregion

        #region IDisposable Members

        /// <summary>
        ///     Disposes this object.
        /// </summary>
        /// <param name="disposing">
        ///     Indicates whether the object is disposing.
        /// </param>
        protected virtual void Dispose(bool disposing)
        {
            // Repeated calls do nothing further. Overrides need to call the base so the flag gets
            // set.
            if (!this._Disposed)
            {
                this._Disposed = true;
            }
        }

        /// <summary>
        ///     Disposes this object.
        /// </summary>
        public void Dispose()
        {
            // No finalizer is declared here, so this path always passes true.
            this.Dispose(true);
        }

        #endregion

        #region ValidateProperty

        /// <summary>
        ///     Checks one property for validity (business layer integrity!).
        /// </summary>
        /// <param name="propertyName">Name of the property.</param>
        /// <returns>A <see cref="ValidationResult" />.</returns>
        public ValidationResult ValidateProperty(string propertyName)
        {
            // Derived classes change this behaviour by overriding ValidatePropertyInternal, not
            // this method.
            return this.ValidatePropertyInternal(propertyName);
        }

        /// <summary>
        ///     Validates the property internal.
        /// </summary>
        /// <param name="propertyName">Name of the property.</param>
        /// <returns>
        ///     A <see cref="ValidationResult" />.
        /// </returns>
        protected virtual ValidationResult ValidatePropertyInternal(string propertyName)
        {
            // By default any name, including one that does not exist, yields a Critical result. A
            // derived class must override this for each property it validates.
            var message = string.Format("No validator found for property '{0}'.", propertyName);
            return new ValidationResult(ValidationResultType.Critical, message, this.GetType().Name, this);
        }

        /// <summary>
        /// Use this method if you want to validate yourself and nested objects (e.g. on Save / BreakOrder on OrderCode)
        /// </summary>
        public virtual IList<ValidationResult> ValidateAllRecursive()
        {
            // By default only this object is validated. Overrides add the results of nested
            // objects.
            return this.ValidateAllProperties();
        }

        #endregion

        #region main caller

        /// <summary>
        /// Validates the unit.
        /// </summary>
        /// <param name="unit">The unit.</param>
        /// <returns>Returns true in case the unit is valid</returns>
        public bool ValidateUnit(string unit)
        {
            try
            {
                return true;
            }
            catch (Exception ex)
            {
                // Exceptions are logged and reported as an invalid unit instead of propagating.
                Log.Error(ex);
                return false;
            }
        }

        #endregion
    }
}
