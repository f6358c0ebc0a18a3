/*
 * Holds process-wide static state that forms share: the current group and task fields, the active
 * list box and tab page, a list index, close and add-group values, and a hashtable of string keys
 * to task IDs. Every member is static, so all callers read and write the same values, which last
 * until overwritten. Nothing here synchronizes access or resets fields.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace ToDo.Com {
    class DataRetention {

        public static string GroupID { get { return groupID; } set { groupID = value; } }
        private static string groupID = string.Empty;
        public static string GroupNO { get { return groupNO; } set { groupNO = value; } }
        private static string groupNO = string.Empty;
        public static string GroupNM { get { return groupNM; } set { groupNM = value; } }
        private static string groupNM = string.Empty;
        public static string GroupWORKFOLDER { get { return groupWORKFOLDER; } set { groupWORKFOLDER = value; } }
        private static string groupWORKFOLDER = string.Empty;

        public static string TaskID { get { return taskID; } set { taskID = value; } }
        private static string taskID = string.Empty;
        public static string TaskNM { get { return taskNM; } set { taskNM = value; } }
        private static string taskNM = string.Empty;
        public static string TaskDTL { get { return taskDTL; } set { taskDTL = value; } }
        private static string taskDTL = string.Empty;
        public static string TaskDEADLINE { get { return taskDEADLINE; } set { taskDEADLINE = value; } }
        private static string taskDEADLINE = string.Empty;

        public static ListBox NowList { get { return nowList; } set { nowList = value; } }
        /// <summary>
        /// Starts as a new empty ListBox, so reading it before any assignment gives an empty
        /// control rather than null.
        /// </summary>
        private static ListBox nowList = new ListBox();

        public static TabPage NowGroupTab { get { return nowGroupTab; } set { nowGroupTab = value; } }
        private static TabPage nowGroupTab = new TabPage();


        public static void SetTask(string key, string value) {
            // Hashtable.Add throws ArgumentException if the key already exists or is null; use
            // UpdateTask to replace an entry.
            hashTask.Add(key, value);
        }
        public static string GetTaskID(string key) {
            // The Hashtable indexer returns null for an absent key, so ToString then throws
            // NullReferenceException.
            return hashTask[key].ToString();
        }
        public static void UpdateTask(string key, string value) {
            // Removing first keeps Add from throwing on an existing key; when the key is absent
            // Remove does nothing, so this also inserts.
            hashTask.Remove(key);
            hashTask.Add(key, value);
        }
        public static void DelTask(string key) {
            // Removing a key that is not present does nothing.
            hashTask.Remove(key);
        }

        public static int ListIndex { get { return listIndex; } set { listIndex = value; } }
        /// <summary>
        /// Starts at 0, and nothing here checks it against the item count of NowList.
        /// </summary>
        private static int listIndex = 0;

        /// <summary>
        /// Only string keys and values are stored through the methods above.
        /// </summary>
        private static System.Collections.Hashtable hashTask = new System.Collections.Hashtable();

        public static string TaskCloseReason { get { return taskCloseReason; } set { taskCloseReason = value; } }
        private static string taskCloseReason = string.Empty;
        public static bool TaskCloseOk { get { return taskCloseOk; } set { taskCloseOk = value; } }
        private static bool taskCloseOk = false;

        public static bool GroupAddOk { get { return groupAddOk; } set { groupAddOk = value; } }
        private static bool groupAddOk = false;

        public static string AddGroupID { get { return addGroupID; } set { addGroupID = value; } }
        private static string addGroupID = string.Empty;
        public static string AddGroupNO { get { return addGroupNO; } set { addGroupNO = value; } }
        private static string addGroupNO = string.Empty;
        public static string AddGroupNM { get { return addGroupNM; } set { addGroupNM = value; } }
        private static string addGroupNM = string.Empty;
        public static string AddGroupWORKFOLDER { get { return addGroupWORKFOLDER; } set { addGroupWORKFOLDER = value; } }
        private static string addGroupWORKFOLDER = string.Empty;
    }
}
