/*
 * Carries one validation outcome: a result type, a validity flag, a message and the name of the
 * checked item, all serialized as a data contract, plus a live reference to the checked object
 * that is not serialized. The full constructor enforces the rules on these values, and Dispose
 * drops the object reference.
 */
using CYSADEX.Common;
using CYSADEX.Common.Enums;
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Business.Product
{
    [DataContract]
    public class ValidationResult : IDisposable
    {

        /// <summary>
        /// Only fields marked DataMember are serialized; Validity may be missing from incoming data
        /// and then keeps its default.
        /// </summary>
        [DataMember]
        private string _Message;
        [DataMember]
        private ValidationResultType _Type;
        [DataMember(IsRequired = false)]
        private TechnicalPropertyValidity _Validity;
        [DataMember]
        private string _SourceName;

        /// <summary>
        /// Not a DataMember, so it is not serialized and stays null on a deserialized instance,
        /// because the data contract serializer does not run constructors.
        /// </summary>
        private object _Source;

        #region Constructors

        /// <summary>
        /// Leaves every field at its default and bypasses the checks in the full constructor.
        /// </summary>
        public ValidationResult()
        {

        }

        /// <summary>
        /// Forwards with Validity set to None, so the same checks apply.
        /// </summary>
        public ValidationResult(ValidationResultType type, string message, string sourceName, object source)
            : this(type, TechnicalPropertyValidity.None, message, sourceName, source)
        {

        }

        public ValidationResult(ValidationResultType type, TechnicalPropertyValidity validity, string message, string sourceName, object source)
        {
            _Type = type;
            _Validity = validity;

            // A message is required for any type but None; for None, any message passed in is
            // replaced by an empty string.
            if (type != ValidationResultType.None)
            {
                if (string.IsNullOrWhiteSpace(message))
                {
                    throw new ArgumentException("Message can't be null, empty or whitespace when type is not None!");
                }

                _Message = message;
            }
            else
            {
                _Message = string.Empty;
            }

            // These checks run after type and validity are stored, but a failure throws, so no
            // half-built instance reaches the caller.
            if (string.IsNullOrWhiteSpace(sourceName))
            {
                throw new ArgumentNullException("SourceName can't be null, empty or whitespace!");
            }

            _SourceName = sourceName;

            if (source == null)
            {
                throw new ArgumentNullException("Source can't be null!");
            }

            _Source = source;
        }

        #endregion Constructors

        #region Properties

        public string Message
        {
            get
            {
                return _Message;
            }
        }

        public ValidationResultType Type
        {
            get
            {
                return _Type;
            }
        }

        public TechnicalPropertyValidity Validity
        {
            get
            {
                return _Validity;
            }
        }

        public object Source
        {
            get
            {
                return _Source;
            }
        }

        public string SourceName
        {
            get
            {
                return _SourceName;
            }
        }

        #endregion Properties
        /// <summary>
        /// Set by the first Dispose so that later calls do nothing.
        /// </summary>
        private bool _disposed;
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        protected virtual void Dispose(bool disposing)
        {
            if (!this._disposed)
            {
                if (disposing)
                {
                    // Dropping the reference makes Source return null from now on; the serialized
                    // fields keep their values.
                    _Source = null;
                }
                _disposed = true;
            }
        }
    }
}
