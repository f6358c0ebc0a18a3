/*
 * Declares per-user task storage: listing a user's tasks, then creating, fetching by Guid,
 * updating and deleting tasks.
 */
namespace ToDo.Models
{
    using System;
    using System.Collections.Generic;
    using System.Web;

    internal interface ITaskRepository
    {
        List<Task> Tasks(string userName);
        bool Create(Task task);
        Task Retrieve(Guid taskId);
        bool Update(Task task);
        bool Delete(Task task);
    }
}
