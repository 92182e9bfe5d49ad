/*
 * Configures Windows Forms and runs ReportApplication as the main window until it closes.
 */
namespace WinFormsApp1
{
    internal static class Program
    {
        [STAThread]
        static void Main()
        {
            ApplicationConfiguration.Initialize();
            Application.Run(new ReportApplication());
        }
    }
}
