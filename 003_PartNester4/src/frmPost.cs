/*
 * Edits one post-processor definition at a time and saves it back. On load, it fills the post,
 * drill and script combos from the "post" folder under modMyini.PostFolder (.pos, .xml and .csx
 * files), and the label combo from its "LabelTemplates" folder. Picking a post name loads a
 * clsPost into the text boxes and reselects its drill, script and label entries. Save builds a
 * fresh clsPost from the same fields and stores it under the name typed or chosen in cboPostName.
 * A shared context menu inserts placeholder tokens into TB, the text box last pressed with the
 * mouse.
 */
using System;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using PartNester4.My;

namespace PartNester4;

public partial class frmPost : Form
{
	/// <summary>
	/// Each control field is reached only through its property below; for controls whose events
	/// this form handles, the property setter also moves the handler to the new control.
	/// </summary>
	[AccessedThroughProperty("gpPost")]
	private GroupBox _gpPost;

	[AccessedThroughProperty("cboScript")]
	private ComboBox _cboScript;

	[AccessedThroughProperty("Label1")]
	private Label _Label1;

	[AccessedThroughProperty("chkIsMetric")]
	private CheckBox _chkIsMetric;

	[AccessedThroughProperty("cboPostName")]
	private ComboBox _cboPostName;

	[AccessedThroughProperty("Panel1")]
	private Panel _Panel1;

	[AccessedThroughProperty("lblFooter")]
	private Label _lblFooter;

	[AccessedThroughProperty("lblHeader")]
	private Label _lblHeader;

	[AccessedThroughProperty("txtFooter")]
	private TextBox _txtFooter;

	[AccessedThroughProperty("txtHeader")]
	private TextBox _txtHeader;

	[AccessedThroughProperty("txtEndingLayer")]
	private TextBox _txtEndingLayer;

	[AccessedThroughProperty("txtBeginningLayer")]
	private TextBox _txtBeginningLayer;

	[AccessedThroughProperty("lblElayer")]
	private Label _lblElayer;

	[AccessedThroughProperty("lblBlayer")]
	private Label _lblBlayer;

	[AccessedThroughProperty("Label2")]
	private Label _Label2;

	[AccessedThroughProperty("btnDrillBank")]
	private Button _btnDrillBank;

	[AccessedThroughProperty("cboDrill")]
	private ComboBox _cboDrill;

	[AccessedThroughProperty("gpFile")]
	private GroupBox _gpFile;

	[AccessedThroughProperty("txtEcomment")]
	private TextBox _txtEcomment;

	[AccessedThroughProperty("Label5")]
	private Label _Label5;

	[AccessedThroughProperty("txtBcomment")]
	private TextBox _txtBcomment;

	[AccessedThroughProperty("Label4")]
	private Label _Label4;

	[AccessedThroughProperty("txtFileExtension")]
	private TextBox _txtFileExtension;

	[AccessedThroughProperty("Label3")]
	private Label _Label3;

	[AccessedThroughProperty("txtBeforePlunge")]
	private TextBox _txtBeforePlunge;

	[AccessedThroughProperty("txtCuttingCommand")]
	private TextBox _txtCuttingCommand;

	[AccessedThroughProperty("lblbeforePlunge")]
	private Label _lblbeforePlunge;

	[AccessedThroughProperty("lblCCommand")]
	private Label _lblCCommand;

	[AccessedThroughProperty("txtMoveAfter")]
	private TextBox _txtMoveAfter;

	[AccessedThroughProperty("txtRapid")]
	private TextBox _txtRapid;

	[AccessedThroughProperty("Label6")]
	private Label _Label6;

	[AccessedThroughProperty("Label7")]
	private Label _Label7;

	[AccessedThroughProperty("txtCWcircle")]
	private TextBox _txtCWcircle;

	[AccessedThroughProperty("Label10")]
	private Label _Label10;

	[AccessedThroughProperty("txtToolChange")]
	private TextBox _txtToolChange;

	[AccessedThroughProperty("txtCCcircle")]
	private TextBox _txtCCcircle;

	[AccessedThroughProperty("Label8")]
	private Label _Label8;

	[AccessedThroughProperty("Label9")]
	private Label _Label9;

	[AccessedThroughProperty("btnSave")]
	private Button _btnSave;

	[AccessedThroughProperty("ContextMenuStrip1")]
	private ContextMenuStrip _ContextMenuStrip1;

	[AccessedThroughProperty("txtAfterMoveBlock")]
	private TextBox _txtAfterMoveBlock;

	[AccessedThroughProperty("Label11")]
	private Label _Label11;

	[AccessedThroughProperty("txtPostFolder")]
	private TextBox _txtPostFolder;

	[AccessedThroughProperty("Label12")]
	private Label _Label12;

	[AccessedThroughProperty("txtBeginMoveBlock")]
	private TextBox _txtBeginMoveBlock;

	[AccessedThroughProperty("Label13")]
	private Label _Label13;

	[AccessedThroughProperty("Label14")]
	private Label _Label14;

	[AccessedThroughProperty("cboLabel")]
	private ComboBox _cboLabel;

	[AccessedThroughProperty("btnlblDesigner")]
	private Button _btnlblDesigner;

	/// <summary>
	/// Set by txtMouseClick on any mouse button press, including the right click that opens the
	/// context menu, so cMenu_Click edits the box the menu was opened over.
	/// </summary>
	public TextBox TB;

	internal virtual GroupBox gpPost
	{
		get
		{
			return _gpPost;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_gpPost = value;
		}
	}

	internal virtual ComboBox cboScript
	{
		get
		{
			return _cboScript;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_cboScript = value;
		}
	}

	internal virtual Label Label1
	{
		get
		{
			return _Label1;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_Label1 = value;
		}
	}

	internal virtual CheckBox chkIsMetric
	{
		get
		{
			return _chkIsMetric;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_chkIsMetric = value;
		}
	}

	internal virtual ComboBox cboPostName
	{
		get
		{
			return _cboPostName;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			// Unhooking from the old control first keeps a replaced combo from still firing into
			// this form and stops the handler being attached twice.
			EventHandler handler = cboPostName_SelectedIndexChanged;
			ComboBox cboPostName = _cboPostName;
			if (cboPostName != null)
			{
				cboPostName.SelectedIndexChanged -= handler;
			}
			_cboPostName = value;
			cboPostName = _cboPostName;
			if (cboPostName != null)
			{
				cboPostName.SelectedIndexChanged += handler;
			}
		}
	}

	internal virtual Panel Panel1
	{
		get
		{
			return _Panel1;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_Panel1 = value;
		}
	}

	internal virtual Label lblFooter
	{
		get
		{
			return _lblFooter;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_lblFooter = value;
		}
	}

	internal virtual Label lblHeader
	{
		get
		{
			return _lblHeader;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_lblHeader = value;
		}
	}

	internal virtual TextBox txtFooter
	{
		get
		{
			return _txtFooter;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtFooter = value;
		}
	}

	internal virtual TextBox txtHeader
	{
		get
		{
			return _txtHeader;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtHeader = value;
		}
	}

	internal virtual TextBox txtEndingLayer
	{
		get
		{
			return _txtEndingLayer;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtEndingLayer = value;
		}
	}

	internal virtual TextBox txtBeginningLayer
	{
		get
		{
			return _txtBeginningLayer;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtBeginningLayer = value;
		}
	}

	internal virtual Label lblElayer
	{
		get
		{
			return _lblElayer;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_lblElayer = value;
		}
	}

	internal virtual Label lblBlayer
	{
		get
		{
			return _lblBlayer;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_lblBlayer = value;
		}
	}

	internal virtual Label Label2
	{
		get
		{
			return _Label2;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_Label2 = value;
		}
	}

	internal virtual Button btnDrillBank
	{
		get
		{
			return _btnDrillBank;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			// Same swap pattern: the click handler follows whichever button is currently assigned.
			EventHandler handler = btnDrillBank_Click;
			Button btnDrillBank = _btnDrillBank;
			if (btnDrillBank != null)
			{
				btnDrillBank.Click -= handler;
			}
			_btnDrillBank = value;
			btnDrillBank = _btnDrillBank;
			if (btnDrillBank != null)
			{
				btnDrillBank.Click += handler;
			}
		}
	}

	internal virtual ComboBox cboDrill
	{
		get
		{
			return _cboDrill;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_cboDrill = value;
		}
	}

	internal virtual GroupBox gpFile
	{
		get
		{
			return _gpFile;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_gpFile = value;
		}
	}

	internal virtual TextBox txtEcomment
	{
		get
		{
			return _txtEcomment;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtEcomment = value;
		}
	}

	internal virtual Label Label5
	{
		get
		{
			return _Label5;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_Label5 = value;
		}
	}

	internal virtual TextBox txtBcomment
	{
		get
		{
			return _txtBcomment;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtBcomment = value;
		}
	}

	internal virtual Label Label4
	{
		get
		{
			return _Label4;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_Label4 = value;
		}
	}

	internal virtual TextBox txtFileExtension
	{
		get
		{
			return _txtFileExtension;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtFileExtension = value;
		}
	}

	internal virtual Label Label3
	{
		get
		{
			return _Label3;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_Label3 = value;
		}
	}

	internal virtual TextBox txtBeforePlunge
	{
		get
		{
			return _txtBeforePlunge;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtBeforePlunge = value;
		}
	}

	internal virtual TextBox txtCuttingCommand
	{
		get
		{
			return _txtCuttingCommand;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtCuttingCommand = value;
		}
	}

	internal virtual Label lblbeforePlunge
	{
		get
		{
			return _lblbeforePlunge;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_lblbeforePlunge = value;
		}
	}

	internal virtual Label lblCCommand
	{
		get
		{
			return _lblCCommand;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_lblCCommand = value;
		}
	}

	internal virtual TextBox txtMoveAfter
	{
		get
		{
			return _txtMoveAfter;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtMoveAfter = value;
		}
	}

	internal virtual TextBox txtRapid
	{
		get
		{
			return _txtRapid;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtRapid = value;
		}
	}

	internal virtual Label Label6
	{
		get
		{
			return _Label6;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_Label6 = value;
		}
	}

	internal virtual Label Label7
	{
		get
		{
			return _Label7;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_Label7 = value;
		}
	}

	internal virtual TextBox txtCWcircle
	{
		get
		{
			return _txtCWcircle;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtCWcircle = value;
		}
	}

	internal virtual Label Label10
	{
		get
		{
			return _Label10;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_Label10 = value;
		}
	}

	internal virtual TextBox txtToolChange
	{
		get
		{
			return _txtToolChange;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtToolChange = value;
		}
	}

	internal virtual TextBox txtCCcircle
	{
		get
		{
			return _txtCCcircle;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtCCcircle = value;
		}
	}

	internal virtual Label Label8
	{
		get
		{
			return _Label8;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_Label8 = value;
		}
	}

	internal virtual Label Label9
	{
		get
		{
			return _Label9;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_Label9 = value;
		}
	}

	internal virtual Button btnSave
	{
		get
		{
			return _btnSave;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			// Rewiring on assignment keeps exactly one Save handler on the current button.
			EventHandler handler = btnSave_Click;
			Button btnSave = _btnSave;
			if (btnSave != null)
			{
				btnSave.Click -= handler;
			}
			_btnSave = value;
			btnSave = _btnSave;
			if (btnSave != null)
			{
				btnSave.Click += handler;
			}
		}
	}

	internal virtual ContextMenuStrip ContextMenuStrip1
	{
		get
		{
			return _ContextMenuStrip1;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_ContextMenuStrip1 = value;
		}
	}

	internal virtual TextBox txtAfterMoveBlock
	{
		get
		{
			return _txtAfterMoveBlock;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtAfterMoveBlock = value;
		}
	}

	internal virtual Label Label11
	{
		get
		{
			return _Label11;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_Label11 = value;
		}
	}

	internal virtual TextBox txtPostFolder
	{
		get
		{
			return _txtPostFolder;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			// All three text-box handlers are detached together and attached together, so the old
			// and new box never share them.
			KeyPressEventHandler keyPressHandler = txtPostFolder_KeyPress;
			MouseEventHandler mouseDownHandler = txtPostFolder_MouseDown;
			KeyEventHandler keyDownHandler = txtPostFolder_KeyDown;
			TextBox txtPostFolder = _txtPostFolder;
			if (txtPostFolder != null)
			{
				txtPostFolder.KeyPress -= keyPressHandler;
				txtPostFolder.MouseDown -= mouseDownHandler;
				txtPostFolder.KeyDown -= keyDownHandler;
			}
			_txtPostFolder = value;
			txtPostFolder = _txtPostFolder;
			if (txtPostFolder != null)
			{
				txtPostFolder.KeyPress += keyPressHandler;
				txtPostFolder.MouseDown += mouseDownHandler;
				txtPostFolder.KeyDown += keyDownHandler;
			}
		}
	}

	internal virtual Label Label12
	{
		get
		{
			return _Label12;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_Label12 = value;
		}
	}

	internal virtual TextBox txtBeginMoveBlock
	{
		get
		{
			return _txtBeginMoveBlock;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtBeginMoveBlock = value;
		}
	}

	internal virtual Label Label13
	{
		get
		{
			return _Label13;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_Label13 = value;
		}
	}

	internal virtual Label Label14
	{
		get
		{
			return _Label14;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_Label14 = value;
		}
	}

	internal virtual ComboBox cboLabel
	{
		get
		{
			return _cboLabel;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_cboLabel = value;
		}
	}

	internal virtual Button btnlblDesigner
	{
		get
		{
			return _btnlblDesigner;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			// The designer button's click handler moves with the control, like the other buttons.
			EventHandler handler = btnlblDesigner_Click;
			Button btnlblDesigner = _btnlblDesigner;
			if (btnlblDesigner != null)
			{
				btnlblDesigner.Click -= handler;
			}
			_btnlblDesigner = value;
			btnlblDesigner = _btnlblDesigner;
			if (btnlblDesigner != null)
			{
				btnlblDesigner.Click += handler;
			}
		}
	}

	private void frmPost_Disposed(object sender, EventArgs e)
	{
	}

	/// <summary>
	/// The combos are filled only by Add calls, so they are emptied here before the form disposes
	/// itself during closing.
	/// </summary>
	private void frmPost_FormClosing(object sender, FormClosingEventArgs e)
	{
		cboPostName.Items.Clear();
		cboScript.Items.Clear();
		cboDrill.Items.Clear();
		Dispose();
	}

	/// <summary>
	/// Each combo loader reads modMyini.PostFolder as it stands now, not the text box, which is
	/// filled from saved settings only after the lists are built.
	/// </summary>
	private void frmPost_Load(object sender, EventArgs e)
	{
		Width = 900;
		loadPost();
		loadScripts();
		loadDrill();
		loadLabels();
		AddtoMenu();
		// The stored "PostFolder" setting wins, and the current modMyini.PostFolder value is the
		// default when none is saved.
		txtPostFolder.Text = Conversions.ToString(modMyini.XMLReadSetting("Folders", "PostFolder", Conversions.ToString(modMyini.PostFolder), ""));
		txtPostFolder.Width = txtEcomment.Width;
		// Every control in Panel1 shares the one context menu, but only exact TextBox instances
		// record themselves in TB; the exact type test excludes TextBox subclasses.
		foreach (Control control in Panel1.Controls)
		{
			control.ContextMenuStrip = ContextMenuStrip1;
			// Mono's TextBox keeps its own edit menu ahead of ContextMenuStrip; clearing it lets
			// the placeholder menu show there too.
			control.ContextMenu = null;
			if (control.GetType() == typeof(TextBox))
			{
				control.MouseDown += txtMouseClick;
			}
		}
	}

	/// <summary>
	/// Runs before the context menu opens, so TB always names the text box under the click.
	/// </summary>
	private void txtMouseClick(object sender, MouseEventArgs e)
	{
		TB = (TextBox)sender;
	}

	/// <summary>
	/// The first item opens the text in a separate editor; every other item is a literal token that
	/// cMenu_Click inserts at the caret. Calling this again would append a second copy of every
	/// item.
	/// </summary>
	private void AddtoMenu()
	{
		ContextMenuStrip1.Items.Add("open Separately");
		ContextMenuStrip1.Items.Add("[newX]");
		ContextMenuStrip1.Items.Add("[newY]");
		ContextMenuStrip1.Items.Add("[newZ]");
		ContextMenuStrip1.Items.Add("[newI]");
		ContextMenuStrip1.Items.Add("[newJ]");
		ContextMenuStrip1.Items.Add("[AnewI]");
		ContextMenuStrip1.Items.Add("[AnewJ]");
		ContextMenuStrip1.Items.Add("[cenX]");
		ContextMenuStrip1.Items.Add("[cenY]");
		ContextMenuStrip1.Items.Add("[NewR]");
		ContextMenuStrip1.Items.Add("[FeedR]");
		ContextMenuStrip1.Items.Add("[FeedP]");
		ContextMenuStrip1.Items.Add("[ToolName]");
		ContextMenuStrip1.Items.Add("[newT]");
		ContextMenuStrip1.Items.Add("[TDia]");
		ContextMenuStrip1.Items.Add("[RPM]");
		ContextMenuStrip1.Items.Add("[LayerName]");
		ContextMenuStrip1.Items.Add("[homeX]");
		ContextMenuStrip1.Items.Add("[homeY]");
		ContextMenuStrip1.Items.Add("[homeZ]");
		ContextMenuStrip1.Items.Add("[safeZ]");
		ContextMenuStrip1.Items.Add("[MaterialName]");
		ContextMenuStrip1.Items.Add("[Material_X]");
		ContextMenuStrip1.Items.Add("[Material_Y]");
		ContextMenuStrip1.Items.Add("[Material_Z]");
		ContextMenuStrip1.Items.Add("[Zero_Z]");
		ContextMenuStrip1.Items.Add("[Date]");
		ContextMenuStrip1.Items.Add("[Time]");
		ContextMenuStrip1.Items.Add("[CutCount]");
		ContextMenuStrip1.Items.Add("[LineCount]");
		ContextMenuStrip1.Items.Add("[PnewT]");
		ContextMenuStrip1.Items.Add("[ToolsUsed]");
		ContextMenuStrip1.Items.Add("[TP_FILENAME]");
		ContextMenuStrip1.Items.Add("[TP_DIR]");
		ContextMenuStrip1.Items.Add("[TP_EXT]");
		ContextMenuStrip1.Items.Add("[Script]");
		// Items.Add with a string creates ToolStripMenuItem entries, so this cast holds for
		// everything added above.
		foreach (ToolStripMenuItem item in ContextMenuStrip1.Items)
		{
			item.Click += cMenu_Click;
		}
	}

	/// <summary>
	/// Menu captions are compared case-sensitively, because the text-compare flag passed is false.
	/// </summary>
	private void cMenu_Click(object sender, EventArgs e)
	{
		string caption = ((ToolStripMenuItem)sender).Text;
		if (Operators.CompareString(caption, "open Separately", false) == 0)
		{
			// The whole box text goes to Transfer.txt in the settings folder before frmPostEdit
			// opens modally; this method does not change TB afterward.
			File.WriteAllText(modMyini.SettingsFolder + "\\Transfer.txt", TB.Text);
			My.MyProject.Forms.frmPostEdit.ShowDialog();
			return;
		}
		// Example: TB.Text "G1 X" with the caret at 4 and caption "[newX]" gives "G1 X[newX]", and
		// the caret moves to 10, just past the token.
		int selectionStart = TB.SelectionStart;
		if (Operators.CompareString(caption, "[Script]", false) != 0)
		{
			TB.Text = TB.Text.Insert(selectionStart, caption);
			TB.SelectionStart = checked(selectionStart + caption.Length);
		}
		else
		{
			// "[Script]" inserts a whole script block with its start and end tags instead of the
			// caption, and the caret lands after the final line break.
			string scriptBlock = "<StartScript>\r\n   GetValue = 2+2\r\n</StartScript>\r\n";
			TB.Text = TB.Text.Insert(selectionStart, scriptBlock);
			TB.SelectionStart = checked(selectionStart + scriptBlock.Length);
		}
	}

	/// <summary>
	/// Every width is recomputed from the form's current Width, so layout follows each resize. The
	/// checked block makes the rounded double-to-int conversions throw rather than wrap.
	/// </summary>
	private void frmPost_Resize(object sender, EventArgs e)
	{
		checked
		{
			int leftColumnX = 10;
			// Splits the form into two columns. At Width 900, rightColumnX = 450 and columnWidth = 430.
			// Left-column controls start at 10 and are 430 wide; right-column controls start at
			// 450 and are 400 wide.
			double rightColumnX = (double)Width / 2.0;
			// Math.Round uses banker's rounding. At Width 901, rightColumnX is 450.5 and rounds to
			// 450, and columnWidth is 430.5 and rounds to 430.
			double columnWidth = rightColumnX - 20.0;
			gpPost.Left = leftColumnX;
			gpPost.Width = (int)Math.Round(columnWidth);
			// At Width 900, gpPost is 430 wide, so cboPostName is 390. gpFile is 400, so each of
			// the three file text boxes is 250.
			cboPostName.Width = gpPost.Width - 40;
			gpFile.Left = (int)Math.Round(rightColumnX);
			gpFile.Width = (int)Math.Round(columnWidth - 30.0);
			txtFileExtension.Width = gpFile.Width - 150;
			txtBcomment.Width = gpFile.Width - 150;
			txtEcomment.Width = gpFile.Width - 150;
			// Panel1 fills the width minus 20 and stretches down to 40 pixels above the form's
			// bottom edge.
			Panel1.Width = Width - 20;
			Panel1.Height = Height - Panel1.Top - 40;
			foreach (Control control in Panel1.Controls)
			{
				// Controls tagged "right" go to the left column; every other control, untagged
				// ones included, goes to the right column.
				if (Operators.ConditionalCompareObjectEqual(control.Tag, "right", false))
				{
					control.Left = leftColumnX;
					control.Left = leftColumnX;
					control.Width = (int)Math.Round(columnWidth);
				}
				else
				{
					control.Left = (int)Math.Round(rightColumnX);
					control.Left = (int)Math.Round(rightColumnX);
					control.Width = (int)Math.Round(columnWidth - 30.0);
				}
			}
		}
	}

	/// <summary>
	/// Only files whose extension is exactly ".xml" are listed, because the comparison is
	/// case-sensitive, so ".XML" is skipped. A missing LabelTemplates folder leaves the combo
	/// untouched.
	/// </summary>
	public void loadLabels()
	{
		if (!Directory.Exists(Conversions.ToString(Operators.ConcatenateObject(modMyini.PostFolder, "\\LabelTemplates"))))
		{
			return;
		}
		// PostFolder is concatenated as an object, so for a PostFolder of "Posts" the search
		// folder is "Posts\LabelTemplates".
		string[] files = Directory.GetFiles(Conversions.ToString(Operators.ConcatenateObject(modMyini.PostFolder, "\\LabelTemplates")));
		foreach (string filePath in files)
		{
			string extension = Path.GetExtension(filePath);
			if (Operators.CompareString(extension, ".xml", false) == 0)
			{
				string fileNameWithoutExtension = Path.GetFileNameWithoutExtension(filePath);
				cboLabel.Items.Add(fileNameWithoutExtension);
			}
		}
	}

	/// <summary>
	/// Drill definitions are the .xml files in the same "post" folder that holds the .pos and .csx
	/// files. Names are listed without extension, in Directory.GetFiles order.
	/// </summary>
	public void loadDrill()
	{
		if (!Directory.Exists(Conversions.ToString(Operators.ConcatenateObject(modMyini.PostFolder, "\\post"))))
		{
			return;
		}
		string[] files = Directory.GetFiles(Conversions.ToString(Operators.ConcatenateObject(modMyini.PostFolder, "\\post")));
		foreach (string filePath in files)
		{
			string extension = Path.GetExtension(filePath);
			if (Operators.CompareString(extension, ".xml", false) == 0)
			{
				string fileNameWithoutExtension = Path.GetFileNameWithoutExtension(filePath);
				cboDrill.Items.Add(fileNameWithoutExtension);
			}
		}
	}

	/// <summary>
	/// Scripts are the .csx files in the post folder, matched case-sensitively and listed without
	/// extension.
	/// </summary>
	public void loadScripts()
	{
		if (!Directory.Exists(Conversions.ToString(Operators.ConcatenateObject(modMyini.PostFolder, "\\post"))))
		{
			return;
		}
		string[] files = Directory.GetFiles(Conversions.ToString(Operators.ConcatenateObject(modMyini.PostFolder, "\\post")));
		foreach (string filePath in files)
		{
			string extension = Path.GetExtension(filePath);
			if (Operators.CompareString(extension, ".csx", false) == 0)
			{
				string fileNameWithoutExtension = Path.GetFileNameWithoutExtension(filePath);
				cboScript.Items.Add(fileNameWithoutExtension);
			}
		}
	}

	/// <summary>
	/// Post definitions are the .pos files in the post folder. The name shown, without extension,
	/// is what LoadPostData and SavePostData receive.
	/// </summary>
	public void loadPost()
	{
		if (!Directory.Exists(Conversions.ToString(Operators.ConcatenateObject(modMyini.PostFolder, "\\post"))))
		{
			return;
		}
		string[] files = Directory.GetFiles(Conversions.ToString(Operators.ConcatenateObject(modMyini.PostFolder, "\\post")));
		foreach (string filePath in files)
		{
			string extension = Path.GetExtension(filePath);
			if (Operators.CompareString(extension, ".pos", false) == 0)
			{
				string fileNameWithoutExtension = Path.GetFileNameWithoutExtension(filePath);
				cboPostName.Items.Add(fileNameWithoutExtension);
			}
		}
	}

	/// <summary>
	/// The checked block makes the Count - 1 bounds arithmetic throw on overflow instead of
	/// wrapping.
	/// </summary>
	private void cboPostName_SelectedIndexChanged(object sender, EventArgs e)
	{
		checked
		{
			clsPost loadedPost = new global::PartNester4.clsPost();
			// The three selector texts are blanked before loading, so a post whose drill, script
			// or label name matches no list entry shows blank rather than the previous post's
			// choice.
			cboDrill.Text = "";
			cboScript.Text = "";
			cboLabel.Text = "";
			// The data comes from the post named by the combo's current text, which, during this
			// event, is the entry just selected.
			loadedPost.LoadPostData(cboPostName.Text);
			chkIsMetric.Checked = loadedPost.IsMetric;
			txtFileExtension.Text = loadedPost.FileExtinsion;
			txtBcomment.Text = loadedPost.BeginningCommet;
			txtEcomment.Text = loadedPost.EndingComment;
			txtHeader.Text = loadedPost.BeginningCommands;
			txtBeginningLayer.Text = loadedPost.BeginningNewLayer;
			txtCuttingCommand.Text = loadedPost.CuttingCommad;
			txtRapid.Text = loadedPost.RapidCommand;
			txtCCcircle.Text = loadedPost.CircleCommand;
			txtCWcircle.Text = loadedPost.CircleCommandCW;
			txtFooter.Text = loadedPost.EndingCommands;
			txtEndingLayer.Text = loadedPost.EndingNewLayer;
			txtBeforePlunge.Text = loadedPost.MoveBeforePlunge;
			txtMoveAfter.Text = loadedPost.MoveAfterCut;
			txtToolChange.Text = loadedPost.ToolChange;
			txtAfterMoveBlock.Text = loadedPost.AfterMoveBlock;
			txtBeginMoveBlock.Text = loadedPost.BeginMoveBlock;
			// With an empty list, lastDrill is -1 and the loop is skipped. The scan has no break,
			// so if a name appears twice, the last match stays selected.
			int lastDrill = cboDrill.Items.Count - 1;
			int i = 0;
			for (; i <= lastDrill; i++)
			{
				// Binary comparison, so names must match case exactly. For example, "drill" does
				// not select an entry "Drill".
				if (Operators.ConditionalCompareObjectEqual(loadedPost.DrillFile, cboDrill.Items[i], false))
				{
					cboDrill.SelectedIndex = i;
				}
			}
			// Same scan for the script combo: exact-case match, and the last match wins.
			int lastScript = cboScript.Items.Count - 1;
			int j = 0;
			for (; j <= lastScript; j++)
			{
				if (Operators.ConditionalCompareObjectEqual(loadedPost.Script, cboScript.Items[j], false))
				{
					cboScript.SelectedIndex = j;
				}
			}
			// Same scan for the label template, written as a while loop; it stops after index
			// lastLabel.
			int lastLabel = cboLabel.Items.Count - 1;
			int k = 0;
			while (k <= lastLabel)
			{
				if (Operators.ConditionalCompareObjectEqual(loadedPost.labelTemplate, cboLabel.Items[k], false))
				{
					cboLabel.SelectedIndex = k;
				}
				k++;
			}
		}
	}

	/// <summary>
	/// A new clsPost is filled from every field rather than changing a loaded one, so what is saved
	/// is exactly what the form shows. The drill, script and label values come from the combo texts
	/// and may be blank.
	/// </summary>
	private void btnSave_Click(object sender, EventArgs e)
	{
		clsPost savedPost = new global::PartNester4.clsPost();
		savedPost.IsMetric = chkIsMetric.Checked;
		savedPost.FileExtinsion = txtFileExtension.Text;
		savedPost.BeginningCommet = txtBcomment.Text;
		savedPost.EndingComment = txtEcomment.Text;
		savedPost.BeginningCommands = txtHeader.Text;
		savedPost.BeginningNewLayer = txtBeginningLayer.Text;
		savedPost.CuttingCommad = txtCuttingCommand.Text;
		savedPost.RapidCommand = txtRapid.Text;
		savedPost.CircleCommand = txtCCcircle.Text;
		savedPost.CircleCommandCW = txtCWcircle.Text;
		savedPost.EndingCommands = txtFooter.Text;
		savedPost.EndingNewLayer = txtEndingLayer.Text;
		savedPost.MoveBeforePlunge = txtBeforePlunge.Text;
		savedPost.MoveAfterCut = txtMoveAfter.Text;
		savedPost.ToolChange = txtToolChange.Text;
		savedPost.DrillFile = cboDrill.Text;
		savedPost.Script = cboScript.Text;
		savedPost.labelTemplate = cboLabel.Text;
		// The change date is the current local time, converted to text by the VB string
		// conversion.
		savedPost.ChangeDate = Conversions.ToString(DateTime.Now);
		savedPost.AfterMoveBlock = txtAfterMoveBlock.Text;
		savedPost.BeginMoveBlock = txtBeginMoveBlock.Text;
		// The target name is the combo's text, which may be typed rather than picked from the
		// list.
		savedPost.SavePostData(cboPostName.Text);
	}

	private void txtPostFolder_KeyPress(object sender, KeyPressEventArgs e)
	{
	}

	private void txtPostFolder_MouseDown(object sender, MouseEventArgs e)
	{
		// Editing is unlocked only when Ctrl alone is held at the press, because the test is
		// equality: Ctrl+Shift does not match. Nothing in this form sets ReadOnly back.
		if (ModifierKeys == Keys.Control)
		{
			txtPostFolder.ReadOnly = false;
		}
	}

	private void txtPostFolder_KeyDown(object sender, KeyEventArgs e)
	{
		// Enter both stores the folder in settings and updates modMyini.PostFolder. The combos are
		// refilled only in frmPost_Load, so the new folder's lists show after the form is loaded
		// again.
		if (e.KeyCode == Keys.Return)
		{
			modMyini.XMLWriteSettings("Folders", "PostFolder", txtPostFolder.Text, "");
			modMyini.PostFolder = txtPostFolder.Text;
		}
	}

	private void btnDrillBank_Click(object sender, EventArgs e)
	{
		// Opens the drill bank setup modally; this form waits until it closes.
		My.MyProject.Forms.frmDrillBankSetup.ShowDialog();
	}

	private void btnlblDesigner_Click(object sender, EventArgs e)
	{
		// Opens the label designer modally; cboLabel is not refreshed afterward here.
		My.MyProject.Forms.frmlblDesiner.ShowDialog();
	}
}
