// Stand-in for System.ServiceProcess.ServiceController: Windows' service control manager can't be had on Linux.
// Services and their states live in a plain text store, one "ServiceName=Status" line each; the file is named by
// the environment variable SERVICECONTROLLER_STORE (default: services.txt beside this assembly). Start and Stop
// change the state in the store; a name the store lacks is reported as not found when it is used.
using System;
using System.Collections.Generic;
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

    public class ServiceController : IDisposable
    {
        public ServiceController(string name)
        {
            ServiceName = name;
        }

        public string ServiceName { get; }

        /// <summary>
        /// Each read opens the store file again, so a change written by another process shows at
        /// once. The real class caches the status until Refresh is called.
        /// </summary>
        public ServiceControllerStatus Status
        {
            get
            {
                Dictionary<string, ServiceControllerStatus> store = Read();
                if (!store.TryGetValue(ServiceName, out ServiceControllerStatus status))
                    throw new InvalidOperationException("Service " + ServiceName + " was not found on computer '.'.");
                return status;
            }
        }

        public static ServiceController[] GetServices()
        {
            return Read().Keys.Select(name => new ServiceController(name)).ToArray();
        }

        public void Start()
        {
            if (Status != ServiceControllerStatus.Stopped)
                throw new InvalidOperationException("Cannot start service " + ServiceName + ": it is " + Status + ".");
            // The service becomes Running at once. The real Start only sends the request and
            // returns, and the service passes through StartPending, as Stop passes through
            // StopPending.
            Write(ServiceControllerStatus.Running);
        }

        public void Stop()
        {
            if (Status == ServiceControllerStatus.Stopped)
                throw new InvalidOperationException("Cannot stop service " + ServiceName + ": it is not started.");
            Write(ServiceControllerStatus.Stopped);
        }

        public void WaitForStatus(ServiceControllerStatus desiredStatus, TimeSpan timeout)
        {
            DateTime end = DateTime.UtcNow + timeout;
            while (Status != desiredStatus)
            {
                if (DateTime.UtcNow >= end)
                    throw new TimeoutException("Time out has expired and the operation has not been completed.");
                Thread.Sleep(50);
            }
        }

        public void Dispose()
        {
        }

        static string StorePath =>
            Environment.GetEnvironmentVariable("SERVICECONTROLLER_STORE")
            ?? Path.Combine(Path.GetDirectoryName(typeof(ServiceController).Assembly.Location), "services.txt");

        static Dictionary<string, ServiceControllerStatus> Read()
        {
            Dictionary<string, ServiceControllerStatus> store = new Dictionary<string, ServiceControllerStatus>();
            if (File.Exists(StorePath))
                foreach (string line in File.ReadAllLines(StorePath))
                {
                    int pos = line.IndexOf('=');
                    if (pos > 0)
                        store[line.Substring(0, pos).Trim()] = (ServiceControllerStatus)Enum.Parse(typeof(ServiceControllerStatus), line.Substring(pos + 1).Trim());
                }
            return store;
        }

        void Write(ServiceControllerStatus status)
        {
            Dictionary<string, ServiceControllerStatus> store = Read();
            store[ServiceName] = status;
            File.WriteAllLines(StorePath, store.Select(pair => pair.Key + "=" + pair.Value));
        }
    }
}
