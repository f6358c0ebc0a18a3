/*
 * Exception whose Message returns only the name given to its constructor; ReadWrite throws it for
 * missing data files.
 */
using System;
using System.Windows.Forms;

using log4net;

namespace ToDo.Com
{
	/// <summary>
	/// データファイル不足例外
	/// </summary>
	class FileNotExistsException : Exception
	{
		private string mFileName;

		public FileNotExistsException(string file)
		{
			this.mFileName = file;
		}

		public override string Message
		{
			get
			{
				return this.mFileName;
			}
		}
	}
}
