using System;
using System.Drawing;

namespace Todo
{
	/// <summary>
	/// One todo of TodoData.TodoRecList.
	/// </summary>
	public class TODOREC : ICloneable
	{
		public DateTime rgstDate;
		public DateTime todoDate;
		public string todoNote;
		public bool datePlus;
		public bool useDefault;
		public Color charColor;
		public int notice;
		public int state;
		public DateTime compDate;

		public object Clone()
		{
			return MemberwiseClone();
		}

		/// <summary>
		/// True when every field that TodoDialog edits holds the same value in both records.
		/// </summary>
		public bool Equals(TODOREC other)
		{
			return rgstDate == other.rgstDate
				&& todoDate == other.todoDate
				&& todoNote == other.todoNote
				&& datePlus == other.datePlus
				&& useDefault == other.useDefault
				&& charColor.ToArgb() == other.charColor.ToArgb()
				&& notice == other.notice
				&& state == other.state;
		}
	}
}
