/*
 * Central table of shared string values: XML element names used by the data files, on/off switch
 * values, relative folder paths for the data and work areas, and user-facing message texts, some
 * with a {0} placeholder for string.Format. Every value is a public static, non-readonly field, so
 * it is shared by the whole program and can be reassigned at runtime.
 */
namespace ToDo.Com
{
	/// <summary>
	/// 定数クラス
	/// </summary>
	/// <remarks>
	/// 2010/1/29	新規作成
	/// </remarks>
	public class Const
	{

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <remarks>
		/// 2010/1/29	新規作成
		/// </remarks>
		public Const()
		{
		}

		#region xmlファイルタグ
		/// <summary>
		/// Child element names inside GROUP and CLOSEGROUP records; ReadWrite builds its group
		/// XPath filters from GROUP_ID and GROUP_NO.
		/// </summary>
		public static string GROUP_ID = "ID";
		public static string GROUP_NO = "NO";
		public static string GROUP_NM = "NM";
		public static string GROUP_WORKFOLDER = "WORKFOLDER";
		public static string GROUP_CLOSETIME = "CLOSETIME";

		/// <summary>
		/// Child element names inside TASK records; TASK_ID has the same text as GROUP_ID, and both
		/// CLOSETIME fields match, so the same tag name appears in both record kinds.
		/// </summary>
		public static string TASK_ID = "ID";
		public static string TASK_NM = "NM";
		public static string TASK_DTL = "DTL";
		public static string TASK_DEADLINE = "DEADLINE";
		public static string TASK_REASON = "REASON";
		public static string TASK_CLOSETIME = "CLOSETIME";

		public static string WORKFOLDER_OUTPUT = "WORKFOLDEROUTPUT";
		public static string WORKFOLDER_AUTO = "WORKFOLDERAUTO";
		public static string DEL_WORKFOLDER = "DELWORKFOLDER";
		public static string CONF_DEL_WORKFOLDER = "CONFDELWORKFOLDER";

		/// <summary>
		/// Paired text values for on/off switches.
		/// </summary>
		public static string switchOn = "ON";
		public static string switchOff = "OFF";

		/// <summary>
		/// Kept as a string, not a number, so a caller must parse it before comparing counts.
		/// </summary>
		public static string MAXTASKCOUNT = "9999999";
		public static string closeFileSafix = "_close";

		/// <summary>
		/// All paths are relative, so they resolve against the process's current working directory,
		/// not the executable's folder.
		/// </summary>
		public static string TOOL_DATA = "./data/";

		/// <summary>
		/// Derived paths are computed once when the class is initialised, so CLOSE_DIR is
		/// "./data/closedir/", and reassigning TOOL_DATA later does not change it.
		/// </summary>
		public static string CLOSE_DIR = TOOL_DATA + "closedir/";

		public static string XMLFILE = TOOL_DATA + "xml/";
		public static string TASK_XML = TOOL_DATA + "taskxml/";
		public static string CLOSETASK_XML = TOOL_DATA + "closetaskxml/";

		/// <summary>
		/// The toolwork paths repeat the data subfolder names as literals instead of building on
		/// TOOL_DATA.
		/// </summary>
		public static string TW_CLOSE_DIR = "./toolwork/closedir/";

		public static string TW_XMLFILE = "./toolwork/xml/";
		public static string TW_TASK_XML = "./toolwork/taskxml/";
		public static string TW_CLOSETASK_XML = "./toolwork/closetaskxml/";

		#endregion

		#region メッセージ格納クラス
		/// <summary>
		/// Entries containing {0} must go through string.Format, as Program does with
		/// NOTFOUND_FILE; an embedded \n gives a line break in the dialog.
		/// </summary>
		public class Message
		{
			public static string NO_UPDATE_TGT = "修正するタスクを選択して下さい。";
			public static string INPUT_NULL_ERR = "{0}は必須入力項目です。";
			public static string FINISH = "{0}が完了しました。";
			public static string INPUT_ERR = "{0}を正しく入力して下さい。";
			public static string DEAD_END = "予期せぬエラーが発生しました。申し訳ありませんが、\nアプリケーションを終了します。";
			public static string NO_CLOSE_TGT = "クローズするタスクを選択して下さい。";
			public static string NO_DEL_TGT = "削除するタスクを選択して下さい。";
			public static string CONF_CLOSE_TASK = "タスクをCloseしてもよろしいですか？";
			public static string CONF_DEL_TASK = "タスクを削除してもよろしいですか？\n(Closeでなく削除された場合、履歴に反映されません。)";
			public static string NOTFOUND_WORKFOLDER = "指定された作業フォルダが見つかりません。";
			public static string TASK_COUNT_OVER = "このタスクグループにはこれ以上タスクを追加できません。\n別タスクグループに追加して下さい。";
			public static string CONF_DEL_GROUP_REMAINTASK = "Close又は削除されていないタスクが残っています。\nタスクをClose又は削除して下さい。";
			public static string CONF_CLOSE_GROUP = "タスクグループをCloseしてもよろしいですか？";
			public static string OVER_1GB = "作業フォルダのサイズが1GBを超えています。\n履歴管理のためこのフォルダをコピーしますがよろしいですか？\n※処理に時間がかかる可能性があります。";
			public static string DEL_WORK_FOLDER = "作業フォルダを削除してもよろしいですか？\n※作業フォルダはアプリケーション管理下にコピー済みです。";
			public static string NOTFOUND = "指定された{0}が見つかりません。";
			
			public static string NOTFOUND_REPORTPATH = "タスクリスト出力先が見つからないため、タスクリストを出力できません。\n設定ページの内容を確認して下さい。";
			public static string NOTFOUND_FILE = "ツールで使用するファイル({0})が存在しませんでした。\n申し訳ありませんが、アプリケーションを終了します。";
			public static string NO_EXTENTION = "拡張子を指定して下さい。";
			public static string INPORT_CORTION = "インポートすると現在のデータが上書きされます。\n本当にインポートしてもよろしいですか？";
			public static string INPORT_MISS = "インポートに失敗しました。";
			public static string INPORT_NODATA = "インポートに必要がデータが不十分です。";
			public static string MUTEX_ERROR = "既に起動済みです。";
			public static string NOTCLOSEGROUP_DELETE = "Closeしていないタスクグループを削除する事はできません。";
			public static string CLOSEGROUP_DELETE = "タスクグループ{0}を削除してもよろしいですか？\n　※削除されたタスクグループはClose済みタスク履歴に反映されません。\n　※成果物検索の対象からははずれません。";
			public static string CLOSETASK_DELETE = "タスク{0}を削除してもよろしいですか？\n　※削除されたタスクはClose済みタスク履歴に反映されません。";
			public static string CANT_SAVE_FILE = "ファイルにデータを保存できません。\n(他のプロセスがファイルを使用している可能性があります)\n申し訳ありませんが、アプリケーションを終了します。";
		}
		#endregion
		public static string workFolederSitei = "作業フォルダを指定してください。";
		public static string exportSitei = "エクスポート先を指定してください。";
		public static string inportSitei = "インポートするファイルを指定してください。";

		public static string safixCloseGroupWorkFolder = "";

	}
}
