namespace WinFormsApp1
{
  internal static class ApplicationConfiguration
  {
    /// <summary>
    /// Initializes the application configuration.
    /// </summary>
    public static void Initialize()
    {
      // These must run before the first window is created; SystemAware scales by the system DPI.
      System.Windows.Forms.Application.EnableVisualStyles();
      System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(false);
#if NET5_0_OR_GREATER
      System.Windows.Forms.Application.SetHighDpiMode(HighDpiMode.SystemAware);
#endif
    }
  }
}
