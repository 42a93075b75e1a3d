/*
 * Pairs a value with a selected flag; both are fixed at construction.
 */
namespace evrilix.ReportServer.ClientApi.Objects
{
	public class SelectableItem<T>
	{
		public T Value { get; private set; }
		public bool IsSelected { get; private set; }

		internal SelectableItem(T value, bool isSelected)
		{
			Value = value;
			IsSelected = isSelected;
		}
	}
}
