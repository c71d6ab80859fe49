using System;
using System.CodeDom.Compiler;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4.My;

/// <summary>
/// Provides strongly-typed access to various settings and resources related to the application.
/// </summary>
[StandardModule]
[HideModuleName]
[GeneratedCode("MyTemplate", "11.0.0.0")]
internal static partial class MyProject
{
    /// <summary>
    /// Provides thread-safe access to the specified object type.
    /// </summary>
    /// <remarks>This class ensures that each thread gets its own instance of the object provided by the
    /// GetInstance property. It is useful for scenarios where objects are not thread safe. The generic type
    /// parameter must have a parameterless constructor.</remarks>
    /// <typeparam name="T">The type of object to provide. Must have a public parameterless constructor.</typeparam>
    [EditorBrowsable(EditorBrowsableState.Never)]
    [ComVisible(false)]
    internal sealed class ThreadSafeObjectProvider<T>
        where T : new()
    {
        /// <summary>
        /// Gets the thread-safe instance of the specified type, creating it if necessary.
        /// </summary>
        internal T GetInstance
        {
            [DebuggerHidden]
            get
            {
                if (m_ThreadStaticValue == null)
                {
                    m_ThreadStaticValue = new T();
                }

                return m_ThreadStaticValue;
            }
        }

        [ThreadStatic]
        private static T m_ThreadStaticValue;
    }

    /// <summary>
    /// Provides thread-safe access to the underlying computer object for the current project.
    /// </summary>
    /// <remarks>Use this property if multiple threads need to access computer-specific or project-specific
    /// information. The returned MyComputer instance is guaranteed to be unique per thread, ensuring thread safety in
    /// applications that utilize multiple threads of execution.</remarks>
    [HelpKeyword("My.Computer")]
    internal static MyComputer Computer
    {
        [DebuggerHidden]
        get
        {
            return m_ComputerObjectProvider.GetInstance;
        }
    }
    private static readonly ThreadSafeObjectProvider<MyComputer> m_ComputerObjectProvider = new ThreadSafeObjectProvider<MyComputer>();

    /// <summary>
    /// Provides thread-safe access to the current application instance for the executing thread.
    /// </summary>
    /// <remarks>Use MyApplication to access application-level events, resources, or services in a way that
    /// is safe for multithreaded scenarios. Each thread receives its own instance, preventing cross-thread issues when
    /// interacting with application state.</remarks>
    [HelpKeyword("My.Application")]
    internal static MyApplication Application
    {
        [DebuggerHidden]
        get
        {
            return m_AppObjectProvider.GetInstance;
        }
    }
    private static readonly ThreadSafeObjectProvider<MyApplication> m_AppObjectProvider = new ThreadSafeObjectProvider<MyApplication>();

    /// <summary>
    /// Provides access to information about the current user, including identity and authentication details.
    /// </summary>
    /// <remarks>Use this property to retrieve details about the authenticated user in a thread-safe manner.
    /// The returned User instance reflects the user associated with the executing thread, making it suitable for
    /// applications that require per-thread user context.</remarks>
    [HelpKeyword("My.User")]
    internal static global::Microsoft.VisualBasic.ApplicationServices.User User
    {
        [DebuggerHidden]
        get
        {
            return m_UserObjectProvider.GetInstance;
        }
    }
    private static readonly ThreadSafeObjectProvider<global::Microsoft.VisualBasic.ApplicationServices.User> m_UserObjectProvider = new ThreadSafeObjectProvider<global::Microsoft.VisualBasic.ApplicationServices.User>();

    /// <summary>
    /// Provides access to all forms defined in the application. Use this property to retrieve, show, or manage
    /// instances of application forms without manual instantiation.
    /// </summary>
    /// <remarks>Accessing a form property through this collection returns the existing instance if one has
    /// already been created, or creates a new instance if it does not exist. Each thread receives its own
    /// collection, so accessing the same form property from different threads yields different instances.</remarks>
    [HelpKeyword("My.Forms")]
    internal static MyForms Forms
    {
        [DebuggerHidden]
        get
        {
            return m_MyFormsObjectProvider.GetInstance;
        }
    }
    private static ThreadSafeObjectProvider<MyForms> m_MyFormsObjectProvider = new ThreadSafeObjectProvider<MyForms>();

    [EditorBrowsable(EditorBrowsableState.Never)]
    [MyGroupCollection("System.Windows.Forms.Form", "Create__Instance__", "Dispose__Instance__", "My.MyProject.Forms")]
    internal sealed partial class MyForms
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public AboutBox1 m_AboutBox1;

        [ThreadStatic] private static Hashtable m_FormBeingCreated;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public chkDrillFile m_chkDrillFile;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public clsImportLayers m_clsImportLayers;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmActivate m_frmActivate;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmBackupRestore m_frmBackupRestore;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmChangeXY m_frmChangeXY;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmCSVimport m_frmCSVimport;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmDrillBankSetup m_frmDrillBankSetup;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmDXFsetDepth m_frmDXFsetDepth;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmImportLayers m_frmImportLayers;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmlblDesiner m_frmlblDesiner;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmlblViewer m_frmlblViewer;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmMain m_frmMain;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmMainSettings m_frmMainSettings;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmMaterial m_frmMaterial;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmPartInfo m_frmPartInfo;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmPartsList m_frmPartsList;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmPost m_frmPost;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmPostEdit m_frmPostEdit;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmScriptSettings m_frmScriptSettings;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmShortcuts m_frmShortcuts;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmSplash m_frmSplash;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmToolPath m_frmToolPath;

        [EditorBrowsable(EditorBrowsableState.Never)]
        public frmWaste m_frmWaste;

        [DebuggerHidden]
        private void Dispose__Instance__<T>(ref T instance)
            where T : global::System.Windows.Forms.Form
        {
            instance.Dispose();
            instance = default;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override bool Equals(object o)
        {
            return base.Equals(RuntimeHelpers.GetObjectValue(o));
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        internal new Type GetType()
        {
            return typeof(MyForms);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override string ToString()
        {
            return base.ToString();
        }

        /// <summary>
        /// Gets the singleton instance of the AboutBox1 form for the current thread.
        /// </summary>
        /// <remarks>Accessing the property creates the form if it does not already exist.</remarks>
        public AboutBox1 AboutBox1
        {
            [DebuggerHidden]
            get
            {
                m_AboutBox1 = Create__Instance__(m_AboutBox1);
                return m_AboutBox1;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_AboutBox1))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_AboutBox1);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the current chkDrillFile type.
        /// </summary>
        /// <remarks>Use this property to access the shared instance of chkDrillFile within the current
        /// thread. The instance is created on demand and is reused for subsequent accesses within the same
        /// thread.</remarks>
        public chkDrillFile chkDrillFile
        {
            [DebuggerHidden]
            get
            {
                m_chkDrillFile = Create__Instance__(m_chkDrillFile);
                return m_chkDrillFile;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_chkDrillFile))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_chkDrillFile);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the clsImportLayers class associated with the current thread.
        /// </summary>
        /// <remarks>Use this property to access the shared clsImportLayers instance. Each thread maintains
        /// its own separate instance.</remarks>
        public clsImportLayers clsImportLayers
        {
            [DebuggerHidden]
            get
            {
                m_clsImportLayers = Create__Instance__(m_clsImportLayers);
                return m_clsImportLayers;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_clsImportLayers))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_clsImportLayers);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmActivate form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the shared frmActivate form instance. The form is created
        /// on first access and reused for subsequent accesses within the same thread. Each thread maintains its own
        /// separate instance.</remarks>
        public frmActivate frmActivate
        {
            [DebuggerHidden]
            get
            {
                m_frmActivate = Create__Instance__(m_frmActivate);
                return m_frmActivate;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmActivate))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmActivate);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmBackupRestore form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the shared frmBackupRestore instance in a thread-safe
        /// manner. The instance is created on first access and reused for subsequent accesses within the same
        /// thread.</remarks>
        public frmBackupRestore frmBackupRestore
        {
            [DebuggerHidden]
            get
            {
                m_frmBackupRestore = Create__Instance__(m_frmBackupRestore);
                return m_frmBackupRestore;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmBackupRestore))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmBackupRestore);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmChangeXY form for the current thread context.
        /// </summary>
        /// <remarks>Use this property to access the shared frmChangeXY instance associated with the
        /// current thread. This property is useful for scenarios where thread-specific access to the form is required. If
        /// the instance does not exist for the current thread, accessing this property will create and return a new
        /// one.</remarks>
        public frmChangeXY frmChangeXY
        {
            [DebuggerHidden]
            get
            {
                m_frmChangeXY = Create__Instance__(m_frmChangeXY);
                return m_frmChangeXY;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmChangeXY))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmChangeXY);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the <see cref="frmCSVimport"/> form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the shared <see cref="frmCSVimport"/> instance associated
        /// with the current thread. If the instance does not exist for the thread, it will be created automatically when
        /// accessed.</remarks>
        public frmCSVimport frmCSVimport
        {
            [DebuggerHidden]
            get
            {
                m_frmCSVimport = Create__Instance__(m_frmCSVimport);
                return m_frmCSVimport;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmCSVimport))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmCSVimport);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmDrillBankSetup form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the shared frmDrillBankSetup instance associated with the
        /// current thread. The instance is created on first access and reused for subsequent accesses within the same
        /// thread.</remarks>
        public frmDrillBankSetup frmDrillBankSetup
        {
            [DebuggerHidden]
            get
            {
                m_frmDrillBankSetup = Create__Instance__(m_frmDrillBankSetup);
                return m_frmDrillBankSetup;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmDrillBankSetup))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmDrillBankSetup);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmDXFsetDepth form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the shared frmDXFsetDepth instance associated with the
        /// current thread. The instance is created on first access and reused for subsequent accesses within the same
        /// thread.</remarks>
        public frmDXFsetDepth frmDXFsetDepth
        {
            [DebuggerHidden]
            get
            {
                m_frmDXFsetDepth = Create__Instance__(m_frmDXFsetDepth);
                return m_frmDXFsetDepth;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmDXFsetDepth))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmDXFsetDepth);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the <see cref="frmImportLayers"/> form for the current thread.
        /// </summary>
        /// <remarks>Accessing this property ensures that a single instance of the <see
        /// cref="frmImportLayers"/> form is used per thread.</remarks>
        public frmImportLayers frmImportLayers
        {
            [DebuggerHidden]
            get
            {
                m_frmImportLayers = Create__Instance__(m_frmImportLayers);
                return m_frmImportLayers;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmImportLayers))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmImportLayers);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmlblDesiner form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the shared frmlblDesiner instance associated with the
        /// current thread. Each thread maintains its own separate instance of the form. Accessing the property
        /// creates the form if it does not already exist for the calling thread.</remarks>
        public frmlblDesiner frmlblDesiner
        {
            [DebuggerHidden]
            get
            {
                m_frmlblDesiner = Create__Instance__(m_frmlblDesiner);
                return m_frmlblDesiner;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmlblDesiner))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmlblDesiner);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmlblViewer form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the shared frmlblViewer instance associated with the
        /// current thread. Each thread maintains its own separate instance of the form. Accessing the property
        /// creates the form if it does not already exist for the calling thread.</remarks>
        public frmlblViewer frmlblViewer
        {
            [DebuggerHidden]
            get
            {
                m_frmlblViewer = Create__Instance__(m_frmlblViewer);
                return m_frmlblViewer;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmlblViewer))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmlblViewer);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the main form for the current thread.
        /// </summary>
        /// <remarks>Only one instance of the form exists per thread, and accessing the property creates the
        /// form if it does not already exist.</remarks>
        public frmMain frmMain
        {
            [DebuggerHidden]
            get
            {
                m_frmMain = Create__Instance__(m_frmMain);
                return m_frmMain;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmMain))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmMain);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the main settings form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the shared frmMainSettings instance for the current
        /// thread. All code executing in the same thread interacts with the same instance of the
        /// settings form.</remarks>
        public frmMainSettings frmMainSettings
        {
            [DebuggerHidden]
            get
            {
                m_frmMainSettings = Create__Instance__(m_frmMainSettings);
                return m_frmMainSettings;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmMainSettings))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmMainSettings);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmMaterial form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the shared frmMaterial instance associated with the
        /// current thread. Only one instance of frmMaterial exists per thread.</remarks>
        public frmMaterial frmMaterial
        {
            [DebuggerHidden]
            get
            {
                m_frmMaterial = Create__Instance__(m_frmMaterial);
                return m_frmMaterial;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmMaterial))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmMaterial);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmPartInfo form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the shared frmPartInfo form instance within the current
        /// thread. Accessing the property ensures that only one instance of the form exists per thread. Different
        /// threads each have their own separate instance.</remarks>
        public frmPartInfo frmPartInfo
        {
            [DebuggerHidden]
            get
            {
                m_frmPartInfo = Create__Instance__(m_frmPartInfo);
                return m_frmPartInfo;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmPartInfo))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmPartInfo);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmPartsList form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the form instance associated with the current thread.
        /// Accessing this property will create the form if it does not already exist for the calling thread. Each
        /// thread maintains its own separate instance of the form.</remarks>
        public frmPartsList frmPartsList
        {
            [DebuggerHidden]
            get
            {
                m_frmPartsList = Create__Instance__(m_frmPartsList);
                return m_frmPartsList;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmPartsList))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmPartsList);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmPost form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the shared frmPost instance associated with the current
        /// thread. All accesses within the same thread use the same instance. The instance is created on first
        /// access and reused for subsequent accesses within the same thread.</remarks>
        public frmPost frmPost
        {
            [DebuggerHidden]
            get
            {
                m_frmPost = Create__Instance__(m_frmPost);
                return m_frmPost;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmPost))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmPost);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmPostEdit form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the frmPostEdit instance without manually managing its
        /// creation. Each thread maintains its own separate instance of the form.</remarks>
        public frmPostEdit frmPostEdit
        {
            [DebuggerHidden]
            get
            {
                m_frmPostEdit = Create__Instance__(m_frmPostEdit);
                return m_frmPostEdit;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmPostEdit))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmPostEdit);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmScriptSettings form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the shared frmScriptSettings instance associated with the
        /// current thread. The instance is created on first access and reused for subsequent accesses within the same
        /// thread.</remarks>
        public frmScriptSettings frmScriptSettings
        {
            [DebuggerHidden]
            get
            {
                m_frmScriptSettings = Create__Instance__(m_frmScriptSettings);
                return m_frmScriptSettings;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmScriptSettings))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmScriptSettings);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmShortcuts form for the current thread.
        /// </summary>
        /// <remarks>The form is created on first access and reused for subsequent accesses within
        /// the same thread. Each thread has its own form instance.</remarks>
        public frmShortcuts frmShortcuts
        {
            [DebuggerHidden]
            get
            {
                m_frmShortcuts = Create__Instance__(m_frmShortcuts);
                return m_frmShortcuts;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmShortcuts))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmShortcuts);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmSplash form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the shared frmSplash instance associated with the
        /// current thread. The instance is created on first access and reused for subsequent accesses within the same
        /// thread. Each thread maintains its own separate instance of the form.</remarks>
        public frmSplash frmSplash
        {
            [DebuggerHidden]
            get
            {
                m_frmSplash = Create__Instance__(m_frmSplash);
                return m_frmSplash;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmSplash))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmSplash);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmToolPath form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the frmToolPath form instance without manually managing
        /// its creation. The instance is unique per thread. If the form does not exist for the current thread, it
        /// will be created automatically when accessed.</remarks>
        public frmToolPath frmToolPath
        {
            [DebuggerHidden]
            get
            {
                m_frmToolPath = Create__Instance__(m_frmToolPath);
                return m_frmToolPath;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmToolPath))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmToolPath);
            }
        }

        /// <summary>
        /// Gets the singleton instance of the frmWaste form for the current thread.
        /// </summary>
        /// <remarks>Use this property to access the shared frmWaste instance associated with the
        /// current thread. Only one instance of the form exists per thread. The instance is created on first
        /// access and reused for subsequent accesses within the same thread.</remarks>
        public frmWaste frmWaste
        {
            [DebuggerHidden]
            get
            {
                m_frmWaste = Create__Instance__(m_frmWaste);
                return m_frmWaste;
            }

            [DebuggerHidden]
            set
            {
                if (ReferenceEquals(value, m_frmWaste))
                {
                    return;
                }

                if (value is not null)
                {
                    throw new ArgumentException("Property can only be set to Nothing");
                }

                Dispose__Instance__(ref m_frmWaste);
            }
        }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [MyGroupCollection("System.Web.Services.Protocols.SoapHttpClientProtocol", "Create__Instance__", "Dispose__Instance__", "")]
    internal sealed class MyWebServices
    {
        [DebuggerHidden]
        private static T Create__Instance__<T>(T instance)
            where T : new()
        {
            if (instance == null)
            {
                return new T();
            }
            else
            {
                return instance;
            }
        }

        [DebuggerHidden]
        private void Dispose__Instance__<T>(ref T instance)
        {
            instance = default;
        }

        [DebuggerHidden]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override bool Equals(object o)
        {
            return base.Equals(RuntimeHelpers.GetObjectValue(o));
        }

        [DebuggerHidden]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        [DebuggerHidden]
        [EditorBrowsable(EditorBrowsableState.Never)]
        internal new Type GetType()
        {
            return typeof(MyWebServices);
        }

        [DebuggerHidden]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override string ToString()
        {
            return base.ToString();
        }
    }
    private static readonly ThreadSafeObjectProvider<MyWebServices> m_MyWebServicesObjectProvider = new ThreadSafeObjectProvider<MyWebServices>();

    /// <summary>
    /// Provides access to web services used by the application.
    /// </summary>
    /// <remarks>This property enables thread-safe retrieval of web service instances by ensuring that each
    /// thread receives its own instance. Use this property when multiple threads need to interact with web services
    /// without data sharing issues.</remarks>
    [HelpKeyword("My.WebServices")]
    internal static MyWebServices WebServices
    {
        [DebuggerHidden]
        get
        {
            return m_MyWebServicesObjectProvider.GetInstance;
        }
    }
}
