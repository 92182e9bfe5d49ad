// Stand-in for the Windows Task Scheduler (package TaskScheduler, namespace Microsoft.Win32.TaskScheduler),
// which cannot run on Linux. Scheduled tasks are stored as files, one per task, in a folder (as Windows keeps
// them under System32\Tasks): the folder named by the environment variable TASKSCHEDULER_STORE, else
// <LocalApplicationData>/TaskScheduler/Tasks. Only the members the program calls are here.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Microsoft.Win32.TaskScheduler
{
    public sealed class TaskService : IDisposable
    {
        public TaskService()
        {
            string store = Environment.GetEnvironmentVariable("TASKSCHEDULER_STORE");
            if (string.IsNullOrEmpty(store))
                store = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TaskScheduler", "Tasks");
            RootFolder = new TaskFolder(this, store);
        }

        public TaskFolder RootFolder { get; }

        public void Dispose() { }
    }

    public sealed class TaskFolder
    {
        internal TaskFolder(TaskService service, string path) { TaskService = service; Path = path; }

        public TaskService TaskService { get; }
        public string Path { get; }

        /// <summary>The tasks stored in this folder.</summary>
        public TaskCollection GetTasks()
        {
            var tasks = Directory.Exists(Path)
                ? Directory.GetFiles(Path).Select(f => new Task(this, System.IO.Path.GetFileName(f)))
                : Enumerable.Empty<Task>();
            return new TaskCollection(tasks.ToList());
        }

        /// <summary>Removes the stored task; like the real one, a missing task is an error.</summary>
        public void DeleteTask(string name)
        {
            string file = System.IO.Path.Combine(Path, name);
            if (!File.Exists(file)) throw new FileNotFoundException("The system cannot find the file specified.", name);
            File.Delete(file);
        }
    }

    public sealed class Task
    {
        internal Task(TaskFolder folder, string name) { Folder = folder; Name = name; }
        public TaskFolder Folder { get; }
        public string Name { get; }
    }

    public sealed class TaskCollection : IEnumerable<Task>
    {
        readonly List<Task> tasks;
        internal TaskCollection(List<Task> tasks) { this.tasks = tasks; }
        public int Count => tasks.Count;
        public IEnumerator<Task> GetEnumerator() => tasks.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => tasks.GetEnumerator();
    }
}
