/*
 * Turns a bound value into display text by removing three looked-up substrings and appending a
 * looked-up suffix; null input, or input left empty after removal, yields null.
 */
using System;
using System.Globalization;
using System.Windows.Data;
namespace InventoryPlus.Views.Others
{
	public class RssTextTrimmer : IValueConverter
	{
		public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
		{
			if (value == null)
			{
				return null;
			}
			int maxLength = 130;
			int length = 0;
			string text = "";
			text = value.ToString().Replace(ResourceTable.GetString(17568), string.Empty);
			text = text.Replace(ResourceTable.GetString(17500), "").Replace(ResourceTable.GetString(17570), "");
			length = text.Length;
			if (length == 0)
			{
				return null;
			}
			// At 130 or more characters, e.g. 200, the text is cut to 130, then cut back to the
			// last occurrence of a looked-up marker if one is found.
			if (length >= maxLength)
			{
				text = text.Substring(0, maxLength);
				int index = text.LastIndexOf(ResourceTable.GetString(17576));
				if (index >= 0)
				{
					text = text.Substring(0, index);
				}
			}
			text = text + ResourceTable.GetString(17582);
			return text;
		}

		public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
		{
			throw new NotSupportedException();
		}
	}
}
