// Stand-in for Windows' service control manager (System.ServiceProcess): its services are the real
// processes listed in services.txt beside this assembly (a name and a command each). A service is Running
// while its process lives; Start and Stop start and end that process, WaitForStatus waits for it.
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;

namespace System.ServiceProcess
{
    public enum ServiceControllerStatus
    {
        Stopped = 1,
        StartPending = 2,
        StopPending = 3,
        Running = 4,
        ContinuePending = 5,
        PausePending = 6,
        Paused = 7
    }

    public class ServiceController : ComponentModel.Component
    {
        static readonly string Folder = Path.GetDirectoryName(typeof(ServiceController).Assembly.Location);
        static readonly string State = Path.Combine(Path.GetTempPath(), "bellatro-services");

        public ServiceController(string name)
        {
            ServiceName = name;
        }

        public string ServiceName { get; private set; }

        static Dictionary<string, string> Services()
        {
            return File.ReadAllLines(Path.Combine(Folder, "services.txt"))
                .Where(l => !l.StartsWith("#") && l.Contains('\t'))
                .Select(l => l.Split(new[] { '\t' }, 2))
                .ToDictionary(p => p[0], p => p[1], StringComparer.OrdinalIgnoreCase);
        }

        public static ServiceController[] GetServices()
        {
            return Services().Keys.Select(n => new ServiceController(n)).ToArray();
        }

        string Command
        {
            get
            {
                string command;
                if (!Services().TryGetValue(ServiceName, out command))
                    throw new InvalidOperationException("Service " + ServiceName + " was not found on computer '.'.");
                return command;
            }
        }

        string PidFile { get { return Path.Combine(State, ServiceName + ".pid"); } }

        /// <summary>Running while the service's process lives (a zombie counts as ended).</summary>
        public ServiceControllerStatus Status
        {
            get
            {
                _ = Command; // an unknown service throws, as the real one does
                try
                {
                    string pid = File.Exists(PidFile) ? File.ReadAllText(PidFile).Trim() : "";
                    if (pid != "" && !File.ReadAllText("/proc/" + pid + "/stat").Split(')').Last().TrimStart().StartsWith("Z"))
                        return ServiceControllerStatus.Running;
                }
                catch (IOException)
                {
                    // The process has ended.
                }
                return ServiceControllerStatus.Stopped;
            }
        }

        public void Start()
        {
            if (Status == ServiceControllerStatus.Running)
                throw new InvalidOperationException("Cannot start service " + ServiceName + ": an instance of the service is already running.");
            Directory.CreateDirectory(State);
            ProcessStartInfo info = new ProcessStartInfo("setsid", "sh -c \"exec " + Command.Replace("\"", "\\\"") + " </dev/null >/dev/null 2>&1\"") { WorkingDirectory = Folder, UseShellExecute = false };
            File.WriteAllText(PidFile, Process.Start(info).Id.ToString());
        }

        /// <summary>
        /// Stop kills the process outright. Windows sends the service a stop request and lets it
        /// shut itself down.
        /// </summary>
        public void Stop()
        {
            if (Status != ServiceControllerStatus.Running)
                throw new InvalidOperationException("Cannot stop service " + ServiceName + ": the service has not been started.");
            Process.GetProcessById(int.Parse(File.ReadAllText(PidFile).Trim())).Kill();
        }

        public void WaitForStatus(ServiceControllerStatus desiredStatus, TimeSpan timeout)
        {
            Stopwatch waited = Stopwatch.StartNew();
            while (Status != desiredStatus)
            {
                if (waited.Elapsed > timeout)
                    throw new TimeoutException("Time out has expired and the operation has not been completed.");
                Thread.Sleep(100);
            }
        }
    }
}
