/*
 * Carries one validation outcome and exposes it read-only: its type, validity, message, source
 * name and source object. The message, type, validity and source name are data-contract members
 * and go through serialization. The source object is held only in memory and is released by
 * Dispose. The full constructor checks its arguments, while the parameterless one leaves every
 * field at its default.
 */
using CYSADEX.Common.Enums;
using System;
using System.Runtime.Serialization;

namespace CYSADEX.Business.Product
{
    [DataContract]
    public class ValidationResult : IDisposable
    {
        [DataMember]
        private string _Message;

        [DataMember]
        private ValidationResultType _Type;

        /// <summary>
        /// IsRequired = false lets deserialization accept data without this member, which leaves
        /// Validity at its default.
        /// </summary>
        [DataMember(IsRequired = false)]
        private TechnicalPropertyValidity _Validity;

        [DataMember]
        private string _SourceName;

        /// <summary>
        /// This is not a DataMember, so a deserialized result has a null Source even though the
        /// constructor forbids null.
        /// </summary>
        private object _Source;

        // Flag: Has Dispose already been called?
        private bool _disposed;

        public ValidationResult()
        {
        }
        /// <summary>
        /// Shorthand that records the result as Valid whatever its type.
        /// </summary>
        public ValidationResult(ValidationResultType type, string message, string sourceName, object source)
           : this(type, TechnicalPropertyValidity.Valid, message, sourceName, source)
        {
        }

        public ValidationResult(ValidationResultType type, TechnicalPropertyValidity validity, string message, string sourceName, object source)
        {
            this._Type = type;

            this._Validity = validity;

            // A None result stores an empty message whatever text was passed. Any other type needs
            // non-blank text or the constructor throws ArgumentException.
            if (type == ValidationResultType.None)
            {
                this._Message = string.Empty;
            }
            else
            {
                if (string.IsNullOrWhiteSpace(message))
                {
                    throw new ArgumentException("Message can't be null, empty or whitespace when type is not None!");
                }

                this._Message = message;
            }

            // Even a None result needs a non-blank source name and a non-null source object.
            if (string.IsNullOrWhiteSpace(sourceName))
            {
                throw new ArgumentNullException("SourceName can't be null, empty or whitespace!");
            }
            this._SourceName = sourceName;

            if (source == null)
            {
                throw new ArgumentNullException("Source can't be null!");
            }
            this._Source = source;
        }
        public string Message
        {
            get { return _Message; }
        }

        public ValidationResultType Type
        {
            get { return _Type; }
        }

        public TechnicalPropertyValidity Validity
        {
            get { return _Validity; }
        }

        public object Source
        {
            get { return _Source; }
        }

        public string SourceName
        {
            get { return _SourceName; }
        }

        #region interface implementation
        #region IDisposable Members
        // Public implementation of Dispose pattern callable by consumers.

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        // Protected implementation of Dispose pattern.
        protected virtual void Dispose(bool disposing)
        {
            // A second call returns at once. Only the source reference is dropped, so the message,
            // type, validity and source name can still be read after disposal.
            if (_disposed)
                return;

            if (disposing)
            {
                _Source = null;
            }

            _disposed = true;
        }
        #endregion
        #endregion
    }
}
