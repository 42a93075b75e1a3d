/*
 * Plain holder for a view's identifier, revision and name strings.
 */
#pragma warning disable 1591

namespace evrilix.ListLabel23.DataProviders {
	internal class ViewInfo {
		public string Id { get; set; }

		public string Revision { get; set; }

		public string ViewName { get; set; }
	}
}
