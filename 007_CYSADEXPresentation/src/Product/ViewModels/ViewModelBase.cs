/*
 * Holds one business object for a view model and bridges its events and validation to the view.
 * The constructor subscribes to the business object's PropertyChanged and to language change
 * messages, and derived classes react to both through the two abstract handlers. The DevExpress
 * error-info methods run the business object's validation and map the result type to an editor
 * error type. Dispose removes both subscriptions once.
 */
using System;
using System.ComponentModel;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Core;
using DevExpress.XtraEditors.DXErrorProvider;

namespace CYSADEX.Presentation.Product.ViewModels
{
    /// <summary>
    /// Base of the view models over one business object: follows its PropertyChanged and the
    /// language change message, raises PropertyChanging/PropertyChanged and translates texts.
    /// </summary>
    public abstract class ViewModelBase<T> : INotifyPropertyChanging, INotifyPropertyChanged, IDXDataErrorInfo, IDisposable where T : class
    {
        private T _business;
        private bool _disposed;

        public event PropertyChangingEventHandler PropertyChanging;
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Leaves Business null and subscribes to nothing, so the validation methods do nothing for
        /// such an instance.
        /// </summary>
        protected ViewModelBase()
        {
        }

        protected ViewModelBase(T business)
        {
            _business = business;
            if (_business is INotifyPropertyChanged notifying)
            {
                notifying.PropertyChanged += Business_PropertyChanged;
            }
            // The language subscription is only made when a locator provider is set; otherwise
            // Language_Changed is never called.
            if (ServiceLocator.IsLocationProviderSet)
            {
                ServiceLocator.Current.GetInstance<INotificationService>().AddSubscriber<LanguageChangedMessage>(Language_Changed);
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public T Business => _business;

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool Disposed => _disposed;

        protected abstract void Business_PropertyChanged(object sender, PropertyChangedEventArgs e);

        protected abstract void Language_Changed(LanguageChangedMessage message);

        /// <summary>
        /// Unlike the constructor, this does not check IsLocationProviderSet before using the
        /// locator.
        /// </summary>
        public string Translate(string text)
        {
            return ServiceLocator.Current.GetInstance<ITranslatingService>().Translate(text);
        }

        protected string TranslateFormat(string format, object[] args)
        {
            return ServiceLocator.Current.GetInstance<ITranslatingService>().TranslateFormat(format, true, args);
        }

        /// <summary>
        /// The business object's validation of one property, as the editors show it.
        /// </summary>
        public void GetPropertyError(string propertyName, ErrorInfo info)
        {
            // A business object that is not IBusinessBase leaves info untouched.
            if (_business is IBusinessBase validating)
            {
                SetErrorInfo(validating.ValidateProperty(propertyName), info);
            }
        }

        /// <summary>
        /// The worst result of the business object's validation of all its properties.
        /// </summary>
        public void GetError(ErrorInfo info)
        {
            if (_business is IBusinessBase validating)
            {
                ValidationResult worst = null;
                foreach (var result in validating.ValidateAllProperties())
                {
                    // Compares the enum's underlying values. With types of value 1 and then 2 the
                    // second result is kept; an equal type keeps the earlier result. Null results
                    // are skipped.
                    if (result != null && (worst == null || result.Type > worst.Type))
                    {
                        worst = result;
                    }
                }
                SetErrorInfo(worst, info);
            }
        }

        private static void SetErrorInfo(ValidationResult result, ErrorInfo info)
        {
            // No result or type None leaves info as the caller passed it, with no text set.
            if (result == null || result.Type == ValidationResultType.None)
            {
                return;
            }
            info.ErrorText = result.Message;
            switch (result.Type)
            {
                case ValidationResultType.Information:
                    info.ErrorType = ErrorType.Information;
                    break;
                case ValidationResultType.Warning:
                    info.ErrorType = ErrorType.Warning;
                    break;
                // Every type other than Information and Warning is shown as Critical.
                default:
                    info.ErrorType = ErrorType.Critical;
                    break;
            }
        }

        protected void NotifyPropertyChanging(string propertyName)
        {
            PropertyChanging?.Invoke(this, new PropertyChangingEventArgs(propertyName));
        }

        protected void NotifyPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        protected virtual void Dispose(bool disposing)
        {
            // A repeated call does nothing. A call with disposing false only marks the object as
            // disposed and keeps the subscriptions.
            if (!_disposed)
            {
                if (disposing)
                {
                    if (_business is INotifyPropertyChanged notifying)
                    {
                        notifying.PropertyChanged -= Business_PropertyChanged;
                    }
                    if (ServiceLocator.IsLocationProviderSet)
                    {
                        // Removes every subscription registered for this object, including the
                        // language message handler.
                        ServiceLocator.Current.GetInstance<INotificationService>().RemoveSubscriber(this);
                    }
                }
                _disposed = true;
            }
        }

        public void Dispose()
        {
            Dispose(true);
        }
    }
}
