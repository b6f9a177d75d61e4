namespace VDemo_CS_ENG {
  using System;
  using System.Windows.Forms;

  static class Program {
    /// <summary>
    /// Starts the route-sale screen.
    /// </summary>
    [STAThread]
    static void Main() {
      Application.Run(new frmRouteSales());
    }
  }
}
