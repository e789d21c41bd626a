// Stand-in for the TaskScheduler library's TaskService: reads the tasks that the SCHTASKS.exe stand-in keeps.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;

namespace Microsoft.Win32.TaskScheduler
{
    public class TaskService : IDisposable
    {
        internal static readonly string StoreFile = Path.Combine(Path.GetDirectoryName(typeof(TaskService).Assembly.Location), "Tasks.txt");

        // One line a task: name, schedule (HOURLY or MINUTE), modifier, program, user, start time (HH:mm), tab-separated.
        internal static List<string[]> ReadTasks()
        {
            return File.Exists(StoreFile) ? File.ReadAllLines(StoreFile).Select(line => line.Split('\t')).ToList() : new List<string[]>();
        }

        public Task GetTask(string taskPath)
        {
            string[] task = ReadTasks().FirstOrDefault(t => t[0] == taskPath.TrimStart('\\'));
            return task == null ? null : new Task(task);
        }

        public void Dispose()
        {
        }
    }

    public class Task
    {
        private readonly string program;

        internal Task(string[] task)
        {
            int modifier = int.Parse(task[2]);
            // The task's program is a Windows path: its backslashes are this system's separators.
            program = task[3].Trim('"').Replace('\\', Path.DirectorySeparatorChar);
            Definition = new TaskDefinition();
            Definition.Triggers.Add(new Trigger
            {
                Repetition = new RepetitionPattern { Interval = task[1] == "HOURLY" ? TimeSpan.FromHours(modifier) : TimeSpan.FromMinutes(modifier) },
                StartBoundary = DateTime.Today.Add(TimeSpan.ParseExact(task[5], @"hh\:mm", CultureInfo.InvariantCulture))
            });
        }

        public TaskDefinition Definition { get; }

        public void Run()
        {
            Process.Start(program);
        }
    }

    public class TaskDefinition
    {
        public List<Trigger> Triggers { get; } = new List<Trigger>();
    }

    public class Trigger
    {
        public RepetitionPattern Repetition { get; internal set; }
        public DateTime StartBoundary { get; internal set; }
    }

    public class RepetitionPattern
    {
        public TimeSpan Interval { get; internal set; }
    }
}
