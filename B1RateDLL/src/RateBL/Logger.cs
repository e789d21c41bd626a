using System;
using System.IO;

namespace RateBL
{
    // Appends dated lines to B1Rate.log in the program's folder, where Connections.csv and lic.txt are read from.
    public static class Logger
    {
        public static void Write(string message)
        {
            string filename = Path.Combine(new Microsoft.VisualBasic.ApplicationServices.ApplicationBase().Info.DirectoryPath, "B1Rate.log");
            File.AppendAllText(filename, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + message + Environment.NewLine);
        }
    }
}
