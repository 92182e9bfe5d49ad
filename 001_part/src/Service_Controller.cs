/*
 * Wraps Windows service control so that callers never see a thrown exception. A failure comes back
 * either through an out Exception or as the return value, where null means success. Start, stop
 * and restart each open their own controller for the named service and check its Status. They then
 * issue the command, wait for the target status within the shared timeout, and dispose the
 * controller in finally.
 */
using System;
using System.Linq;
using System.ServiceProcess;

public class Service_Controller
{
    /// <summary>
    /// Limit in milliseconds for each wait on a status change; RestartService splits this one
    /// budget across its stop wait and its start wait.
    /// </summary>
    int timeoutMilliseconds = 5000;

    public Service_Controller()
    {

    }

    /// <summary>
    /// On success returns the controller with exception set to null; if construction throws,
    /// returns null and hands back the caught exception instead. The caller owns the returned
    /// controller.
    /// </summary>
    public ServiceController GetserviceController(string serviceName, out Exception exception)
    {
        // セキュリティ設定などで一部のサービスにアクセスできない場合は例外が発生します
        // そういった場合は無視してください (上記はマニュアルに記載されています)
        try
        {
            // 指定されたサービスのコントローラを実行中のコンピュータ上に作成します
            ServiceController service = new ServiceController(serviceName);
            exception = null;
            return service;
        }
        catch (Exception error)
        {
            exception = error;
            return null;
        }
    }

    public bool CheckServiceController(string serviceName, out Exception exception)
    {
        try
        {
            exception = null;
            // Compares against every installed service name with case-sensitive string Equals;
            // exception is set before the call so it stays null when the lookup succeeds.
            return ServiceController.GetServices().Any(serviceController => serviceController.ServiceName.Equals(serviceName));
        }
        catch (Exception error)
        {
            exception = error;
            return false;
        }
    }

    public Exception StartService(string serviceName)
    {
        ServiceController service = new ServiceController(serviceName);
        try
        {
            if (service != null)
            {
                // Only a Stopped service is started; any other status, including pending ones, is
                // returned as an Exception naming that status rather than waited on.
                if(service.Status == ServiceControllerStatus.Stopped)
                {
                    TimeSpan timeout = TimeSpan.FromMilliseconds(timeoutMilliseconds);
                    service.Start();
                    // If Running is not reached within the timeout, WaitForStatus throws and the
                    // catch returns that exception, even though Start was already issued.
                    service.WaitForStatus(ServiceControllerStatus.Running, timeout);
                    return null;
                }
                else
                {
                    return new Exception("Service is already: -" + service.Status.ToString());
                }
            }
            else
            {
                return new Exception("Service not found");
            }
        }
        catch (Exception error)
        {
            return error;
        }
        finally
        {
            // Runs after the return value is chosen, on the success and error paths alike.
            if (service != null)
                service.Dispose();
        }
    }

    public Exception StopService(string serviceName)
    {
        ServiceController service = new ServiceController(serviceName);
        try
        {
            if (service != null)
            {
                // Mirrors StartService: only a Running service is stopped, and any other status is
                // reported back.
                if (service.Status == ServiceControllerStatus.Running)
                {
                    // Stop the service
                    TimeSpan timeout = TimeSpan.FromMilliseconds(timeoutMilliseconds);
                    service.Stop();
                    service.WaitForStatus(ServiceControllerStatus.Stopped, timeout);
                    return null;
                }
                else
                {
                    return new Exception("Service is already: -" + service.Status.ToString());
                }
            }
            else
            {
                return new Exception("Service not found");
            }
        }
        catch (Exception error)
        {
            return error;
        }
        finally
        {
            if (service != null)
                service.Dispose();
        }
    }

    public Exception RestartService(string serviceName)
    {
        ServiceController service = new ServiceController(serviceName);
        try
        {
            if (service != null)
            {
                // Snapshot so the time spent stopping can be deducted from the start wait.
                int millisec1 = Environment.TickCount;
                TimeSpan timeout = TimeSpan.FromMilliseconds(timeoutMilliseconds);

                // A service that is not Running skips the stop step and goes straight to Start;
                // anything Start throws is returned by the catch.
                if (service.Status == ServiceControllerStatus.Running)
                {
                    // Stop the service
                    service.Stop();
                    service.WaitForStatus(ServiceControllerStatus.Stopped, timeout);
                }

                int millisec2 = Environment.TickCount;
                // Example: if stopping took 1200 ms, the start wait becomes 5000 - 1200 = 3800 ms;
                // with the stop skipped it stays close to 5000 ms.
                timeout = TimeSpan.FromMilliseconds(timeoutMilliseconds - (millisec2 - millisec1));

                // Start the service
                service.Start();
                service.WaitForStatus(ServiceControllerStatus.Running, timeout);
                return null;
            }
            else
            {
                return new Exception("Service not found");
            }
        }
        catch (Exception ex)
        {
            return ex;
        }
        finally
        {
            if (service != null)
                service.Dispose();
        }
    }
}
