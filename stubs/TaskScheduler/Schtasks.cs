// Stand-in for Windows' SCHTASKS.exe: /Create /TN /SC (HOURLY or MINUTE) /MO /TR /RU /RP /ST [/RL], and /Delete /TN [/F].
// Keeps the tasks in Tasks.txt (see TaskService); writes an error to standard error when it cannot do what it is asked.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Microsoft.Win32.TaskScheduler
{
    internal static class Schtasks
    {
        private static readonly string[] ValueSwitches = { "/TN", "/SC", "/MO", "/TR", "/RU", "/RP", "/ST", "/RL" };

        private static int Main(string[] args)
        {
            var options = new Dictionary<string, string>();
            for (int i = 0; i < args.Length; i++)
            {
                string name = args[i].ToUpperInvariant();
                options[name] = ValueSwitches.Contains(name) && i + 1 < args.Length ? args[++i] : string.Empty;
            }
            List<string[]> tasks = TaskService.ReadTasks();
            options.TryGetValue("/TN", out string taskName);
            string[] existing = tasks.FirstOrDefault(t => t[0] == taskName);
            bool delete = options.ContainsKey("/DELETE");
            if (delete)
            {
                if (existing == null)
                    return Fail("The specified task name \"" + taskName + "\" does not exist in the system.");
                tasks.Remove(existing);
            }
            else if (options.ContainsKey("/CREATE"))
            {
                // This stub requires /RU, /RP and /ST for every /Create, which SCHTASKS.exe does
                // not.
                string[] missing = new[] { "/TN", "/SC", "/MO", "/TR", "/RU", "/RP", "/ST" }.Where(s => !options.TryGetValue(s, out string value) || value.Length == 0).ToArray();
                if (missing.Length > 0)
                    return Fail("Missing " + string.Join(" ", missing) + ".");
                string schedule = options["/SC"].ToUpperInvariant();
                // Only HOURLY and MINUTE are accepted here, while SCHTASKS.exe also takes ONCE,
                // DAILY, WEEKLY, MONTHLY and other schedules.
                if (schedule != "HOURLY" && schedule != "MINUTE")
                    return Fail("Invalid value for /SC: " + options["/SC"] + ".");
                if (!int.TryParse(options["/MO"], out int modifier) || modifier < 1 || !TimeSpan.TryParseExact(options["/ST"], @"hh\:mm", null, out _))
                    return Fail("Invalid value for /MO or /ST.");
                tasks.Remove(existing);
                tasks.Add(new[] { taskName, schedule, modifier.ToString(), options["/TR"], options["/RU"], options["/ST"] });
            }
            else
                return Fail("Invalid syntax. Use /Create or /Delete.");
            File.WriteAllLines(TaskService.StoreFile, tasks.Select(t => string.Join("\t", t)));
            Console.WriteLine("SUCCESS: The scheduled task \"" + taskName + "\" has been " + (delete ? "deleted." : "created."));
            return 0;
        }

        private static int Fail(string message)
        {
            Console.Error.WriteLine("ERROR: " + message);
            return 1;
        }
    }
}
