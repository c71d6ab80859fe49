/*
 * Sets up the tool-path form's state. The constructor hooks the Load and Resize handlers and
 * creates the helper objects and the empty dictionaries and list. It then reads tool-path settings
 * by key from the ToolPath section, and only after that does InitializeComponent run. Home and
 * safe positions and the single-file flag are kept as raw strings, while the other settings are
 * converted to bool, double or int on the spot. Dispose releases the component container first and
 * then the base form.
 */
using System.Collections.Generic;
using System.Collections.Immutable;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using NetTopologySuite.Geometries;
using PartNester4.My;

namespace PartNester4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmToolPath : Form
    {
        public frmToolPath()
        {
            // Attaching handlers before the controls exist works for Load, because Load is raised
            // only when the form is first shown, which is after construction.
            Load += frmToolPath_Load;
            Resize += frmToolPath_Resize;
            trig = new clsTrig();
            LayerTemps = new Dictionary<string, clsLayerTemp>();
            usedTools = new Dictionary<string, clsLayerTemp>();
            NCfileTC = new List<string>();
            post = new clsPost();

            Scale2 = 1.0d;

            // Each read passes the ToolPath section, a key and a literal fallback text. The home
            // and safe values stay strings, so safeZ's fallback is the text ".26", not a number.
            _homeX = modMyini.XMLReadSetting("ToolPath", "homeX", "0.0");
            _homeY = modMyini.XMLReadSetting("ToolPath", "homeY", "0.0");
            _homeZ = modMyini.XMLReadSetting("ToolPath", "homeZ", "1.5");
            _safeZ = modMyini.XMLReadSetting("ToolPath", "safeZ", ".26");
            // Conversions.ToBoolean accepts text such as "True". A stored value it cannot parse
            // throws InvalidCastException here, and the form is never created.
            _ZZero = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "Zero_Z", "True"));
            OnionThickness = Conversions.ToDouble(modMyini.XMLReadSetting("ToolPath", "Onion_Skin", "0.03"));
            OnionSquare = Conversions.ToDouble(modMyini.XMLReadSetting("ToolPath", "Onion_Area", "400"));
            // Unlike Zero_Z, this flag is kept as the text "True" rather than converted, so any
            // code reading it has to compare strings.
            NoToolChanger = modMyini.XMLReadSetting("ToolPath", "Single_File", "True");
            fileMask = modMyini.XMLReadSetting("ToolPath", "FileName", "Sheet_[sheetNo]_[FileName]_[Material]");
            // The fallback 2 is turned into the text "2" for the read and then parsed back to an
            // int.
            flipOpt = Conversions.ToInteger(modMyini.XMLReadSetting("ToolPath", "FlipOption", Conversions.ToString(2)));
            TrimAmount = 0.0d;
            wrkLayerName = "";
            wrkMaterialKey = "";
            wrkSheetno = 1;
            // wrkPart gets a fresh object rather than null, so it is non-null before any part is
            // assigned.
            wrkPart = new clsParts();
            wrkIsOnion = false;
            wrkBitAllow = 0.0d;
            wrkCalulateOnly = true;
            cntOnion = 0;
            PreTool = 0;
            // cboLayers and converter are created before InitializeComponent, so both already
            // exist while it runs.
            cboLayers = new CustomCheckedListBox();
            converter = new clsArcToLinesConverter();
            InitializeComponent();
        }

        // Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // components stays null when nothing was added to a container, hence the check.
                // The finally makes base.Dispose run even if disposing the container throws.
                if (disposing && components is object)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        private System.ComponentModel.IContainer components;

        private clsTrig trig;
        public Dictionary<string, clsLayerTemp> LayerTemps;
        public Dictionary<string, clsLayerTemp> usedTools;
        /// <summary>
        /// ScriptToRun, NCfile, WhatSide, hasSide2 and selectedIndex are not set in the
        /// constructor, so they start at null, 0 or false.
        /// </summary>
        private string ScriptToRun;
        public string NCfile;
        public List<string> NCfileTC;

        public clsPost post;
        private double Scale2;
        private string _homeX;
        private string _homeY;
        private string _homeZ;
        private string _safeZ;
        private bool _ZZero;
        private double OnionThickness;
        private double OnionSquare;

        private string NoToolChanger;

        private string fileMask;
        private int flipOpt;

        private int WhatSide;
        private bool hasSide2;

        private double TrimAmount;

        private string wrkLayerName;
        private string wrkMaterialKey;
        private int wrkSheetno;
        private clsParts wrkPart;
        private bool wrkIsOnion;
        private double wrkBitAllow;
        private bool wrkCalulateOnly;
        private int cntOnion;
        private int PreTool;

        public CustomCheckedListBox cboLayers;

        private clsArcToLinesConverter converter;
        private int selectedIndex;

        /// <summary>
        /// None of these control fields is assigned in the constructor, so each stays null until
        /// InitializeComponent or other code sets it.
        /// </summary>
        private System.Windows.Forms.Button _btncalculateToolPaths;
        private System.Windows.Forms.Panel _Panel1;
        private System.Windows.Forms.Button _btnCalculate;
        private System.Windows.Forms.GroupBox _grpLayers;
        private System.Windows.Forms.GroupBox _GroupBox1;
        private System.Windows.Forms.TextBox _txtToolNumber;
        private System.Windows.Forms.Label _Label5;
        private System.Windows.Forms.TextBox _txtStepOver;
        private System.Windows.Forms.Label _Label4;
        private System.Windows.Forms.TextBox _txtDepthPerPass;
        private System.Windows.Forms.Label _Label3;
        private System.Windows.Forms.TextBox _txtToolDiameter;
        private System.Windows.Forms.Label _Label2;
        private System.Windows.Forms.ComboBox _txtToolName;
        private System.Windows.Forms.Label _Label1;
        private System.Windows.Forms.TextBox _txtLeadIn;
        private System.Windows.Forms.Label _Label7;
        private System.Windows.Forms.TextBox _txtRampDist;
        private System.Windows.Forms.Label _Label6;
        private System.Windows.Forms.TextBox _txtAllowance;
        private System.Windows.Forms.Label _Label13;
        private System.Windows.Forms.TextBox _txtVbit;
        private System.Windows.Forms.Label _Label12;
        private System.Windows.Forms.TextBox _txtAddToDepth;
        private System.Windows.Forms.Label _Label11;
        private System.Windows.Forms.TextBox _txtFeedPlunge;
        private System.Windows.Forms.Label _Label10;
        private System.Windows.Forms.TextBox _txtFeedXY;
        private System.Windows.Forms.Label _Label9;
        private System.Windows.Forms.TextBox _txtRPM;
        private System.Windows.Forms.Label _Label8;
        private System.Windows.Forms.GroupBox _GroupBox2;
        private System.Windows.Forms.CheckBox _chkPocket;
        private System.Windows.Forms.RadioButton _optDrillBank;
        private System.Windows.Forms.RadioButton _optDrill;
        private System.Windows.Forms.RadioButton _optOnLine;
        private System.Windows.Forms.RadioButton _optInside;
        private System.Windows.Forms.RadioButton _optOutSide;
        private System.Windows.Forms.CheckBox _chkOnionSkin;
        private System.Windows.Forms.GroupBox _Direction;
        private System.Windows.Forms.RadioButton _optConventional;
        private System.Windows.Forms.RadioButton _optClimb;
        private System.Windows.Forms.Button _btnSaveTemplate;
        private System.Windows.Forms.GroupBox _GroupBox3;
        private System.Windows.Forms.ComboBox _cboPost;
        private System.Windows.Forms.TextBox _txtCutOrder;
        private System.Windows.Forms.Label _Label14;
        private System.Windows.Forms.Button _btnClear;
    }
}
