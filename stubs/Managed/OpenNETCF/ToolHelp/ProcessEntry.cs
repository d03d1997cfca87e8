// Stand-in for OpenNETCF.ToolHelp.ProcessEntry: lists this machine's processes (a Mono-hosted program by its .exe); Kill is recorded to STANDIN_LOG, never done.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;

namespace OpenNETCF.ToolHelp
{
    public class ProcessEntry
    {
        private ProcessEntry(int processID, string exeFile)
        {
            ProcessID = processID;
            ExeFile = exeFile;
        }

        public int ProcessID { get; private set; }

        /// <summary>The program file's name: "name.exe", or for a program run by Mono the .exe it runs
        /// (e.g. "Soldarix.exe").</summary>
        public string ExeFile { get; private set; }

        public static ProcessEntry[] GetProcesses()
        {
            List<ProcessEntry> list = new List<ProcessEntry>();
            foreach (Process p in Process.GetProcesses())
            {
                string name;
                try
                {
                    name = p.ProcessName;
                }
                catch (InvalidOperationException)
                {
                    continue; // ended while listing
                }
                list.Add(new ProcessEntry(p.Id, name.StartsWith("mono", StringComparison.Ordinal) ? HostedExe(p.Id, name) : name + ".exe"));
            }
            return list.ToArray();
        }

        /// <summary>The first .exe on a Mono process's command line (from /proc), else "name.exe".</summary>
        private static string HostedExe(int pid, string name)
        {
            try
            {
                foreach (string arg in File.ReadAllText("/proc/" + pid + "/cmdline").Split('\0'))
                    if (arg.EndsWith(".exe", StringComparison.OrdinalIgnoreCase)) return Path.GetFileName(arg);
            }
            catch (IOException) { }
            catch (UnauthorizedAccessException) { }
            return name + ".exe";
        }

        public void Kill()
        {
            StandInLog.Record("ProcessEntry", "Kill " + ExeFile + " (pid " + ProcessID + ")");
        }
    }
}
