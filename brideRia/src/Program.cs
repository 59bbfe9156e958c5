/*
 * Starts the application only when no other instance with the same product name is running. It
 * then shows the splash screen, makes sure the static Regex cache holds at least 30 patterns, and
 * runs MainForm with the command-line arguments.
 */
using System;
using System.Windows.Forms;
using syreTix;
using System.Text.RegularExpressions;


namespace brideRia
{
    static class Program
    {
        const int REGEX_CACHE_SIZE = 30;

        /// <summary>
        /// Point d'entrée principal de l'application.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            using (SingleInstanceApp App = new SingleInstanceApp(Application.ProductName))
            {
                if (App.IsRunning() == false)
                {
                    Application.EnableVisualStyles();
                    Application.SetCompatibleTextRenderingDefault(false);
                    SplashScreen.ShowSplash();

                    // Only raises the cache size; a larger value is left as it is.
                    if (Regex.CacheSize <= REGEX_CACHE_SIZE)
                    {
                        Regex.CacheSize = REGEX_CACHE_SIZE;
                    }

                    Application.Run(new MainForm(args));
                }
            }
        }
    }
}
