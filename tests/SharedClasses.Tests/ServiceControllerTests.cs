/*
 * Drives Service_Controller through starting, stopping and restarting one service, after seeding a
 * file named by SERVICECONTROLLER_STORE with that service stopped. Success is a null return.
 * Starting a running service, or stopping a stopped one, returns an exception whose message names
 * the current state. For an unknown name, CheckServiceController returns false with no exception,
 * and StartService returns an InvalidOperationException.
 */
using System;
using System.IO;
using System.ServiceProcess;
using Xunit;

public class ServiceControllerTests
{
    [Fact]
    public void StartStopRestartAndCheckAService()
    {
        string store = Path.Combine(Path.GetTempPath(), "services_" + Guid.NewGuid().ToString("N") + ".txt");
        File.WriteAllText(store, "ReportScheduler=Stopped\n");
        // This is set before Service_Controller is constructed. The variable is process-wide, so
        // it stays set for later tests in the same process.
        Environment.SetEnvironmentVariable("SERVICECONTROLLER_STORE", store);
        Service_Controller services = new Service_Controller();

        Assert.True(services.CheckServiceController("ReportScheduler", out Exception exception));
        Assert.Null(services.StartService("ReportScheduler"));
        Assert.Equal(ServiceControllerStatus.Running, services.GetserviceController("ReportScheduler", out exception).Status);
        Assert.Equal("Service is already: -Running", services.StartService("ReportScheduler").Message);
        // RestartService from Running returns null, and the StopService after it still succeeds,
        // so the restart leaves the service running.
        Assert.Null(services.RestartService("ReportScheduler"));
        Assert.Null(services.StopService("ReportScheduler"));
        Assert.Equal(ServiceControllerStatus.Stopped, services.GetserviceController("ReportScheduler", out exception).Status);
        Assert.Equal("Service is already: -Stopped", services.StopService("ReportScheduler").Message);

        Assert.False(services.CheckServiceController("NoSuchService", out exception));
        Assert.Null(exception);
        Assert.IsType<InvalidOperationException>(services.StartService("NoSuchService"));
    }
}
