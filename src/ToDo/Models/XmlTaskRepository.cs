/*
 * Keeps every user's tasks in one XML file holding a serialized List<Task>. The constructor
 * resolves the file path from the XmlDataFileUrl app setting, or a default, and loads the whole
 * file into memory once. Reads and filters are served from that in-memory list. Each successful
 * change to the list rewrites the entire file, so the file always mirrors the in-memory list at
 * the last save. FakeTaskData holds a fixed sample list in the same shape.
 */
using System;

namespace ToDo.Models
{
    using System.Collections;
    using System.Collections.Generic;
    using System.Configuration;
    using System.IO;
    using System.Linq;
    using System.Web;
    using System.Web.Hosting;
    using System.Xml.Serialization;

    /// <summary>
    /// XmlSerializer builds Task through its public parameterless constructor and settable
    /// properties, so both must stay public for loading and saving to work.
    /// </summary>
    [Serializable]
    public class Task
    {
        /// <summary>
        /// Every field gets a non-null value, and a fresh Id, before deserialization overwrites
        /// them with stored values.
        /// </summary>
        public Task()
        {
            Id = Guid.NewGuid();
            UserName = "";
            Name = "";
            Items = new List<TaskItem>();
        }

        public Task(string taskName)
        {
            Id = Guid.NewGuid();
            UserName = "";
            Name = taskName;
            Items = new List<TaskItem>();
        }

        /// <summary>
        /// Id is nullable, and Update returns false without saving when it has no value.
        /// </summary>
        public Guid? Id { get; set; }
        public string UserName { get; set; }
        public string Name { get; set; }
        public List<TaskItem> Items { get; set; }
    }

    public class XmlTaskRepository : ITaskRepository
    {
        public string XmlFileName { get; private set; }
        /// <summary>
        /// This is the one in-memory copy of all users' tasks, filled by Initialize; each save
        /// writes the whole list.
        /// </summary>
        private List<Task> _tasks = null;

        public XmlTaskRepository()
        {
            Initialize();
        }

        private void Initialize()
        {
            string defaultXmlDataFileUrl = "~/AppData/tasks.xml";

            if (ConfigurationSettings.AppSettings["XmlDataFileUrl"] != null)
            {
                defaultXmlDataFileUrl =
                    ConfigurationSettings.AppSettings["XmlDataFileUrl"];
            }

            // Only paths such as "~/AppData/tasks.xml" pass this check; "/data/tasks.xml" or
            // "tasks.xml" throw here, during construction.
            if (!VirtualPathUtility.IsAppRelative(defaultXmlDataFileUrl))
            {
                throw new ArgumentException("XmlDataFileUrl must be app-relative");
            }

            string fullyQualifiedUrl = VirtualPathUtility.Combine
                (VirtualPathUtility.AppendTrailingSlash(HttpRuntime.AppDomainAppVirtualPath), defaultXmlDataFileUrl);

            // map the virtual path to the local filesystem path.
            XmlFileName = HostingEnvironment.MapPath(fullyQualifiedUrl);

            // Loading happens once per repository instance, so a change made through another
            // instance is not seen here.
            _tasks = LoadTaskData();
        }

        public List<Task> Tasks(string userName)
        {
            // The match is exact and case-sensitive. The returned list is new, but its items are
            // the stored Task objects themselves.
            IEnumerable<Task> query = from task in _tasks
                                      where task.UserName == userName
                                      select task;

            return query.ToList<Task>();
        }

        public bool Create(Task task)
        {
            // No duplicate-Id check is made, and the task stays in memory whatever the save
            // returns.
            _tasks.Add(task);
            return SaveTaskData();
        }

        public Task Retrieve(Guid id)
        {
            Task task = null;
            try
            {
                // First throws when nothing matches, and the empty catch turns that into a null
                // result. With duplicate Ids, the earliest task in the list wins.
                task = _tasks.Where(p => p.Id == id).First();
            }
            catch { }
            return task;
        }

        public bool Update(Task task)
        {
            if (task.Id.HasValue)
            {
                // A known Id copies only Name and Items onto the stored task, so its UserName is
                // kept. An unknown Id falls through to Create, which adds the task as new.
                Task oldTask = Retrieve(task.Id.Value);
                if (oldTask != null)
                {
                    oldTask.Name = task.Name;
                    oldTask.Items = task.Items;
                    return SaveTaskData();
                }
                else if (Create(task))
                {
                    // Reached after Create has already added and saved the task; the result
                    // returned is this further save.
                    return SaveTaskData();
                }
                return false;
            }
            return false;
        }

        public bool Delete(Task task)
        {
            if (task != null)
            {
                // Task does not override Equals, so Remove matches by reference. Only an instance
                // obtained from this repository, through Retrieve or Tasks, is found; a copy with
                // the same Id returns false.
                if (_tasks.Remove(task))
                {
                    return SaveTaskData();
                }
                return false;
            }
            return false;
        }

        /// <summary>
        /// A missing file yields an empty list; an unopenable or unreadable one throws, so that no
        /// later save overwrites the stored tasks with an empty list.
        /// </summary>
        private List<Task> LoadTaskData()
        {
            // With no file yet, this empty list is returned, and the first Create then writes the
            // file.
            List<Task> tasks = new List<Task>();

            // Open the file containing the data that you want to deserialize.
            if (File.Exists(XmlFileName))
            {
                Stream fs = null;
                try
                {
                    fs = new FileStream(XmlFileName, FileMode.Open, FileAccess.Read);
                }
                catch (Exception ex) { throw; }
                if (fs != null)
                {
                    try
                    {
                        XmlSerializer serializer = new XmlSerializer(typeof(List<Task>));

                        // Read the XML data back into memory.
                        // This operation will fail if the XML file has not been properly created
                        // using the XmlSerializer object.
                        tasks = (List<Task>)serializer.Deserialize(fs);
                    }
                    catch (Exception ex)
                    {
                        // A corrupt file is not treated as empty: the error reaches the caller,
                        // so no save overwrites it with only the in-memory tasks.
                        throw;
                    }
                    finally
                    {
                        // Closing in finally releases the file handle even when Deserialize
                        // throws.
                        fs.Close();
                    }
                }
            }

            return tasks;
        }

        /// <summary>
        /// Any exception while opening or serializing is swallowed here and reported as false
        /// rather than thrown.
        /// </summary>
        private bool SaveTaskData()
        {
            bool result = false;

            // Create a new file.
            Stream fs = null;
            try
            {
                // FileMode.Create truncates an existing file, so the previous contents are fully
                // replaced by the current list.
                fs = new FileStream(XmlFileName, FileMode.Create, FileAccess.Write);
            }
            catch(Exception ex) { }
            if (fs != null)
            {
                try
                {
                    // Serialize the object, and close the TextWriter
                    XmlSerializer serializer = new XmlSerializer(typeof(List<Task>));
                    serializer.Serialize(fs, _tasks);
                    // True is set only after Serialize has returned without throwing.
                    result = true;
                }
                catch(Exception ex) { }
                finally
                {
                    fs.Close();
                }
            }

            return result;
        }
    }

    /// <summary>
    /// Three sample tasks for two user names, each with three items, one of them complete. The Ids
    /// are generated when the type initializes, so they differ on every run.
    /// </summary>
    public static class FakeTaskData
    {
        public static List<Task> Data = new List<Task>
        {
            new Task
            {
                Id=Guid.NewGuid(),
                Name = "Things To Do This Weekend",
                UserName = "jdoe",
                Items = new List<TaskItem>
                {
                    new TaskItem { Name = "Mow the lawn", IsComplete = false },
                    new TaskItem { Name = "Clean the house", IsComplete = false },
                    new TaskItem { Name = "Shop for groceries", IsComplete = true }
                }
            },
			new Task
            {
                Id=Guid.NewGuid(),
                Name = "Blog Ideas",
                UserName = "zendelor",
                Items = new List<TaskItem>
                {
                    new TaskItem { Name = "Idea 1", IsComplete = false },
                    new TaskItem { Name = "Idea 2", IsComplete = false },
                    new TaskItem { Name = "Idea 3", IsComplete = true }
                }
            },
            new Task
            {
                Id=Guid.NewGuid(),
                Name = "LanleNex Stuff",
                UserName = "zendelor",
                Items = new List<TaskItem>
                {
                    new TaskItem { Name = "TQA V.2 Prep", IsComplete = false },
                    new TaskItem { Name = "GarroMex Development", IsComplete = false },
                    new TaskItem { Name = "Finish Tools V.4", IsComplete = true }
                }
            }
        };
    }
}
