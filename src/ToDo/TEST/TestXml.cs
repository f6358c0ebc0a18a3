using System;
using System.Xml.Linq;
using System.Xml;
using System.Linq;

using log4net;

namespace ToDo.TEST
{
	class TestXml
	{
		// the logger instance for this class
		private static readonly ILog logger = LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType);


		//
		public TestXml()
		{

		}

		/// GROUP(task一覧)全取得メソッド
		/// (2010/01/13:Created)
		public static void selectXml()
		{
			// Reads ./xml/ directly, outside the Const.XMLFILE data folder.
			XElement xDoc = XElement.Load("./xml/taskgroup.xml");

			var q = from p in xDoc.Descendants("GROUP")
					where p.Element("ID").Value.Equals("20091108152532")
					select p;

			string newfileNM = "";

			foreach (var val in q)
			{
				// The new file name is ID followed by NO; if several GROUPs match, the last one
				// wins, and with none no file is written.
				newfileNM = val.Element("ID").Value + val.Element("NO").Value;
			}
			if (newfileNM == "") return;

			// xmlファイルの作成
			string strxml = "<?xml version='1.0' encoding='SJIS' ?><TASKS></TASKS>";
			XmlDocument xmlDoc = new XmlDocument();

			xmlDoc.LoadXml(strxml);

			try
			{
				xmlDoc.Save("./xml/" + newfileNM + ".xml");
			}
			catch (XmlException Exc)
			{
				System.Console.WriteLine(Exc.Message);
			}
		}


		/// <summary>
		/// GROUP(task一覧)へのデータ追加メソッド
		/// </summary>
		/// <remarks>
		/// (2010/01/13:Created)
		/// </remarks>
		public static void addXml()
		{
			XmlDocument xmlDoc = new XmlDocument();
			xmlDoc.Load("./xml/taskgroup.xml");
			logger.Debug("xmlDoc：" + xmlDoc);

			//ルート要素を取得する
			XmlNode node = xmlDoc.DocumentElement;
			logger.Debug("node：" + node);

			//子要素を新規に追加する
			XmlElement childNode = xmlDoc.CreateElement("GROUP");
			// Writes a fixed sample GROUP into the live file on every call.
			childNode.InnerXml = "<ID>20091108152531</ID><NO>01</NO><NM>todoツール作成４</NM><STS>0</STS>";
			node.AppendChild(childNode);

			//ファイルを保存する
			xmlDoc.Save("./xml/taskgroup.xml");
		}
	}
}
