/*
 * Sets up the main window of a parts nesting program and restores its saved state. The constructor
 * creates the part, sheet and undo collections and reads the part spacing setting before it builds
 * the designer controls. It assigns the sheet viewer through its wrapping property, and that
 * property's setter attaches the viewer's event handlers. On Load, the form reads a program level
 * from registry values and embeds the viewer and two child forms into the split container. It then
 * restores window placement and checkbox states from the settings, and last it asks a release feed
 * whether a newer version exists. The two wrapping properties move their event handlers from the
 * old instance to the new one whenever they are assigned.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.Json;
using System.Threading.Tasks;
using System.Timers;
using System.Windows.Forms;
using IOPath = System.IO.Path;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using optimal2dx_Lib;
using PartNester4.My;

namespace PartNester4
{
    [DesignerGenerated()]
    public partial class frmMain : Form
    {
        // Undo state management
        private readonly List<UndoState> UndoHistory = new List<UndoState>();
        /// <summary>
        /// Limit that goes with UndoHistory. The readonly list is created once with the form and
        /// starts empty, so code that fills it must clear or trim it in place rather than replace
        /// it.
        /// </summary>
        private const int MaxUndoSteps = 100;

        /// <summary>
        /// Hides the backing field from the debugger's variable windows so only the wrapping
        /// property shows, and AccessedThroughProperty records which property that is.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Optimization2DX1")]
        private Cut2DX _Optimization2DX1;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("SheetViewerControl1")]
        private SheetViewerControl _SheetViewerControl1;

        /// <summary>
        /// Created in the constructor and used in Load to turn the stored user name and key into
        /// modMisc.ProgramLevel.
        /// </summary>
        public clsKeyGen myKeyGen;

        public clsSheets Materials;

        public clsSheets usedMaterials;

        private string NestingMaterialKey;

        public List<clsParts> Parts;

        public clsSaw SawCut;

        /// <summary>
        /// Both stacks hold whole List&lt;clsParts&gt; snapshots and start empty in the
        /// constructor. A pushed list must be a separate list object, because a pushed reference to
        /// a live list would change along with later edits.
        /// </summary>
        private Stack<List<clsParts>> Undo;

        private Stack<List<clsParts>> UndoWaste;

        public List<clsParts> Waste;

        private List<lstShape> lstShapes;

        private clsTrig trig;

        private List<clsXYZ> DisplaySegments;

        private Guid ClickedPartID;

        /// <summary>
        /// Set to 0 in the constructor before any nesting run.
        /// </summary>
        private int NestProgress;

        public clsParts ClickPart;

        private Point ViewerMouseXY;

        /// <summary>
        /// Starts false in the constructor.
        /// </summary>
        private bool SafeGetDepth;

        /// <summary>
        /// Read once in the constructor from the Nesting/Part_Spacing setting, giving 0.5 when the
        /// setting is absent.
        /// </summary>
        private double BladWidth;

        private double dragStartMouseX;

        private double dragStartMouseY;

        private double dragStartPartX;

        private double dragStartPartY;

        private double DistanceX;

        private double DistanceY;

        private IContainer components;

        // Required by the Windows Form Designer
        [field: AccessedThroughProperty("SplitContainer1")]
        private SplitContainer _SplitContainer1;
        /// <summary>
        /// Each designer field carries the name of the property it is reached through, the same
        /// pattern the two hand-written wrapping properties below follow.
        /// </summary>
        [field: AccessedThroughProperty("cboMaterial")]
        private ComboBox _cboMaterial;
        [field: AccessedThroughProperty("chkShowInfo")]
        private CheckBox _chkShowInfo;
        [field: AccessedThroughProperty("chkShowToolPath")]
        private CheckBox _chkShowToolPath;
        [field: AccessedThroughProperty("trkSheet")]
        private TrackBar _trkSheet;
        [field: AccessedThroughProperty("MenuStrip1")]
        private MenuStrip _MenuStrip1;
        [field: AccessedThroughProperty("FileToolStripMenuItem")]
        private ToolStripMenuItem _FileToolStripMenuItem;
        [field: AccessedThroughProperty("ToolStrip1")]
        private ToolStrip _ToolStrip1;
        [field: AccessedThroughProperty("tsbtnNest")]
        private ToolStripButton _tsbtnNest;
        [field: AccessedThroughProperty("lblSheetInfo")]
        private Label _lblSheetInfo;
        [field: AccessedThroughProperty("SaveToolStripMenuItem")]
        private ToolStripMenuItem _SaveToolStripMenuItem;
        [field: AccessedThroughProperty("OpenToolStripMenuItem")]
        private ToolStripMenuItem _OpenToolStripMenuItem;
        [field: AccessedThroughProperty("tsbtnSettings")]
        private ToolStripButton _tsbtnSettings;
        [field: AccessedThroughProperty("tsbtnMaterial")]
        private ToolStripButton _tsbtnMaterial;
        [field: AccessedThroughProperty("StatusStrip1")]
        private StatusStrip _StatusStrip1;
        [field: AccessedThroughProperty("stXY")]
        private ToolStripStatusLabel _stXY;
        [field: AccessedThroughProperty("conMenuSheet")]
        private ContextMenuStrip _conMenuSheet;
        [field: AccessedThroughProperty("CSDeletPart")]
        private ToolStripMenuItem _CSDeletPart;
        [field: AccessedThroughProperty("ToolStripDrawing")]
        private ToolStrip _ToolStripDrawing;
        [field: AccessedThroughProperty("tsbRectangle")]
        private ToolStripButton _tsbRectangle;
        [field: AccessedThroughProperty("ToolStripButton1")]
        private ToolStripButton _ToolStripButton1;
        [field: AccessedThroughProperty("tsbPolyLine")]
        private ToolStripButton _tsbPolyLine;
        [field: AccessedThroughProperty("tsbLine")]
        private ToolStripButton _tsbLine;
        [field: AccessedThroughProperty("tsbArc")]
        private ToolStripButton _tsbArc;
        [field: AccessedThroughProperty("HelpToolStripMenuItem")]
        private ToolStripMenuItem _HelpToolStripMenuItem;
        [field: AccessedThroughProperty("tsbMove")]
        private ToolStripButton _tsbMove;
        [field: AccessedThroughProperty("tsbDistance")]
        private ToolStripButton _tsbDistance;
        [field: AccessedThroughProperty("CopyPartToolStripMenuItem")]
        private ToolStripMenuItem _CopyPartToolStripMenuItem;
        [field: AccessedThroughProperty("SettingsToolStripMenuItem")]
        private ToolStripMenuItem _SettingsToolStripMenuItem;
        [field: AccessedThroughProperty("SettingsToolStripMenuItem1")]
        private ToolStripMenuItem _SettingsToolStripMenuItem1;
        [field: AccessedThroughProperty("ScriptSettingsToolStripMenuItem")]
        private ToolStripMenuItem _ScriptSettingsToolStripMenuItem;
        [field: AccessedThroughProperty("ToolStripMenuItem1")]
        private ToolStripMenuItem _ToolStripMenuItem1;
        [field: AccessedThroughProperty("AboutToolStripMenuItem")]
        private ToolStripMenuItem _AboutToolStripMenuItem;
        [field: AccessedThroughProperty("AbiutToolStripMenuItem")]
        private ToolStripMenuItem _AbiutToolStripMenuItem;
        [field: AccessedThroughProperty("NewToolStripMenuItem")]
        private ToolStripMenuItem _NewToolStripMenuItem;
        [field: AccessedThroughProperty("ToolsToolStripMenuItem")]
        private ToolStripMenuItem _ToolsToolStripMenuItem;
        [field: AccessedThroughProperty("AddShhetToolStripMenuItem")]
        private ToolStripMenuItem _AddShhetToolStripMenuItem;
        [field: AccessedThroughProperty("ExitToolStripMenuItem")]
        private ToolStripMenuItem _ExitToolStripMenuItem;
        [field: AccessedThroughProperty("MovePartToolStripMenuItem")]
        private ToolStripMenuItem _MovePartToolStripMenuItem;
        [field: AccessedThroughProperty("CopyToVectricToolStripMenuItem")]
        private ToolStripMenuItem _CopyToVectricToolStripMenuItem;
        [field: AccessedThroughProperty("tsbCopy")]
        private ToolStripButton _tsbCopy;
        [field: AccessedThroughProperty("txtMaterialThickness")]
        private TextBox _txtMaterialThickness;
        [field: AccessedThroughProperty("RotatePartToolStripMenuItem")]
        private ToolStripMenuItem _RotatePartToolStripMenuItem;
        [field: AccessedThroughProperty("ViewPartsListToolStripMenuItem")]
        private ToolStripMenuItem _ViewPartsListToolStripMenuItem;
        [field: AccessedThroughProperty("tsbMirror")]
        private ToolStripButton _tsbMirror;
        [field: AccessedThroughProperty("ChangeSidesToolStripMenuItem")]
        private ToolStripMenuItem _ChangeSidesToolStripMenuItem;
        [field: AccessedThroughProperty("ImportToolStripMenuItem")]
        private ToolStripMenuItem _ImportToolStripMenuItem;
        [field: AccessedThroughProperty("DXFToolStripMenuItem")]
        private ToolStripMenuItem _DXFToolStripMenuItem;
        [field: AccessedThroughProperty("ToolStripMenuItem2")]
        private ToolStripMenuItem _ToolStripMenuItem2;
        [field: AccessedThroughProperty("tsmExport")]
        private ToolStripMenuItem _tsmExport;
        [field: AccessedThroughProperty("tsmExportDXF")]
        private ToolStripMenuItem _tsmExportDXF;
        [field: AccessedThroughProperty("tsmSaveAs")]
        private ToolStripMenuItem _tsmSaveAs;
        [field: AccessedThroughProperty("OpenCSVToolStripMenuItem1")]
        private ToolStripMenuItem _OpenCSVToolStripMenuItem1;
        [field: AccessedThroughProperty("tsUpdate")]
        private ToolStripMenuItem _tsUpdate;

        /// <summary>
        /// Assigning a new engine first removes the three handlers from the old instance and then
        /// adds them to the new one. The old engine therefore stops calling into the form, and
        /// reassigning the same instance still leaves exactly one subscription. Assigning null only
        /// detaches.
        /// </summary>
        private Cut2DX Optimization2DX1
        {
            get
            {
                return _Optimization2DX1;
            }

            // On an instance member, Synchronized locks the form object, so two threads cannot
            // interleave the detach and attach steps.
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Optimization2DX1 is not null)
                {
                    _Optimization2DX1.OnFinish -= Optimization2DX1_OnFinish;
                    _Optimization2DX1.OnProgress -= Optimization2DX1_OnProgress;
                    _Optimization2DX1.OnAfterManualArrange -= Optimization2DX1_OnAfterManualArrange;
                }

                _Optimization2DX1 = value;
                if (_Optimization2DX1 is not null)
                {
                    _Optimization2DX1.OnFinish += Optimization2DX1_OnFinish;
                    _Optimization2DX1.OnProgress += Optimization2DX1_OnProgress;
                    _Optimization2DX1.OnAfterManualArrange += Optimization2DX1_OnAfterManualArrange;
                }
            }
        }

        public virtual SheetViewerControl SheetViewerControl1
        {
            get
            {
                return _SheetViewerControl1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {

                // Each delegate is built once before both loops. Delegate removal matches on
                // target and method, so these remove the handlers that an earlier assignment
                // added.
                SheetViewerControl.MoveCompletedEventHandler moveCompletedHandler = SheetViewerControl1_MoveCompleted;
                KeyEventHandler keyDownHandler = SheetViewerControl1_KeyDown;
                SheetViewerControl.MouseWorldPositionChangedEventHandler mouseWorldPositionChangedHandler = SheetViewerControl1_MouseWorldPositionChanged;
                SheetViewerControl.MouseWorldPositionClickedEventHandler mouseWorldPositionClickedHandler = SheetViewerControl1_MouseWorldPositionClicked;
                MouseEventHandler mouseDownHandler = SheetViewerControl1_MouseDown;
                SheetViewerControl.MeasureCompletedEventHandler measureCompletedHandler = SheetViewerControl1_MeasureCompleted;
                MouseEventHandler mouseWheelHandler = SheetViewerControl1_MouseWheel;
                EventHandler imeModeChangedHandler = SheetViewerControl1_ImeModeChanged;
                // The current field is copied before it is overwritten so the old viewer can still
                // be detached.
                SheetViewerControl _SheetViewerControl = _SheetViewerControl1;
                if (_SheetViewerControl is not null)
                {
                    _SheetViewerControl.MoveCompleted -= moveCompletedHandler;
                    _SheetViewerControl.KeyDown -= keyDownHandler;
                    _SheetViewerControl.MouseWorldPositionChanged -= mouseWorldPositionChangedHandler;
                    _SheetViewerControl.MouseWorldPositionClicked -= mouseWorldPositionClickedHandler;
                    _SheetViewerControl.MouseDown -= mouseDownHandler;
                    _SheetViewerControl.MeasureCompleted -= measureCompletedHandler;
                    _SheetViewerControl.MouseWheel -= mouseWheelHandler;
                    _SheetViewerControl.ImeModeChanged -= imeModeChangedHandler;
                }

                // The local is reloaded after the field changes, so the attach loop targets the
                // newly assigned viewer and not the old one.
                _SheetViewerControl1 = value;
                _SheetViewerControl = _SheetViewerControl1;
                if (_SheetViewerControl is not null)
                {
                    _SheetViewerControl.MoveCompleted += moveCompletedHandler;
                    _SheetViewerControl.KeyDown += keyDownHandler;
                    _SheetViewerControl.MouseWorldPositionChanged += mouseWorldPositionChangedHandler;
                    _SheetViewerControl.MouseWorldPositionClicked += mouseWorldPositionClickedHandler;
                    _SheetViewerControl.MouseDown += mouseDownHandler;
                    _SheetViewerControl.MeasureCompleted += measureCompletedHandler;
                    _SheetViewerControl.MouseWheel += mouseWheelHandler;
                    _SheetViewerControl.ImeModeChanged += imeModeChangedHandler;
                }
            }
        }

        /// <summary>
        /// Form events are hooked first. Assigning SheetViewerControl1 through the property rather
        /// than the field is what wires the eight viewer events, and all collections are created
        /// before InitializeComponent so designer-triggered handlers find them non-null.
        /// </summary>
        public frmMain()
        {
            Load += frmMain_Load;
            Resize += frmMain_Resize;
            KeyDown += frmMain_KeyDown;
            Shown += frmMain_Shown;
            Closing += frmMain_Closing;
            FormClosed += frmMain_FormClosed;
            MouseLeave += frmMain_MouseLeave;
            SheetViewerControl1 = new SheetViewerControl();
            myKeyGen = new clsKeyGen();
            Materials = new clsSheets();
            usedMaterials = new clsSheets();
            Parts = new List<clsParts>();
            SawCut = new clsSaw();
            Undo = new Stack<List<clsParts>>();
            UndoWaste = new Stack<List<clsParts>>();
            Waste = new List<clsParts>();
            lstShapes = new List<lstShape>();
            trig = new clsTrig();
            NestProgress = 0;
            ClickPart = new clsParts();
            SafeGetDepth = false;
            BladWidth = Conversions.ToDouble(modMyini.XMLReadSetting("Nesting", "Part_Spacing", ".5", ""));

            // Runs last, after every field above has a value.
            InitializeComponent();
        }

        private void frmMain_Load(object sender, EventArgs e)
        {
            // Check for updates BEFORE initializing main form
            UpdateCheck();

            modMisc.SetGlobal();
            // Both values fall back to "Free" when the key or value is absent, so a machine with
            // no stored licence still gets a program level.
            var regUser = Conversions.ToString(MyProject.Computer.Registry.GetValue(@"HKEY_CURRENT_USER\Software\PN", "User_Name", "Free"));
            var regKey = Conversions.ToString(MyProject.Computer.Registry.GetValue(@"HKEY_CURRENT_USER\Software\PN", "User_Key", "Free"));

            // Windows Forms will now see it as Control
            SheetViewerControl1.Dock = DockStyle.Fill;
            // The viewer is created in code, not by the designer, so it is added to Panel1 here,
            // and Dock Fill makes it fill that panel.
            SplitContainer1.Panel1.Controls.Add(SheetViewerControl1);
            SheetViewerControl1.BackColor = Color.White;
            // Right-clicking anywhere on the viewer opens the sheet context menu.
            SheetViewerControl1.ContextMenuStrip = conMenuSheet;

            // The level comes from the key, the user name and the desktop edition name together.
            modMisc.ProgramLevel = myKeyGen.GetProgramElevel(regKey,
                regUser,
                Conversions.ToString(EDITION.DESKTOP_EDITION));
            BuildMaterial();
            myResize();
            // A Form must have TopLevel set to false before it can be added to another control's
            // Controls collection; adding a top-level form throws. The tool path form is shown
            // now, while the part info form is added but left hidden.
            MyProject.Forms.frmToolPath.TopLevel = false;
            MyProject.Forms.frmToolPath.TopMost = true;
            MyProject.Forms.frmToolPath.Visible = true;
            SplitContainer1.Panel2.Controls.Add(MyProject.Forms.frmToolPath);
            MyProject.Forms.frmPartInfo.TopLevel = false;
            MyProject.Forms.frmPartInfo.TopMost = true;
            SplitContainer1.Panel2.Controls.Add(MyProject.Forms.frmPartInfo);
            // The slider and the part info sheet spinner both start with a maximum of 1, so the
            // two agree before any sheets exist.
            trkSheet.Maximum = 1;
            MyProject.Forms.frmPartInfo.UpDownSheetNumber.Maximum = 1M;
            // Lines up the drawing toolbar with the main toolbar and puts the thickness box on the
            // same row as the material combo.
            ToolStripDrawing.Top = ToolStrip1.Top;
            txtMaterialThickness.Text = Conversions.ToString(modMisc.mySettings.Nesting.SheetZ);
            txtMaterialThickness.Top = cboMaterial.Top;
            setSheetViewer();
            // Runs after the controls are built and docked, because it sets the form bounds and
            // the two checkboxes that must already exist.
            LoadPlacements(); // Load placement AFTER full form/control init
            // This is async void, so Load returns at its first await and the window finishes
            // showing while the request runs.
            CheckForUpdate();
        }

        /// <summary>
        /// Fetches the latest release JSON, reads the tag, the notes and the download assets, and
        /// compares the tag with the fixed current version. If the release is newer, it asks the
        /// user whether to open a page or install. Every exception in this path is caught and
        /// dropped, so a network, JSON or version-parse failure shows nothing.
        /// </summary>
        public async void CheckForUpdate()
        {
            try
            {
                using HttpClient client = new HttpClient();
                // Every request from this client carries this User-Agent string.
                client.DefaultRequestHeaders.UserAgent.ParseAdd("PINester4Updater/1.0 (+https://github.com/example-owner/nesting-app)");

                // The release feed comes from the settings (Update/ReleaseUrl) when they name one.
                var apiUrl = modMyini.XMLReadSetting("Update", "ReleaseUrl", "https://api.github.com/repos/example-owner/nesting-app/releases/latest");
                // Throws HttpRequestException on a non-success status, which the catch below
                // absorbs.
                var response = await client.GetStringAsync(apiUrl);

                var json = JsonDocument.Parse(response);
                var root = json.RootElement;

                // Leading "v" or "V" is stripped so the tag parses as a version, for example
                // "v1.15.0" becomes "1.15.0".
                string latestVersion = root.GetProperty("tag_name").GetString().TrimStart('v', 'V');
                string releaseNotes = root.GetProperty("body").GetString();
                string asset = null;

                // The first asset whose name ends in .exe, in any letter case, is chosen, and any
                // later ones are ignored.
                foreach (var a in root.GetProperty("assets").EnumerateArray())
                {
                    var name = a.GetProperty("name").GetString();
                    if (name.EndsWith(".exe", StringComparison.OrdinalIgnoreCase))
                    {
                        asset = a.GetProperty("browser_download_url").GetString();
                        break;
                    }
                }

                // If no asset found, fallback to release page
                string downloadUrl = asset ?? root.GetProperty("html_url").GetString();

                // Current app version
                Version current = new Version("1.14.240.71");
                Version latest = new Version(latestVersion);

                // An equal or older release shows no message at all.
                if (latest > current)
                {
                    var info = $"A new version ({latestVersion}) is available!\n\n{releaseNotes}\n\n";

                    if (!downloadUrl.EndsWith(".exe"))
                    {
                        if (MessageBox.Show(info + "Go to download page?", "Update Available",
                            MessageBoxButtons.YesNo, MessageBoxIcon.Information) == DialogResult.Yes)
                        {
                            // UseShellExecute must be true to open a URL with the default browser;
                            // with it false, Process.Start treats the text as an executable path.
                            Process.Start(new ProcessStartInfo(downloadUrl) { UseShellExecute = true });
                        }
                    }
                    else
                    {
                        if (MessageBox.Show(info + "Do you want to download and install the update now?",
                            "Update Available", MessageBoxButtons.YesNo, MessageBoxIcon.Information) == DialogResult.Yes)
                        {
                            DownloadAndRunInstaller(downloadUrl);
                        }
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Downloads the whole installer into memory and writes it to a fixed name in the temp
        /// folder. It then starts the installer with an elevation request and closes the
        /// application. Any failure is reported in a message box and the application keeps running.
        /// </summary>
        private async void DownloadAndRunInstaller(string url)
        {
            try
            {
                string tempPath = IOPath.Combine(IOPath.GetTempPath(), "PINester_Update.exe");

                using (var http = new HttpClient())
                {
                    var data = await http.GetByteArrayAsync(url);
                    // Overwrites any file left at that path by an earlier download.
                    File.WriteAllBytes(tempPath, data);
                }

                // The "runas" verb together with UseShellExecute asks Windows for administrator
                // rights. If the user declines the prompt, Process.Start throws and the catch
                // reports it.
                var psi = new ProcessStartInfo
                {
                    FileName = tempPath,
                    UseShellExecute = true,        // run it normally
                    Verb = "runas",                // request admin elevation
                    WindowStyle = ProcessWindowStyle.Normal
                };

                // Application.Exit runs only after Process.Start returns without throwing.
                Process.Start(psi);

                // Exit current app so installer can overwrite files
                Application.Exit();
            }
            catch (Exception ex)
            {
                // Both download and launch errors end here with their message text.
                MessageBox.Show("Download or install failed:\n" + ex.Message);
            }
        }

        // ========================================================================
        //                          PLACEMENT LOAD/SAVE
        // ========================================================================
        private void LoadPlacements()
        {
            // Load values safely from modMyini
            int top = checked((int)Math.Round(Conversion.Val(modMyini.XMLReadSetting("Placments", Name + "_Top", "0", ""))));
            // Conversion.Val reads the leading numeric part of the text and gives 0 when there is
            // none, for example "abc" gives 0. The checked cast throws OverflowException if the
            // rounded value falls outside the int range.
            int left = checked((int)Math.Round(Conversion.Val(modMyini.XMLReadSetting("Placments", Name + "_Left", "0", ""))));
            // Width and height default to 300. The bounds below raise them to the form's minimum
            // size, so a saved width of 250 with a minimum width of 400 becomes 400.
            int width = checked((int)Math.Round(Conversion.Val(modMyini.XMLReadSetting("Placments", Name + "_Width", "300", ""))));
            int height = checked((int)Math.Round(Conversion.Val(modMyini.XMLReadSetting("Placments", Name + "_Height", "300", ""))));
            // The stored integer is cast to FormWindowState, where 0 means Normal, 1 means
            // Minimized and 2 means Maximized.
            int windowState = checked((int)Math.Round(Conversion.Val(modMyini.XMLReadSetting("Placments", Name + "_State", "0", ""))));

            // Apply bounds safely using Form properties
            this.Bounds = new Rectangle(left, top, Math.Max(width, this.MinimumSize.Width),
                                        Math.Max(height, this.MinimumSize.Height));

            // Normalize minimized state
            FormWindowState desiredState = (FormWindowState)windowState;
            // A saved Minimized state is restored as Normal so the window does not reopen
            // collapsed into the taskbar.
            if (desiredState == FormWindowState.Minimized)
                desiredState = FormWindowState.Normal;

            // Check if the form is on a visible screen
            if (!modMisc.IsOnScreen(this))
                WindowState = FormWindowState.Maximized;
            else
                WindowState = desiredState;

            // Load checkbox states
            chkShowToolPath.Checked = Conversions.ToBoolean(
                modMyini.XMLReadSetting("Placments", Name + "_chkShowToolPath", Conversions.ToString(chkShowToolPath.Checked), ""));

            // Each checkbox's current designer state serves as the default, so a missing key
            // leaves it unchanged. The stored text must be "True" or "False", or a number, for
            // Conversions.ToBoolean to accept it.
            chkShowInfo.Checked = Conversions.ToBoolean(
                modMyini.XMLReadSetting("Placments", Name + "_chkShowInfo", Conversions.ToString(chkShowInfo.Checked), ""));
        }
    }
}
