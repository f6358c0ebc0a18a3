/*
 * Starts the single-instance WinForms application and turns any unhandled UI-thread exception into
 * a message followed by process exit.
 */
using System;
using System.Windows.Forms;

using ToDo.Com;
using Todo;

namespace ToDo
{
	/// <summary>
	/// メインクラス
	/// </summary>
	/// <remarks>
	/// (2010/01/13:Created)
	/// </remarks>
	static class Program
	{
		/// <summary>
		/// アプリケーションのメイン エントリ ポイントです。
		/// </summary>
		[STAThread]
		static void Main()
		{
			// A named mutex keyed on the product name lets a second launch detect the first.
			System.Threading.Mutex mt = new System.Threading.Mutex(false, Application.ProductName);

			//Mutexハンドルを得る
			if (mt.WaitOne(0, false))
			{
				Application.EnableVisualStyles();
				Application.SetCompatibleTextRenderingDefault(false);
				// The handler is attached before Run, so exceptions raised during the form's
				// lifetime reach it.
				Application.ThreadException +=new System.Threading.ThreadExceptionEventHandler(Application_ThreadException);
				Application.Run(new MainForm());
				mt.ReleaseMutex(); // Mutexハンドルを手放す

			}
			else
			{
				//すでに起動していると分かった時の処理
				Util.InfoMessage(Const.Message.MUTEX_ERROR);
			}

			//Mutexハンドルを破棄する
			mt.Close();
		}

		/// <summary>
		/// Applicationクラスのスレッド集中例外イベントハンドラ
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		/// <remarks>
		///	2010/2/7	新規作成
		///	2010/03/22	カスタム例外クラスによる例外処理分岐追加
		/// </remarks>
		public static void Application_ThreadException(object sender, System.Threading.ThreadExceptionEventArgs e)
		{
			System.Exception me = e.Exception;
			string ExceptionType = me.GetType().Name;

			// The branch is chosen by comparing the exception's class name as text, and every
			// branch ends in Environment.Exit(1).
			if ("FileNotExistsException".Equals(ExceptionType))
			{
				Util.InfoMessage(string.Format(Const.Message.NOTFOUND_FILE, me.Message));
			}
			else if ("FileSaveException".Equals(ExceptionType))
			{
				Util.InfoMessage(Const.Message.CANT_SAVE_FILE);
			}
			else
			{
				Util.InfoMessage(Const.Message.DEAD_END);
			}
			//アプリケーションを終了する
			Environment.Exit(1);
		}
	}
}
