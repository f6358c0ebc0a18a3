using System;
using System.Xml.Linq;
using System.Xml;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.IO;

using log4net;

namespace ToDo.Com
{
	/// <summary>
	/// xmlファイルの作成、追加、削除、検索を行います。
	/// </summary>
	/// <remarks>
	/// 2010/2/10	新規作成：
	/// </remarks>
	class ReadWrite
	{
		/// <summary>
		/// GROUP(task一覧)全取得
		/// </summary>
		/// <remarks>
		/// 2010/1/31	新規作成：
		/// </remarks>
		public static List<XElement> GetGroupAll()
		{
			// Empty key and value make SelectGroup skip filtering, so every GROUP element is
			// returned.
			return SelectGroup(string.Empty, string.Empty);
		}

		/// <summary>
		/// タスクグループを検索して結果を返します。
		/// </summary>
		/// <remarks>
		/// 2010/1/31	新規作成：
		/// </remarks>
		public static List<XElement> SelectGroup(string key, string value)
		{
			// 戻り値：１件のタスクグループ
			List<XElement> newList = new List<XElement>();

			// notExistsFile always throws, so when the file is absent the Load below is never
			// reached.
			if (File.Exists(Const.XMLFILE + "taskgroup.xml") == false)
			{
				notExistsFile("taskgroup.xml");
			}

			XElement xDoc = XElement.Load(Const.XMLFILE + "taskgroup.xml");

			// If either key or value is empty, no filter applies. Otherwise only GROUP elements
			// whose child named key has text exactly equal to value (ordinal, case-sensitive) are
			// kept. Descendants searches the whole tree, not only the root's direct children.
			if (key == string.Empty || value == string.Empty)
			{
				var q = from p in xDoc.Descendants("GROUP") select p;
				foreach (var val in q)
				{
					newList.Add(val);
				}
			}
			else
			{
				// 検索（条件代入）
				var q = from p in xDoc.Descendants("GROUP")
						where p.Element(key).Value.Equals(value)
						select p;

				// 結果設定
				foreach (var val in q)
				{
					// Matches are added in document order, and all of them are returned; no match
					// gives an empty list, not null.
					newList.Add(val);
				}
			}
			
			return newList;
		}

		/// <summary>
		/// タスクグループを検索して検索結果keyの値を返します。
		/// </summary>
		/// <remarks>
		///　2010/2/7	新規作成：
		/// </remarks>
		public static List<string> SelectGroupValueList(string key)
		{
			// 戻り値：１件のタスクグループ
			List<string> newList = new List<string>();

			if (File.Exists(Const.XMLFILE + "taskgroup.xml") == false)
			{
				notExistsFile("taskgroup.xml");
			}

			XElement xDoc = XElement.Load(Const.XMLFILE + "taskgroup.xml");

				var q = from p in xDoc.Descendants("GROUP")
						select p;

				// 結果設定
				foreach (var val in q)
				{
					// Yields one string per GROUP, in document order, with duplicates kept; each
					// GROUP must contain a child named key, since its Value is read directly.
					newList.Add(val.Element(key).Value);
				}

			return newList;
		}


		/// <summary>
		/// タスクグループを追加します。
		/// </summary>
		/// <param name="addXmlStr">追加文字列</param>
		/// <remarks>
		/// 2010/1/31	新規作成：
		/// </remarks>
		public static void AddGroup(string addXmlStr)
		{
			// 条件指定
			if (File.Exists(Const.XMLFILE + "taskgroup.xml") == false)
			{
				notExistsFile("taskgroup.xml");
			}

			//XMLファイルを開く
			XmlDocument xmlDoc = new XmlDocument();
			xmlDoc.Load(Const.XMLFILE + "taskgroup.xml");

			//ルート要素を取得する
			XmlNode node = xmlDoc.DocumentElement;

			//子要素を新規に追加する
			XmlElement childNode = xmlDoc.CreateElement("GROUP");
			// InnerXml parses addXmlStr as a fragment of child elements, such as
			// "<ID>1</ID><NO>01</NO>"; markup that is not well formed throws XmlException before
			// anything is saved.
			childNode.InnerXml = addXmlStr;
			// Appending at the end of the root keeps the file's order equal to insertion order,
			// which is the order the Select methods return.
			node.AppendChild(childNode);

			//ファイルを保存する
			saveFile(xmlDoc, Const.XMLFILE + "taskgroup.xml");
		}

		/// <summary>
		/// タスクグループを更新します。
		/// </summary>
		/// <param name="value">キー</param>
		/// <param name="updateXmlStr">更新文字列</param>
		/// <remarks>
		/// 2010/1/31	新規作成：
		/// </remarks>
		public static void UpdateGroup(string value, string value2, string updateXmlStr)
		{
			// 条件指定
			if (File.Exists(Const.XMLFILE + "taskgroup.xml") == false)
			{
				notExistsFile("taskgroup.xml");
			}

			//XMLファイルを開く
			XmlDocument xmlDoc = new XmlDocument();
			xmlDoc.Load(Const.XMLFILE + "taskgroup.xml");

			//ルート要素を取得する
			XmlNode node = xmlDoc.DocumentElement;

			// 条件指定の要素取得
			XmlNode beforeNode = node.SelectNodes("descendant::GROUP[" + Const.GROUP_ID + "=" + value + "]" + "[" + Const.GROUP_NO + "=" + value2 + "]")[0];

			//子要素を新規に追加する
			XmlElement childNode = xmlDoc.CreateElement("GROUP");
			// The record is found with XPath descendant::GROUP[ID=value][NO=value2]. The values
			// are unquoted, so digit-only keys compare as numbers; for example, value2 "01" also
			// matches an NO of "1". Only the first match is used.
			childNode.InnerXml = updateXmlStr;

			// The new GROUP takes the old one's place, so its position in the file is unchanged;
			// the whole record is replaced, so updateXmlStr must hold every child, not only the
			// changed ones.
			node.ReplaceChild(childNode, beforeNode);

			//ファイルを保存する
			saveFile(xmlDoc, Const.XMLFILE + "taskgroup.xml");
		}

		/// <summary>
		/// タスクグループを削除します。
		/// </summary>
		/// <param name="value">キー</param>
		/// <remarks>
		/// 2010/1/31	新規作成：
		/// </remarks>
		public static void DelGroup(string value, string value2)
		{
			// 条件指定
			if (File.Exists(Const.XMLFILE + "taskgroup.xml") == false)
			{
				notExistsFile("taskgroup.xml");
			}

			//XMLファイルを開く
			XmlDocument xmlDoc = new XmlDocument();
			xmlDoc.Load(Const.XMLFILE + "taskgroup.xml");

			//ルート要素を取得する
			XmlNode node = xmlDoc.DocumentElement;

			// 条件指定の要素取得
			XmlNode beforeNode = node.SelectNodes("descendant::GROUP[" + Const.GROUP_ID + "=" + value + "]" + "[" + Const.GROUP_NO + "=" + value2 + "]")[0];

			// Removes only the first GROUP matching both ID and NO; any others with the same pair
			// stay.
			node.RemoveChild(beforeNode);

			//ファイルを保存する
			saveFile(xmlDoc, Const.XMLFILE + "taskgroup.xml");
		}

		/// <summary>
		/// クローズタスクグループを追加します。
		/// </summary>
		/// <param name="addXmlStr">追加文字列</param>
		/// <remarks>
		/// 2010/3/3	新規作成：
		/// </remarks>
		public static void AddCloseGroup(string addXmlStr)
		{
			// 条件指定
			if (File.Exists(Const.XMLFILE + "taskgroup_close.xml") == false)
			{
				notExistsFile("taskgroup_close.xml");
			}

			//XMLファイルを開く
			XmlDocument xmlDoc = new XmlDocument();
			xmlDoc.Load(Const.XMLFILE + "taskgroup_close.xml");

			//ルート要素を取得する
			XmlNode node = xmlDoc.DocumentElement;

			//子要素を新規に追加する
			XmlElement childNode = xmlDoc.CreateElement("CLOSEGROUP");
			// Closed groups are stored as CLOSEGROUP elements in their own file, not as GROUP
			// elements in taskgroup.xml.
			childNode.InnerXml = addXmlStr;
			node.AppendChild(childNode);

			//ファイルを保存する
			saveFile(xmlDoc, Const.XMLFILE + "taskgroup_close.xml");
		}

		/// <summary>
		/// クローズタスクグループを検索して結果を返します。
		/// </summary>
		/// <remarks>
		/// 2010/3/3	新規作成：
		/// </remarks>
		public static List<XElement> SelectCloseGroup(string key, string value)
		{
			// 戻り値：１件のクローズタスクグループ
			List<XElement> newList = new List<XElement>();

			if (File.Exists(Const.XMLFILE + "taskgroup_close.xml") == false)
			{
				notExistsFile("taskgroup_close.xml");
			}

			XElement xDoc = XElement.Load(Const.XMLFILE + "taskgroup_close.xml");

			// Same filtering rules as SelectGroup, applied to CLOSEGROUP elements.
			if (key == string.Empty || value == string.Empty)
			{
				var q = from p in xDoc.Descendants("CLOSEGROUP") select p;
				foreach (var val in q)
				{
					newList.Add(val);
				}
			}
			else
			{
				// 検索（条件代入）
				var q = from p in xDoc.Descendants("CLOSEGROUP")
						where p.Element(key).Value.Equals(value)
						select p;

				// 結果設定
				foreach (var val in q)
				{
					newList.Add(val);
				}
			}

			return newList;
		}


		/// <summary>
		/// クローズタスクグループを削除します。
		/// </summary>
		/// <param name="value">キー</param>
		/// <remarks>
		/// 2010/3/3	新規作成：
		/// </remarks>
		public static void DelCloseGroup(string value, string value2)
		{
			// 条件指定
			if (File.Exists(Const.XMLFILE + "taskgroup_close.xml") == false)
			{
				notExistsFile("taskgroup_close.xml");
			}

			//XMLファイルを開く
			XmlDocument xmlDoc = new XmlDocument();
			xmlDoc.Load(Const.XMLFILE + "taskgroup_close.xml");

			//ルート要素を取得する
			XmlNode node = xmlDoc.DocumentElement;

			// 条件指定の要素取得
			XmlNode beforeNode = node.SelectNodes("descendant::CLOSEGROUP[" + Const.GROUP_ID + "=" + value + "]" + "[" + Const.GROUP_NO + "=" + value2 + "]")[0];

			// The match uses the same ID and NO tag names as open groups, through Const.GROUP_ID
			// and Const.GROUP_NO.
			node.RemoveChild(beforeNode);

			//ファイルを保存する
			saveFile(xmlDoc, Const.XMLFILE + "taskgroup_close.xml");
		}



		/// <summary>
		/// 指定された作業フォルダにPDF出力用のxmlファイルを作成します。
		/// </summary>
		/// <remarks>
		/// 2010/1/31	新規作成：
		/// </remarks>
		public static void CreateTaskXml(string fileNM)
		{
			// File.Create creates the file or empties an existing one, so calling this for a name
			// that already has tasks discards them. The path is TASK_XML plus the name; for
			// example, "abc" gives "./data/taskxml/abc.xml".
			using (FileStream fs = File.Create(Const.TASK_XML + fileNM + ".xml"))
			{
				if (fs != null)
				{
					fs.Close();
				}

			}

			// The writer then replaces the contents with a declaration and an empty TASKS root,
			// the shape that AddTask and SelectTask work on.
			using (StreamWriter sw = new StreamWriter(Const.TASK_XML + fileNM + ".xml"))
			{
				sw.WriteLine("<?xml version=\"1.0\" encoding=\"SJIS\"?>");
				sw.WriteLine("<TASKS>");
				sw.Write("</TASKS>");
				sw.Close();
			}
		}

		/// <summary>
		/// クローズタスク用XMLを作成します。
		/// </summary>
		/// <param name="fileNM">ファイル名</param>
		/// <remarks>
		/// 2010/3/3	新規作成：
		/// </remarks>
		public static void CreateCloseTaskXml(string fileNM)
		{
			using (FileStream fs = File.Create(Const.CLOSETASK_XML + fileNM + ".xml"))
			{
				if (fs != null)
				{
					fs.Close();
				}

			}

			// Writes an empty CLOSETASKS root, the shape that AddCloseTask and SelectCloseTask
			// work on; an existing file of that name is emptied first.
			using (StreamWriter sw = new StreamWriter(Const.CLOSETASK_XML + fileNM + ".xml"))
			{
				sw.WriteLine("<?xml version=\"1.0\" encoding=\"SJIS\"?>");
				sw.WriteLine("<CLOSETASKS>");
				sw.Write("</CLOSETASKS>");
				sw.Close();
			}
		}


		/// <summary>
		/// タスクを検索して結果を返します。
		/// </summary>
		/// <remarks>
		/// 2010/1/31	新規作成：
		/// </remarks>
		public static List<XElement> SelectTask(string fileNM, string key, string value)
		{
			// 戻り値：１件のタスクグループ
			List<XElement> newList = new List<XElement>();

			if (File.Exists(Const.TASK_XML + fileNM + ".xml") == false)
			{
				// The exception carries a fixed label instead of the path, so the user's message
				// does not show which task file was missing.
				notExistsFile("タスクファイル");
			}

			XElement xDoc = XElement.Load(Const.TASK_XML + fileNM + ".xml");

			// Same filtering rules as SelectGroup, applied to the TASK elements of one task file.
			if (key == string.Empty || value == string.Empty)
			{
				var q = from p in xDoc.Descendants("TASK") select p;
				foreach (var val in q)
				{
					newList.Add(val);
				}
			}
			else
			{
				// 検索（条件代入）
				var q = from p in xDoc.Descendants("TASK")
						where p.Element(key).Value.Equals(value)
						select p;

				// 結果設定
				foreach (var val in q)
				{
					newList.Add(val);
				}
			}
			

			return newList;
		}

		/// <summary>
		/// タスクを追加します。
		/// </summary>
		/// <param name="fileNM">追加先のファイル名</param>
		/// <param name="addXmlStr">追加文字列</param>
		/// <remarks>
		/// 2010/1/31	新規作成：
		/// </remarks>
		public static void AddTask(string fileNM, string addXmlStr)
		{
			// 条件指定
			if (File.Exists(Const.TASK_XML + fileNM + ".xml") == false)
			{
				notExistsFile("タスクファイル");
			}

			//XMLファイルを開く
			XmlDocument xmlDoc = new XmlDocument();
			xmlDoc.Load(Const.TASK_XML + fileNM + ".xml");

			//ルート要素を取得する
			XmlNode node = xmlDoc.DocumentElement;

			//子要素を新規に追加する
			XmlElement childNode = xmlDoc.CreateElement("TASK");
			// addXmlStr becomes the new TASK's children, appended after the existing tasks.
			childNode.InnerXml = addXmlStr;
			node.AppendChild(childNode);

			//ファイルを保存する
			saveFile(xmlDoc, Const.TASK_XML + fileNM + ".xml");
		}


		/// <summary>
		/// タスクを更新します。
		/// </summary>
		/// <param name="fileNM">追加先のファイル名</param>
		/// <param name="value">検索キー</param>
		/// <param name="updateXmlStr">更新文字列</param>
		/// <remarks>
		/// 2010/1/31	新規作成：
		/// </remarks>
		public static void UpdateTask(string fileNM, string value, string updateXmlStr)
		{
			// 条件指定
			if (File.Exists(Const.TASK_XML + fileNM + ".xml") == false)
			{
				notExistsFile("タスクファイル");
			}

			//XMLファイルを開く
			XmlDocument xmlDoc = new XmlDocument();
			xmlDoc.Load(Const.TASK_XML + fileNM + ".xml");

			//ルート要素を取得する
			XmlNode node = xmlDoc.DocumentElement;

			// 条件指定の要素取得
			XmlNode beforeNode = node.SelectNodes("descendant::TASK[ID=" + value + "]")[0];

			//子要素を新規に追加する
			XmlElement childNode = xmlDoc.CreateElement("TASK");
			// The target is the first TASK whose ID child equals value under unquoted XPath, so
			// digit-only IDs compare as numbers; the new TASK replaces it in place and must carry
			// every child.
			childNode.InnerXml = updateXmlStr;

			node.ReplaceChild(childNode, beforeNode);

			//ファイルを保存する
			saveFile(xmlDoc, Const.TASK_XML + fileNM + ".xml");
		}


		/// <summary>
		/// タスクを削除します。
		/// </summary>
		/// <param name="fileNM">ファイル名</param>
		/// <param name="value">削除キー</param>
		/// <remarks>
		/// 2010/2/3	新規作成：
		/// </remarks>
		public static void DelTask(string fileNM, string value)
		{
			// 条件指定
			if (File.Exists(Const.TASK_XML + fileNM + ".xml") == false)
			{
				notExistsFile("タスクファイル");
				return;
			}

			//XMLファイルを開く
			XmlDocument xmlDoc = new XmlDocument();
			xmlDoc.Load(Const.TASK_XML + fileNM + ".xml");

			//ルート要素を取得する
			XmlNode node = xmlDoc.DocumentElement;

			// 条件指定の要素取得
			XmlNode beforeNode = node.SelectNodes("descendant::TASK[ID=" + value + "]")[0];
			// Only the first TASK with that ID is removed, and the change is saved immediately
			// afterwards.
			node.RemoveChild(beforeNode);

			//ファイルを保存する
			saveFile(xmlDoc, Const.TASK_XML + fileNM + ".xml");

		}


		/// <summary>
		/// クローズタスクを検索して結果を返します。
		/// </summary>
		/// <remarks>
		/// 2010/3/3	新規作成：
		/// </remarks>
		public static List<XElement> SelectCloseTask(string fileNM, string key, string value)
		{
			// 戻り値
			List<XElement> newList = new List<XElement>();

			if (File.Exists(Const.CLOSETASK_XML + fileNM + ".xml") == false)
			{
				// Closed tasks live under CLOSETASK_XML, in files separate from the open task
				// files of the same name.
				notExistsFile("Closeタスクファイル");
			}

			XElement xDoc = XElement.Load(Const.CLOSETASK_XML + fileNM + ".xml");

			if (key == string.Empty || value == string.Empty)
			{
				var q = from p in xDoc.Descendants("CLOSETASK") select p;
				foreach (var val in q)
				{
					newList.Add(val);
				}
			}
			else
			{
				// 検索（条件代入）
				var q = from p in xDoc.Descendants("CLOSETASK")
						where p.Element(key).Value.Equals(value)
						select p;

				// 結果設定
				foreach (var val in q)
				{
					newList.Add(val);
				}
			}

			return newList;
		}

		/// <summary>
		/// クローズタスクを追加します。
		/// </summary>
		/// <param name="fileNM">追加先のファイル名</param>
		/// <param name="addXmlStr">追加文字列</param>
		/// <remarks>
		/// 2010/3/3	新規作成：
		/// </remarks>
		public static void AddCloseTask(string fileNM, string addXmlStr)
		{
			// 条件指定
			if (File.Exists(Const.CLOSETASK_XML + fileNM + ".xml") == false)
			{
				notExistsFile("Closeタスクファイル");
			}

			//XMLファイルを開く
			XmlDocument xmlDoc = new XmlDocument();
			xmlDoc.Load(Const.CLOSETASK_XML + fileNM + ".xml");

			//ルート要素を取得する
			XmlNode node = xmlDoc.DocumentElement;

			//子要素を新規に追加する
			XmlElement childNode = xmlDoc.CreateElement("CLOSETASK");
			childNode.InnerXml = addXmlStr;
			// Closed tasks are appended as CLOSETASK elements after the existing ones.
			node.AppendChild(childNode);

			//ファイルを保存する
			saveFile(xmlDoc, Const.CLOSETASK_XML + fileNM + ".xml");
		}

		/// <summary>
		/// クローズタスクを削除します。
		/// </summary>
		/// <param name="fileNM">ファイル名</param>
		/// <param name="value">削除キー</param>
		/// <remarks>
		/// 2010/3/3	新規作成：
		/// </remarks>
		public static void DelCloseTask(string fileNM, string value)
		{
			// 条件指定
			if (File.Exists(Const.CLOSETASK_XML + fileNM + ".xml") == false)
			{
				notExistsFile("Closeタスクファイル");
				return;
			}

			//XMLファイルを開く
			XmlDocument xmlDoc = new XmlDocument();
			xmlDoc.Load(Const.CLOSETASK_XML + fileNM + ".xml");

			//ルート要素を取得する
			XmlNode node = xmlDoc.DocumentElement;

			// 条件指定の要素取得
			XmlNode beforeNode = node.SelectNodes("descendant::CLOSETASK[ID=" + value + "]")[0];
			// Same first-match XPath rule as DelTask, applied to CLOSETASK elements.
			node.RemoveChild(beforeNode);

			//ファイルを保存する
			saveFile(xmlDoc, Const.CLOSETASK_XML + fileNM + ".xml");

		}


		/// <summary>
		/// 設定テーブルを検索して結果を返します。
		/// </summary>
		/// <remarks>
		/// 2010/2/7	新規作成：
		/// </remarks>
		public static List<XElement> SelectConf(string key, string value)
		{
			// 戻り値：１件のタスクグループ
			List<XElement> newList = new List<XElement>();

			if (File.Exists(Const.XMLFILE + "todoconfig.xml") == false)
			{
				notExistsFile("todoconfig.xml");
				return newList;
			}

			// Same filtering rules as SelectGroup, applied to CONFIG elements.
			XElement xDoc = XElement.Load(Const.XMLFILE + "todoconfig.xml");

			if (key == string.Empty || value == string.Empty)
			{
				var q = from p in xDoc.Descendants("CONFIG") select p;
				foreach (var val in q)
				{
					newList.Add(val);
				}
			}
			else
			{
				// 検索（条件代入）
				var q = from p in xDoc.Descendants("CONFIG")
						where p.Element(key).Value.Equals(value)
						select p;

				// 結果設定
				foreach (var val in q)
				{
					newList.Add(val);
				}
			}

			return newList;
		}

		/// <summary>
		/// 設定ファイルを更新します。
		/// </summary>
		/// <param name="updateXmlStr">更新文字列</param>
		/// <remarks>
		/// 2010/1/31	新規作成：
		/// </remarks>
		public static void UpdateConf(string updateXmlStr)
		{
			// 条件指定
			if (File.Exists(Const.XMLFILE + "todoconfig.xml") == false)
			{
				notExistsFile("todoconfig.xml");
				return;
			}

			//XMLファイルを開く
			XmlDocument xmlDoc = new XmlDocument();
			xmlDoc.Load(Const.XMLFILE + "todoconfig.xml");

			//ルート要素を取得する
			XmlNode node = xmlDoc.DocumentElement;

			// 設定は１件固定
			XmlNode beforeNode = node.SelectNodes("descendant::CONFIG[ID=01]")[0];

			//子要素を新規に追加する
			XmlElement childNode = xmlDoc.CreateElement("CONFIG");
			// The settings file holds a single CONFIG record with ID 01, and the numeric XPath
			// match also accepts an ID of "1". The record is replaced whole, so updateXmlStr must
			// include its ID child for later updates to find it again.
			childNode.InnerXml = updateXmlStr;

			node.ReplaceChild(childNode, beforeNode);

			//ファイルを保存する
			saveFile(xmlDoc, Const.XMLFILE + "todoconfig.xml");
		}

		// ---------------------
		#region ファイル保存・エラー通知
		//--
		private static void saveFile(XmlDocument xmlDoc, string SavePath)
		{
			// 保存処理
			try
			{
				// Any exception from Save is replaced by a FileSaveException that does not carry
				// the original, and Program reports it before exiting.
				xmlDoc.Save(SavePath);
			}
			catch
			{
				throw new FileSaveException();
			}

		}

		//--
		private static void notExistsFile(string file)
		{
			// Always throws, so callers never continue past a missing file; the argument becomes
			// the exception's Message.
			throw new FileNotExistsException(file);
		}

		#endregion
	}
}
