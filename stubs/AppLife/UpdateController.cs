// Stand-in for AppLife Update's update controller (Kjs.AppLife.Update.Controller), which no
// registry serves. It holds the settings the program gives it and answers every check with "no
// update available"; with no update there is nothing to download, validate or apply.
using System;
using System.ComponentModel;
using System.Reflection;

namespace Kjs.AppLife.Update
{
    /// <summary>How an update asks for elevated rights when it is applied.</summary>
    public enum UpdateElevationType
    {
        None,
        AlwaysElevateNoUserConsent
    }
}

namespace Kjs.AppLife.Update.Controller
{
    /// <summary>Options for applying an update.</summary>
    [Flags]
    public enum ApplyUpdateOptions
    {
        None = 0
    }

    /// <summary>A published update.</summary>
    public class UpdateInformation
    {
        public Version Version { get; set; }
    }

    public class CheckForUpdateCompletedEventArgs : AsyncCompletedEventArgs
    {
        private readonly bool result;

        public CheckForUpdateCompletedEventArgs(bool result, Exception error, bool cancelled, object userState)
            : base(error, cancelled, userState)
        {
            this.result = result;
        }

        /// <summary>True when an update is available.</summary>
        public bool Result
        {
            get
            {
                RaiseExceptionIfNecessary();
                return result;
            }
        }
    }

    public class DownloadUpdateProgressChangedEventArgs : ProgressChangedEventArgs
    {
        public DownloadUpdateProgressChangedEventArgs(int progressPercentage, object userState)
            : base(progressPercentage, userState)
        {
        }
    }

    /// <summary>Checks for, downloads and applies updates of the host application.</summary>
    public class UpdateController
    {
        public Guid ApplicationId { get; set; }
        public string PublicKeyToken { get; set; }
        public string UpdateLocation { get; set; }
        public string PreferredDownloadPath { get; set; }
        public bool UseHostAssemblyVersion { get; set; }
        public bool EnableAutoChaining { get; set; }
        public bool EnableTestUpdates { get; set; }
        public UpdateElevationType ElevationType { get; set; }
        public bool AutoDetectProxy { get; set; } = true;
        public bool BypassProxyOnLocal { get; set; }
        public Uri ProxyAddress { get; set; }
        public bool ProxyUseDefaultCredentials { get; set; }
        public string ProxyUserName { get; set; }
        public string ProxyDomain { get; set; }
        public string ProxyPassword { get; set; }

        /// <summary>The update found by the last check; no check finds one here.</summary>
        public UpdateInformation CurrentUpdate { get; private set; }

        /// <summary>True while an asynchronous operation runs; they all complete at once here.</summary>
        public bool IsBusy { get; private set; }

        /// <summary>The installed version: the host application's.</summary>
        public Version Version
        {
            get
            {
                Assembly host = Assembly.GetEntryAssembly() ?? Assembly.GetExecutingAssembly();
                return host.GetName().Version;
            }
        }

        public event EventHandler<CheckForUpdateCompletedEventArgs> CheckForUpdateCompleted;
        public event EventHandler<DownloadUpdateProgressChangedEventArgs> DownloadUpdateProgressChanged;
        public event AsyncCompletedEventHandler DownloadUpdateCompleted;

        /// <summary>Looks for an update; none is available.</summary>
        public bool CheckForUpdate()
        {
            CurrentUpdate = null;
            return false;
        }

        /// <summary>Looks for an update and raises CheckForUpdateCompleted on the caller's context.</summary>
        public void CheckForUpdateAsync()
        {
            bool result = CheckForUpdate();
            AsyncOperation operation = AsyncOperationManager.CreateOperation(null);
            operation.PostOperationCompleted(_ => CheckForUpdateCompleted?.Invoke(this, new CheckForUpdateCompletedEventArgs(result, null, false, null)), null);
        }

        /// <summary>With no current update there is nothing to download: completes with an error.</summary>
        public void DownloadUpdateAsync()
        {
            Exception error = new InvalidOperationException("No update is available.");
            AsyncOperation operation = AsyncOperationManager.CreateOperation(null);
            operation.PostOperationCompleted(_ => DownloadUpdateCompleted?.Invoke(this, new AsyncCompletedEventArgs(error, false, null)), null);
        }

        public void CancelAsync()
        {
        }

        /// <summary>Nothing was downloaded, so nothing validates.</summary>
        public bool ValidateUpdate()
        {
            return false;
        }

        public void ApplyUpdate(ApplyUpdateOptions options)
        {
            throw new InvalidOperationException("No update is available.");
        }
    }
}
