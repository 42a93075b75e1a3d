/*
 * Keeps one AppDomainContext per numeric domain id in a static concurrent dictionary and creates,
 * resets or removes contexts on request. GetAppDomainContext creates a missing context on a
 * thread-pool task and waits up to five seconds for it, then recreates the context when its
 * application base differs from the requested directory. Creation is serialized by one lock and
 * unloading by another, while every method reads or writes the shared dictionary.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using evrilix.CSharpScript.Engine;
using System.Threading;
using System.Threading.Tasks;
using System.IO.Pipes;

namespace evrilix.CSharpScript.Utilities
{
  internal sealed class AppDomainContextManager
  {
    #region members
    /// <summary>
    /// Held while a reset reads a context's base directory and while a domain is unloaded, so these
    /// two steps do not overlap.
    /// </summary>
    private static object _appDomainLock = new object();
    /// <summary>
    /// Serializes the creation tasks, so two tasks for the same id cannot both build a domain.
    /// </summary>
    private static object _appDomainAddLock = new object();


    /// <summary>
    /// dictionary of open app domains with the domain id as key
    /// </summary>
    private static ConcurrentDictionary<uint, AppDomainContext> _openAppDomains = new ConcurrentDictionary<uint, AppDomainContext>();

    #endregion

    #region methods
    /// <summary>
    /// gets an application domain context for the passed domain id
    /// </summary>
    /// <param name="domainID"></param>
    /// <param name="assemblyBaseDirectory"></param>
    /// <returns></returns>
    public static AppDomainContext GetAppDomainContext( uint domainID, string assemblyBaseDirectory = null)
    {
      return GetAppDomainContext(domainID, 1, assemblyBaseDirectory);
    }

    #region Create and Remove

    internal static void CreateAppDomainContext( uint domainID, string assemblyBaseDirectory )
    {
      CreateAppDomainContext(domainID, null, assemblyBaseDirectory);
    }

    internal static void ResetAppDomainContext(uint domainID)
    {
      Logger.WriteLine("Resetting AppDomainContext");

      string assemblyBaseDir = null;

      lock (_appDomainLock)
      {
        AppDomainContext existingDomain;
        if (_openAppDomains.TryGetValue(domainID, out existingDomain))
        {
          assemblyBaseDir = existingDomain.DomainApplicationBase;
        }
      }

      // The old base directory is captured first because removal drops the entry; the new context
      // is created on a background task with no wait, so it may not exist yet when this method
      // returns.
      if(RemoveAppDomainContext( domainID ))
      {
        CreateAppDomainContext( domainID, assemblyBaseDir );
      }
      else
      {
        Logger.WriteLine("AppDomain could not be reset");
      }
    }

    private static void CreateAppDomainContext( uint domainID, ManualResetEvent mre, string assemblyBaseDirectory )
    {
      if (!_openAppDomains.ContainsKey(domainID))
      {
        Task.Factory.StartNew( () => 
        {

          lock (_appDomainAddLock)
          {
            // This second ContainsKey under the lock keeps creation to one per id; the check
            // outside the task only decides whether to start the task.
            if (!_openAppDomains.ContainsKey(domainID))
            {
              AppDomainContext context = null;
              try
              {
                context = new AppDomainContext( assemblyBaseDirectory );

                if (!_openAppDomains.TryAdd(domainID, context))
                {
                  Logger.WriteLine(string.Format("Could not add AppDomainContext with ID '{0}'", domainID));
                  // This throw lands in the catch below, which unloads the newly built domain and
                  // logs the error instead of rethrowing.
                  throw new InvalidOperationException("AppDomainContext without reference must not exist");
                }

                Logger.WriteLine(string.Format("AppDomainContext with ID '{0}' created", domainID));
              }
              catch (Exception ex)
              {
                if (context != null)
                {
                  AppDomain.Unload(context.AppDomainInstance);
                }
                _openAppDomains.TryRemove(domainID, out context);

                Logger.WriteLine(string.Format("Exception while creating AppDomainContext:{0}{1}{2}", Environment.NewLine, Constants.LOGGER.WHITESPACEINDENT, ex.ToString()));
              }
            }
            // Set whether the context was added, was already present or failed to build, so a
            // waiting GetAppDomainContext wakes instead of sitting out its timeout.
            if (mre != null)
              mre.Set();

          }
        });
      }
      else
      {
        Logger.WriteLine(string.Format("AppDomainContext with ID '{0}' already exists", domainID));
      }
    }

    internal static bool RemoveAppDomainContext( uint domainID )
    {
      bool ret = false;
      AppDomainContext context;

      // The entry leaves the dictionary before its domain is unloaded, so a failed unload returns
      // false with the entry already gone.
      if (!_openAppDomains.TryRemove(domainID, out context))
      {
        Logger.WriteLine(string.Format("Could not remove AppDomainContext with ID {0}", domainID));
      }
      else
      {
        lock (_appDomainLock)
        {
          try
          {
            AppDomain.Unload(context.AppDomainInstance);
            Logger.WriteLine("AppDomain unloaded");
            ret = true;
          }
          catch (Exception ex)
          {
            Logger.WriteLine(string.Format("Exception while unloading appdomain:{0}{1}{2}", Environment.NewLine, Constants.LOGGER.WHITESPACEINDENT, ex.ToString()));
          }
        }
      }

      return ret;
    }

    private static AppDomainContext GetAppDomainContext( uint domainID, int recursionDepth, string assemblyBaseDirectory )
    {
      // Depths 1 to 10 each get one attempt; the call at depth 11 returns null.
      if (recursionDepth > 10)
      {
        Logger.WriteLine("Recursion depth too high");
        return null;
      }

      if( !_openAppDomains.ContainsKey(domainID))
      {
        ManualResetEvent ev = new ManualResetEvent(false);
        CreateAppDomainContext(domainID, ev, assemblyBaseDirectory);
        // Released only once signalled; after a timeout the worker may still set it.
        if (ev.WaitOne(5000))
        {
          ev.Dispose();
        }
      }
        
      AppDomainContext context = null;

      // Also reached when creation failed or the 5000 ms wait ran out; null is then returned.
      if (!_openAppDomains.TryGetValue(domainID, out context) || context == null)
      {
        Logger.WriteLine(string.Format("Could not get AppDomainContext with ID {0}", domainID));
      }
      else
      {
        // Context has a different base directory, so recreate it
        if (context.DomainApplicationBase != assemblyBaseDirectory)
        {
          // The comparison above is by string value, so a null request matches only a null base;
          // the nested call counts one level deeper.
          RemoveAppDomainContext(domainID);
          context = GetAppDomainContext(domainID, recursionDepth + 1, assemblyBaseDirectory);
        }

        Logger.WriteLine("AppDomainContext retrieved");
      }

      return context;
    }
    #endregion
    #endregion

  }
}
