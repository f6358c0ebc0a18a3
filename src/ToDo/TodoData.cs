using System;
using System.IO;
using System.Windows.Forms;
using System.Drawing;
using System.Collections.Generic;
using System.Xml;
using System.Text;

namespace Todo
{
    public class TodoData
    {
        private static string titleName = "";
        private static Color defaultColor = Color.Red;
        private static string separater = "・";
        private static int position = 0;
        private static int speed = 3;
        private static int shortTime = 10;
        private static int longTime = 60;
        private static int dispOrder = 0;
        private static List<TODOREC> todoRecList = new List<TODOREC>();
        /// <summary>
        /// Load and Save both set this to false.
        /// </summary>
        private static bool modified = false;

        /*
         * プロパティ
         */
        public static string TitleName
        {
            get { return titleName; }
            set { titleName = value; }
        }
        public static Color DefaultColor
        {
            get { return defaultColor; }
            set { defaultColor = value; }
        }
        public static string Separater
        {
            get { return separater; }
            set { separater = value; }
        }
        public static int Position
        {
            get { return position; }
            set { position = value; }
        }
        public static int Speed
        {
            get { return speed; }
            set { speed = value; }
        }
        public static int ShortTime
        {
            get { return shortTime; }
            set { shortTime = value; }
        }
        public static int LongTime
        {
            get { return longTime; }
            set { longTime = value; }
        }
        public static int DispOrder
        {
            get { return dispOrder; }
            set { dispOrder = value; }
        }
        public static List<TODOREC> TodoRecList
        {
            get { return todoRecList; }
            set { todoRecList = value; }
        }
        public static bool Modified
        {
            get { return modified; }
            set { modified = value; }
        }
        /// <summary>
        /// Resets the title and empties the list first, so the list holds only records from the
        /// file. Other settings keep their current values when the file or one of their elements is
        /// missing. If the file does not exist, the list stays empty and the method still returns
        /// true.
        /// </summary>
        public static bool Load()
        {
            titleName = "ＴＯＤＯ電光掲示板";
            todoRecList.Clear();
            modified = false;

            TODOREC todoRec = null;

            string filename = Path.Combine(Application.StartupPath, "TodoList.xml");
            if (File.Exists(filename))
            {
                XmlTextReader reader = new XmlTextReader(filename);
                // With a null resolver, the reader does not fetch external resources such as DTDs
                // or entities that the file refers to.
                reader.XmlResolver = null;
                while (reader.Read())
                {
                    if (reader.IsStartElement())
                    {
                        // ReadString returns an element's text content. If a value is malformed,
                        // Int32.Parse, DateTime.Parse or Boolean.Parse throws, and the exception
                        // leaves Load.
                        switch (reader.LocalName)
                        {
                            case "TitleName":
                                titleName = reader.ReadString();
                                break;
                            case "DefaultColor":
                                // The inverse of ToArgb in Save: Color.Red is stored as -65536
                                // (0xFFFF0000) and read back here as opaque red.
                                defaultColor = Color.FromArgb(Int32.Parse(reader.ReadString()));
                                break;
                            case "Separater":
                                separater = reader.ReadString();
                                break;
                            case "Position":
                                position = Int32.Parse(reader.ReadString());
                                break;
                            case "Speed":
                                speed = Int32.Parse(reader.ReadString());
                                break;
                            case "ShortTime":
                                shortTime = Int32.Parse(reader.ReadString());
                                break;
                            case "LongTime":
                                longTime = Int32.Parse(reader.ReadString());
                                break;
                            case "DispOrder":
                                dispOrder = Int32.Parse(reader.ReadString());
                                break;
                            case "TodoRec":
                                todoRec = new TODOREC();
                                // These are fallbacks for records whose file lacks UseDefault or
                                // CharColor. DefaultColor comes before the list in the saved file,
                                // so its loaded value is the one copied here.
                                todoRec.useDefault = true;
                                todoRec.charColor = DefaultColor;
                                todoRecList.Add(todoRec);
                                break;
                            case "RgstDate":
                                // DateTime.Parse reads with the current culture, the same culture
                                // DateTime.ToString writes with in Save, so round-tripping dates
                                // depends on both runs using matching culture settings.
                                todoRec.rgstDate = DateTime.Parse(reader.ReadString());
                                break;
                            case "TodoDate":
                                todoRec.todoDate = DateTime.Parse(reader.ReadString());
                                break;
                            case "TodoNote":
                                todoRec.todoNote = reader.ReadString();
                                break;
                            case "DatePlus":
                                // Boolean.Parse accepts the "True" and "False" that Save writes,
                                // in any letter case.
                                todoRec.datePlus = Boolean.Parse(reader.ReadString());
                                break;
                            case "UseDefault":
                                todoRec.useDefault = Boolean.Parse(reader.ReadString());
                                break;
                            case "CharColor":
                                todoRec.charColor = Color.FromArgb(Int32.Parse(reader.ReadString()));
                                break;
                            case "Notice":
                                todoRec.notice = Int32.Parse(reader.ReadString());
                                break;
                            case "State":
                                todoRec.state = Int32.Parse(reader.ReadString());
                                break;
                            case "CompDate":
                                todoRec.compDate = DateTime.Parse(reader.ReadString());
                                break;
                        }
                    }
                }
                reader.Close();
            }

            return true;
        }
        public static bool Save()
        {
            string filename = Path.Combine(Application.StartupPath, "TodoList.xml");

            XmlTextWriter writer = new XmlTextWriter(filename, Encoding.GetEncoding("Shift_JIS"));
            writer.Formatting = Formatting.Indented;
            writer.Indentation = 4;
            writer.WriteStartDocument(true);
            writer.WriteStartElement("Todo");
            writer.WriteElementString("TitleName", titleName);
            writer.WriteElementString("DefaultColor", DefaultColor.ToArgb().ToString());
            writer.WriteElementString("Separater", separater);
            writer.WriteElementString("Position", position.ToString());
            writer.WriteElementString("Speed", speed.ToString());
            writer.WriteElementString("ShortTime", shortTime.ToString());
            writer.WriteElementString("LongTime", longTime.ToString());
            writer.WriteElementString("DispOrder", dispOrder.ToString());
            writer.WriteStartElement("TodoList");
            foreach (TODOREC todoRec in todoRecList)
            {
                writer.WriteStartElement("TodoRec");
                writer.WriteElementString("RgstDate", todoRec.rgstDate.ToString());
                writer.WriteElementString("TodoDate", todoRec.todoDate.ToString());
                writer.WriteElementString("TodoNote", todoRec.todoNote.ToString());
                writer.WriteElementString("DatePlus", todoRec.datePlus.ToString());
                writer.WriteElementString("UseDefault", todoRec.useDefault.ToString());
                writer.WriteElementString("CharColor", todoRec.charColor.ToArgb().ToString());
                writer.WriteElementString("Notice", todoRec.notice.ToString());
                writer.WriteElementString("State", todoRec.state.ToString());
                writer.WriteElementString("CompDate", todoRec.compDate.ToString());
                writer.WriteEndElement();
            }
            writer.WriteEndElement();
            writer.WriteEndElement();
            // Closing the writer flushes the document to the file before Modified is cleared.
            writer.Close();
            modified = false;

            return true;
        }
    }
}
