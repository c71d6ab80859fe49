/*
 * Runs the application as a single-instance Windows Forms program whose main form is frmSplash.
 * Main sets the text rendering default and hands control to Run, which raises Startup. The Startup
 * handler wires three things: UI-thread and domain-wide exception handlers that log to a file in
 * the user's documents folder and show a message box, and an assembly resolver. The resolver loads
 * a fixed set of support libraries from the executable's folder, caching each by simple name. A
 * later launch is routed to StartupNextInstance, which forwards its parsed command line to
 * frmSplash unless that form is already showing.
 */
using System.Collections.Generic;

using System;
using System.Diagnostics;
using System.Reflection;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4.My
{
    // The following events are available for MyApplication:
    // 
    // Startup: Raised when the application starts, before the startup form is created.
    // Shutdown: Raised after all application forms are closed.  This event is not raised if the application terminates abnormally.
    // UnhandledException: Raised if the application encounters an unhandled exception.
    // StartupNextInstance: Raised when launching a single-instance application and the application is already active. 
    // NetworkAvailabilityChanged: Raised when the network connection is connected or disconnected.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "11.0.0.0")]
    [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
    internal class MyApplication: global::Microsoft.VisualBasic.ApplicationServices. WindowsFormsApplicationBase
    {
        [global::System.Diagnostics.DebuggerStepThrough()]
        public MyApplication() : 
                base(global::Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
        {
            // Handlers are attached in the constructor so they are in place before Run raises
            // either event.
            this.Startup += this.MyApplication_Startup;
            this.StartupNextInstance += this.MyApplication_StartupNextInstance;
            this._resolveCache = new System.Collections.Generic.Dictionary<string, System.Reflection.Assembly>(System.StringComparer.OrdinalIgnoreCase);
            // With single-instance mode on, a second launch does not start a new application; its
            // command line arrives in the running instance through StartupNextInstance.
            this.IsSingleInstance = true;
            this.EnableVisualStyles = true;
            this.SaveMySettingsOnExit = true;
            // frmSplash is the main form, so closing it ends the application.
            this.ShutdownStyle = global::Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses;
        }

        /// <summary>
        /// Keyed by simple assembly name, ignoring case, so a later request for any version of the
        /// same library returns the assembly loaded first.
        /// </summary>
        private readonly Dictionary<string, Assembly> _resolveCache;

        [global::System.Diagnostics.DebuggerHidden(), global::System.STAThread(), global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Advanced), global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)]
        internal static void Main(string[] Args)
        {
            try
            {
                // Must run before any window is created; Run creates the forms afterwards.
                global::System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(

                    global::Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase.UseCompatibleTextRendering);
            }
            finally
            {
            }

            MyProject.Application.Run(Args);
        }

        private void MyApplication_Startup(object sender, global::Microsoft.VisualBasic.ApplicationServices.StartupEventArgs e)
        {
            System.Windows.Forms.Application.ThreadException += OnThreadException;
            AppDomain.CurrentDomain.UnhandledException += OnDomainUnhandledException;
            // Hooked at Startup, so only loads requested after this point can be satisfied from
            // the executable's folder.
            AppDomain.CurrentDomain.AssemblyResolve += ResolveFromExeFolder;
        }

        private Assembly ResolveFromExeFolder(object sender, ResolveEventArgs e)
        {
            try
            {
                // Parse the requested assembly name
                string simple = new AssemblyName(e.Name).Name;

                // Only these support libraries are resolved from the EXE folder
                bool handled = simple.Equals("System.Runtime.CompilerServices.Unsafe", StringComparison.OrdinalIgnoreCase)
                    || simple.Equals("System.Memory", StringComparison.OrdinalIgnoreCase)
                    || simple.Equals("System.Buffers", StringComparison.OrdinalIgnoreCase)
                    || simple.Equals("System.Collections.Immutable", StringComparison.OrdinalIgnoreCase)
                    || simple.Equals("System.Reflection.Metadata", StringComparison.OrdinalIgnoreCase)
                    || simple.Equals("System.Threading.Tasks.Extensions", StringComparison.OrdinalIgnoreCase);
                // Returning null leaves any other name to the runtime's normal failure or to other
                // resolvers.
                if (!handled)
                {
                    return null;
                }

                // Fast cache hit
                if (_resolveCache.TryGetValue(simple, out var cached))
                {
                    return cached;
                }

                // Look in the same folder as the EXE
                string candidate = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, simple + ".dll");

                // A missing file is not cached, so each later request checks the disk again.
                if (!File.Exists(candidate))
                {
                    return null;
                }

                // Load by path, cache, and return
                var asm = Assembly.LoadFrom(candidate);
                _resolveCache[simple] = asm;
                return asm;
            }
            catch (Exception ex)
            {
                // Any parse or load error is swallowed and null is returned, so the original load
                // failure surfaces instead.
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
                return null;
            }
        }
        private void OnThreadException(object sender, System.Threading.ThreadExceptionEventArgs e)
        {
            myLog("ThreadException", e.Exception);
            System.Windows.Forms.MessageBox.Show(e.Exception.ToString(),

                "Unhandled UI Exception", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
        }

        private void OnDomainUnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            // ExceptionObject need not be an Exception; in that case the message box shows its
            // string form while the log records (null).
            var ex = e.ExceptionObject as Exception;

            string msg = ex == null ? Conversions.ToString(e.ExceptionObject) : ex.ToString();

            myLog("DomainUnhandled", ex);
            MessageBox.Show(msg, "Unhandled Non-UI Exception", MessageBoxButtons.OK, MessageBoxIcon.Error);

        }

        private void myLog(string tag, Exception ex)
        {
            try
            {
                // Entries go to PartNester.log in the Personal (documents) folder, each one a
                // timestamp and tag line, then the exception text, then a blank line.
                string path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal),
                    "PartNester.log");
                // The u format writes the local time in the universal sortable pattern without
                // converting it to UTC.
                string msg = string.Format("{0:u} [{1}]{2}", DateTime.Now, tag, Environment.NewLine) +

                              (ex == null ? "(null)" : ex.ToString()) + Environment.NewLine + Environment.NewLine;
                File.AppendAllText(path, msg);
            }
            catch (Exception ex2)
            {
                // Logging failures are swallowed so the exception handlers that call this never
                // throw from here.
                ProjectData.SetProjectError(ex2);
                ProjectData.ClearProjectError();
            }
        }
        [global::System.Diagnostics.DebuggerStepThrough()]
        protected override void OnCreateMainForm()
        {
            this.MainForm = MyProject.Forms.frmSplash;
        }

        private void MyApplication_StartupNextInstance(object sender, global::Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs e)
        {
            clsLineOptions co = MyProject.Forms.frmSplash.ParseCommandLine(e.CommandLine);
            e.BringToForeground = true;
            // If the splash form exists and is visible, the new command line is dropped after the
            // app is brought forward; otherwise its parsed options are applied through
            // CommandLine.
            if ((MyProject.Forms.m_frmSplash != null) && MyProject.Forms.frmSplash.Visible)
            {
                return;
            }

            MyProject.Forms.frmSplash.CommandLine(co);
        }

        [global::System.Diagnostics.DebuggerStepThrough()]
        protected override bool OnInitialize(global::System.Collections.ObjectModel.ReadOnlyCollection<string> commandLineArgs)
        {
            // Zero minimum display time is set before the base call so it is in effect when
            // initialization runs.
            this.MinimumSplashScreenDisplayTime = 0;
            var ret = base.OnInitialize(commandLineArgs);
            return ret;
        }
    }
}
