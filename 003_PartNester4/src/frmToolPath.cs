using System.Collections.Generic;
using System.Collections.Immutable;
using System.Windows.Forms;
using MessagingToolkit.Barcode;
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
            Load += frmToolPath_Load;
            Resize += frmToolPath_Resize;
            // Settings are read once here, so edits saved while the form is open take effect only
            // in a new instance.
            trig = new clsTrig();
            LayerTemps = new Dictionary<string, clsLayerTemp>();
            usedTools = new Dictionary<string, clsLayerTemp>();
            NCfileTC = new List<string>();
            post = new clsPost();

            Scale2 = 1.0d;

            // Home and safe heights stay as the raw setting strings; they are not parsed to
            // numbers here, so a malformed saved value is not caught at this point.
            _homeX = modMyini.XMLReadSetting("ToolPath", "homeX", "0.0");
            _homeY = modMyini.XMLReadSetting("ToolPath", "homeY", "0.0");
            _homeZ = modMyini.XMLReadSetting("ToolPath", "homeZ", "1.5");
            _safeZ = modMyini.XMLReadSetting("ToolPath", "safeZ", ".26");
            _ZZero = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "Zero_Z", "True"));
            // Onion skin thickness defaults to 0.03 and the onion area threshold to 400, both in
            // whatever units the saved settings use.
            OnionThickness = Conversions.ToDouble(modMyini.XMLReadSetting("ToolPath", "Onion_Skin", "0.03"));
            OnionSquare = Conversions.ToDouble(modMyini.XMLReadSetting("ToolPath", "Onion_Area", "400"));
            // This flag is kept as the setting string ("True" by default) rather than converted to
            // a bool.
            NoToolChanger = modMyini.XMLReadSetting("ToolPath", "Single_File", "True");
            // The bracketed tokens such as [sheetNo] are placeholders in the file name mask, which
            // defaults to "Sheet_[sheetNo]_[FileName]_[Material]".
            fileMask = modMyini.XMLReadSetting("ToolPath", "FileName", "Sheet_[sheetNo]_[FileName]_[Material]");
            // The default flip option is passed as the string "2" because the settings reader
            // takes and returns strings.
            flipOpt = Conversions.ToInteger(modMyini.XMLReadSetting("ToolPath", "FlipOption", Conversions.ToString(2)));
            TrimAmount = 0.0d;
            wrkLayerName = "";
            wrkMaterialKey = "";
            // Sheet numbering for the working state starts at 1, not 0.
            wrkSheetno = 1;
            wrkPart = new clsParts();
            wrkIsOnion = false;
            wrkBitAllow = 0.0d;
            // The working state starts in calculate-only mode, with no layer, material or part
            // chosen and the onion count and previous tool at zero.
            wrkCalulateOnly = true;
            cntOnion = 0;
            PreTool = 0;
            // cboLayers is created before InitializeComponent, so the designer code can place and
            // configure this same instance.
            cboLayers = new CustomCheckedListBox();
            converter = new clsArcToLinesConverter();
            // InitializeComponent runs last, after every field it or the Load and Resize handlers
            // might touch has been given a value.
            InitializeComponent();
        }

        // Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // The component list is disposed only on an explicit dispose, not during
                // finalization; base.Dispose runs in finally so the form's own resources are
                // released even if this throws.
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
        /// <summary>
        /// Both dictionaries are keyed by string and start empty in the constructor.
        /// </summary>
        public Dictionary<string, clsLayerTemp> LayerTemps;
        public Dictionary<string, clsLayerTemp> usedTools;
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

        internal System.Windows.Forms.Button btncalculateToolPaths;
        internal System.Windows.Forms.Panel Panel1;
        internal System.Windows.Forms.Button btnCalculate;
        internal System.Windows.Forms.GroupBox grpLayers;
        internal System.Windows.Forms.GroupBox GroupBox1;
        internal System.Windows.Forms.TextBox txtToolNumber;
        internal System.Windows.Forms.Label Label5;
        internal System.Windows.Forms.TextBox txtStepOver;
        internal System.Windows.Forms.Label Label4;
        internal System.Windows.Forms.TextBox txtDepthPerPass;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.TextBox txtToolDiameter;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.ComboBox txtToolName;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.TextBox txtLeadIn;
        internal System.Windows.Forms.Label Label7;
        internal System.Windows.Forms.TextBox txtRampDist;
        internal System.Windows.Forms.Label Label6;
        internal System.Windows.Forms.TextBox txtAllowance;
        internal System.Windows.Forms.Label Label13;
        internal System.Windows.Forms.TextBox txtVbit;
        internal System.Windows.Forms.Label Label12;
        internal System.Windows.Forms.TextBox txtAddToDepth;
        internal System.Windows.Forms.Label Label11;
        internal System.Windows.Forms.TextBox txtFeedPlunge;
        internal System.Windows.Forms.Label Label10;
        internal System.Windows.Forms.TextBox txtFeedXY;
        internal System.Windows.Forms.Label Label9;
        internal System.Windows.Forms.TextBox txtRPM;
        internal System.Windows.Forms.Label Label8;
        internal System.Windows.Forms.GroupBox GroupBox2;
        internal System.Windows.Forms.CheckBox chkPocket;
        internal System.Windows.Forms.RadioButton optDrillBank;
        internal System.Windows.Forms.RadioButton optDrill;
        internal System.Windows.Forms.RadioButton optOnLine;
        internal System.Windows.Forms.RadioButton optInside;
        internal System.Windows.Forms.RadioButton optOutSide;
        internal System.Windows.Forms.CheckBox chkOnionSkin;
        internal System.Windows.Forms.GroupBox Direction;
        internal System.Windows.Forms.RadioButton optConventional;
        internal System.Windows.Forms.RadioButton optClimb;
        internal System.Windows.Forms.Button btnSaveTemplate;
        internal System.Windows.Forms.GroupBox GroupBox3;
        internal System.Windows.Forms.ComboBox cboPost;
        internal System.Windows.Forms.TextBox txtCutOrder;
        internal System.Windows.Forms.Label Label14;
        internal System.Windows.Forms.Button btnClear;
    }
}
