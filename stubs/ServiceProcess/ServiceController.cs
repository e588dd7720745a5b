// Stand-in for the Windows service control manager (System.ServiceProcess), for machines that have none.
// Each subfolder of the folder named by SERVICES_DIR is an installed service; its file "status" holds
// the ServiceControllerStatus name, and ExecuteCommand appends each code as a line to its file "commands".
using System;
using System.IO;
using System.Linq;
using System.Threading;

namespace System.ServiceProcess
{
    public enum ServiceControllerStatus
    {
        Stopped = 1, StartPending = 2, StopPending = 3, Running = 4,
        ContinuePending = 5, PausePending = 6, Paused = 7
    }

    public class ServiceController : System.ComponentModel.Component
    {
        /// <summary>
        /// The machine name is ignored here, while the real class targets the named machine.
        /// </summary>
        public ServiceController(string name, string machineName)
        {
            ServiceName = name;
        }

        public string ServiceName { get; }

        private static string Folder => Environment.GetEnvironmentVariable("SERVICES_DIR");

        private string StatusFile => Path.Combine(Folder, ServiceName, "status");

        public static ServiceController[] GetServices()
        {
            if (!Directory.Exists(Folder)) return new ServiceController[0];
            return Directory.GetDirectories(Folder)
                .Select(d => new ServiceController(Path.GetFileName(d), ".")).ToArray();
        }

        public ServiceControllerStatus Status
        {
            get
            {
                // The file is read on every access in this stub, but the real class keeps the last
                // value until Refresh is called.
                if (!File.Exists(StatusFile))
                    throw new InvalidOperationException("Service " + ServiceName + " was not found on computer '.'.");
                return (ServiceControllerStatus)Enum.Parse(typeof(ServiceControllerStatus), File.ReadAllText(StatusFile).Trim());
            }
            private set { File.WriteAllText(StatusFile, value + Environment.NewLine); }
        }

        public void Start()
        {
            if (Status != ServiceControllerStatus.Stopped)
                throw new InvalidOperationException("Cannot start service " + ServiceName + ": it is not stopped.");
            // Jumps straight to Running, whereas the real Start only requests a start.
            Status = ServiceControllerStatus.Running;
        }

        public void WaitForStatus(ServiceControllerStatus desiredStatus, TimeSpan timeout)
        {
            DateTime end = DateTime.UtcNow + timeout;
            while (Status != desiredStatus)
            {
                if (DateTime.UtcNow >= end) throw new System.TimeoutException("Time out has expired and the operation has not been completed.");
                Thread.Sleep(100);
            }
        }

        public void ExecuteCommand(int command)
        {
            if (Status != ServiceControllerStatus.Running)
                throw new InvalidOperationException("Cannot control service " + ServiceName + ": it is not running.");
            File.AppendAllText(Path.Combine(Folder, ServiceName, "commands"), command + Environment.NewLine);
        }
    }
}
