using System;
using System.Windows.Forms;

namespace InputValidationExample
{
    /// <summary>
    /// Shows an order form whose fields InputValidator checks as focus leaves them. With --demo the
    /// form fills in wrong values, checks every field and closes after three seconds.
    /// </summary>
    internal static class Program
    {
        [STAThread]
        private static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.Run(new OrderForm(Array.IndexOf(args, "--demo") >= 0));
        }
    }
}
