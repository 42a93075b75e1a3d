using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Threading.Tasks;
using static evrilix.ReportServer.ClientApi.Services.RepositoryService;
using System.IO;
using System.Net.Http.Headers;
using System.Threading;

namespace evrilix.ReportServer.ClientApi.Objects
{
	/// <summary>
	/// Wraps one server-side template store session, identified by the id given at construction,
	/// and keeps it alive with a timer until disposed or closed.
	/// </summary>
	public class RepositorySession : IDisposable
	{
		/// <summary>
		/// The internal id of the repository you always access first.
		/// </summary>
		private const String ROOTPROJECT_REPOSITORY_INTERNALID = "repository://{00000000-0000-0000-0000-000000000000}";

		private readonly IReportServerClientInternal _client;
		private readonly string _repositorySessionId;

		private Timer _keepAliveTimer; 

		public string RootProjectItemId
		{
			get { return ROOTPROJECT_REPOSITORY_INTERNALID; }
		}

		internal string SessionId
		{
			get { return _repositorySessionId; }
		}

		internal RepositorySession(IReportServerClientInternal client, string repositorySessionId)
		{
			_client = client;
			_repositorySessionId = repositorySessionId;

			// we need to renew repository session periodically, or the current repository may unload
			// because of a session timeout. For the moment, we use 1 min to avoid heavy load from requests.
			_keepAliveTimer = new Timer(RenewSessionLifetime, new WeakReference<RepositorySession>(this), TimeSpan.FromMinutes(1), TimeSpan.FromMinutes(1));
		}

		private static void RenewSessionLifetime(object objSession)
		{
			RepositorySession session;
			if(((WeakReference<RepositorySession>)objSession).TryGetTarget(out session))
			{
				// The renewal task is not awaited, so a failed renewal is never observed by the
				// timer callback.
				session.RenewSessionLifetimeAsync().ConfigureAwait(false);
			}
		}

		public TemplateRepositoryItem NewItem(string itemId, string type)
		{
			if (disposedValue)
				throw new ObjectDisposedException(nameof(RepositorySession));

			return new TemplateRepositoryItem(this, itemId, type);
		}

		public async Task<IEnumerable<TemplateRepositoryItem>> GetAllItemsAsync()
		{
			if (disposedValue)
				throw new ObjectDisposedException(nameof(RepositorySession));

			return await _client.Repository.GetAllItemsAsync(this).ConfigureAwait(false);
		}

		internal async Task CreateOrUpdateItemAsync(TemplateRepositoryItem item, byte[] content)
		{
			if (disposedValue)
				throw new ObjectDisposedException(nameof(RepositorySession));

			await _client.Repository.CreateOrUpdateItemAsync(_repositorySessionId, item, content).ConfigureAwait(false);
		}

		internal async Task<Stream> GetContentStreamAsync(TemplateRepositoryItem item)
		{
			if (disposedValue)
				throw new ObjectDisposedException(nameof(RepositorySession));

			return await _client.Repository.GetItemContentStreamAsync(_repositorySessionId, item.ItemId).ConfigureAwait(false);
		}
		
		public async Task DeleteItemAsync(TemplateRepositoryItem item)
		{
			if(disposedValue)
				throw new ObjectDisposedException(nameof(RepositorySession));

			await _client.Repository.DeleteItemAsync(_repositorySessionId, item.ItemId).ConfigureAwait(false);
		}

		/// <summary>
		/// Marks the session disposed before the server call, so a second call returns at once even
		/// if the first one failed; the keep-alive timer is stopped here too.
		/// </summary>
		public async Task CloseRepositorySession()
		{
			if (disposedValue)
				return;

			disposedValue = true;
			_keepAliveTimer.Dispose();
			await _client.Repository.CloseRepositorySession(_repositorySessionId).ConfigureAwait(false);
		}

		public async Task CommitChangesAsync()
		{
			if (disposedValue)
				throw new ObjectDisposedException(nameof(RepositorySession));

			await _client.Repository.CommitChangesAsync(_repositorySessionId).ConfigureAwait(false);
		}

		private async Task RenewSessionLifetimeAsync()
		{
			// Once the session is closed or disposed, a pending timer tick ends in an exception
			// inside an unobserved task.
			if (disposedValue)
				throw new ObjectDisposedException(nameof(RepositorySession));

			await _client.Repository.RenewSessionLifetimeAsync(_repositorySessionId).ConfigureAwait(false);
		}

		#region IDisposable Support

		private bool disposedValue = false;

		protected virtual void Dispose(bool disposing)
		{
			if (!disposedValue)
			{
				if (disposing)
				{
					// The timer is stopped before the session is marked disposed, so no further
					// renewals are started.
					_keepAliveTimer.Dispose();
					// since the client API is not the owner of the connection handling,
					// we expect the host application to close the client too.
					// as this is asynchronous, we should dispatch any calls to close the session asynchronously.
					Task.Run(() => _client.Repository.CloseRepositorySession(_repositorySessionId));
				}
				disposedValue = true;
			}
		}

		public void Dispose()
		{
			Dispose(true);
		}

		#endregion
	}
}
