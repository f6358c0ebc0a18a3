/*
 * Holds shared helpers; its one method shows an information box titled with the product name.
 */
using System.Windows.Forms;

namespace ToDo.Com
{
	/// <summary>
	/// 共通処理クラス
	/// </summary>
	public class Util
	{
		/// <summary>
		/// 情報メッセージを表示します。
		/// </summary>
		public static void InfoMessage(string message)
		{
			MessageBox.Show(message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information);
		}
	}
}
