/*
 * Holds an item's title, enabled flag and description in public fields the constructor fills.
 */
namespace App.Records
{
	internal class ItemRecord
	{
		public string Title;

		public bool IsEnabled;

		public string Description;

		public ItemRecord(string title, bool isEnabled, string description)
		{
			IsEnabled = false;
			Description = string.Empty;
			// Arguments are stored as given, so null title or description stays null.
			Title = title;
			IsEnabled = isEnabled;
			Description = description;
		}
	}
}
