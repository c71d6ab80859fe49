using System;
using System.IO;
using System.Windows.Forms;

namespace PartNester4.Tests
{
    /// <summary>
    /// Seeds the program's settings folder (Application.CommonAppDataPath) from 003_PartNester4/settings
    /// once per test run: every shipped file is copied over the folder's copy, so one an earlier run changed is put
    /// back; other files in the folder are kept (001's tests use their own files in it at the same time).
    /// </summary>
    internal static class SettingsSeed
    {
        private static readonly object Gate = new object();
        private static bool done;

        public static string Folder => Application.CommonAppDataPath;

        public static void Ensure()
        {
            lock (Gate)
            {
                if (done)
                    return;
                string dir = AppDomain.CurrentDomain.BaseDirectory;
                while (!File.Exists(Path.Combine(dir, "settings", "Machine.xml")))
                    dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar)) ?? throw new DirectoryNotFoundException("003_PartNester4/settings");
                string source = Path.Combine(dir, "settings");
                foreach (string file in Directory.GetFiles(source, "*", SearchOption.AllDirectories))
                {
                    string target = Path.Combine(Folder, file.Substring(source.Length + 1));
                    Directory.CreateDirectory(Path.GetDirectoryName(target));
                    File.Copy(file, target, true);
                }
                Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Downloads"));
                // As the program's Startup does (MyApplication.OnThreadException), an exception in a message handler is
                // reported and the window thread keeps running; without a handler Mono ends every form (Application.Exit),
                // and its file dialog's list sometimes fails to paint under Xvfb.
                Application.ThreadException += (s, e) => Console.WriteLine("ThreadException: " + e.Exception.Message);
                done = true;
            }
        }
    }
}
