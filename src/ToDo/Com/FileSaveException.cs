using System;
using System.Windows.Forms;

using log4net;

namespace ToDo.Com
{
	/// <summary>
	/// データファイル保存不可例外
	/// </summary>
	class FileSaveException : Exception
	{
	}
}
