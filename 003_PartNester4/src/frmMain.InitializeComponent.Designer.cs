using System;

namespace PartNester4
{
    public partial class frmMain : System.Windows.Forms.Form
    {
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
            this.conMenuSheet = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.CSDeletPart = new System.Windows.Forms.ToolStripMenuItem();
            this.CopyPartToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.MovePartToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.RotatePartToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ViewPartsListToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ChangeSidesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cboMaterial = new System.Windows.Forms.ComboBox();
            this.chkShowToolPath = new System.Windows.Forms.CheckBox();
            this.chkShowInfo = new System.Windows.Forms.CheckBox();
            this.trkSheet = new System.Windows.Forms.TrackBar();
            this.MenuStrip1 = new System.Windows.Forms.MenuStrip();
            this.FileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.NewToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.OpenToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ImportToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.DXFToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolStripMenuItem2 = new System.Windows.Forms.ToolStripMenuItem();
            this.OpenCSVToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.SaveToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmSaveAs = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmExport = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmExportDXF = new System.Windows.Forms.ToolStripMenuItem();
            this.ExitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.AddShhetToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CopyToVectricToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.SettingsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.SettingsToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.ScriptSettingsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.HelpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.AboutToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.AbiutToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolStrip1 = new System.Windows.Forms.ToolStrip();
            this.tsbtnNest = new System.Windows.Forms.ToolStripButton();
            this.tsbtnSettings = new System.Windows.Forms.ToolStripButton();
            this.tsbtnMaterial = new System.Windows.Forms.ToolStripButton();
            this.lblSheetInfo = new System.Windows.Forms.Label();
            this.StatusStrip1 = new System.Windows.Forms.StatusStrip();
            this.stXY = new System.Windows.Forms.ToolStripStatusLabel();
            this.ToolStripDrawing = new System.Windows.Forms.ToolStrip();
            this.tsbRectangle = new System.Windows.Forms.ToolStripButton();
            this.ToolStripButton1 = new System.Windows.Forms.ToolStripButton();
            this.tsbPolyLine = new System.Windows.Forms.ToolStripButton();
            this.tsbLine = new System.Windows.Forms.ToolStripButton();
            this.tsbArc = new System.Windows.Forms.ToolStripButton();
            this.tsbMove = new System.Windows.Forms.ToolStripButton();
            this.tsbCopy = new System.Windows.Forms.ToolStripButton();
            this.tsbDistance = new System.Windows.Forms.ToolStripButton();
            this.tsbMirror = new System.Windows.Forms.ToolStripButton();
            this.SplitContainer1 = new System.Windows.Forms.SplitContainer();
            this.txtMaterialThickness = new System.Windows.Forms.TextBox();
            this.tsUpdate = new System.Windows.Forms.ToolStripMenuItem();
            this.conMenuSheet.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.trkSheet).BeginInit();
            this.MenuStrip1.SuspendLayout();
            this.ToolStrip1.SuspendLayout();
            this.StatusStrip1.SuspendLayout();
            this.ToolStripDrawing.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.SplitContainer1).BeginInit();
            this.SplitContainer1.SuspendLayout();
            this.SuspendLayout();
            // 
            // conMenuSheet
            // 
            this.conMenuSheet.ImageScalingSize = new System.Drawing.Size(32, 32);
            this.conMenuSheet.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.CSDeletPart, this.CopyPartToolStripMenuItem, this.MovePartToolStripMenuItem, this.RotatePartToolStripMenuItem, this.ViewPartsListToolStripMenuItem, this.ChangeSidesToolStripMenuItem });
            this.conMenuSheet.Name = "conMenuSheet";
            this.conMenuSheet.Size = new System.Drawing.Size(239, 232);
            // 
            // CSDeletPart
            // 
            this.CSDeletPart.Name = "CSDeletPart";
            this.CSDeletPart.Size = new System.Drawing.Size(238, 38);
            this.CSDeletPart.Text = "Delete Part";
            // 
            // CopyPartToolStripMenuItem
            // 
            this.CopyPartToolStripMenuItem.Name = "CopyPartToolStripMenuItem";
            this.CopyPartToolStripMenuItem.Size = new System.Drawing.Size(238, 38);
            this.CopyPartToolStripMenuItem.Text = "Copy Part";
            // 
            // MovePartToolStripMenuItem
            // 
            this.MovePartToolStripMenuItem.Name = "MovePartToolStripMenuItem";
            this.MovePartToolStripMenuItem.Size = new System.Drawing.Size(238, 38);
            this.MovePartToolStripMenuItem.Text = "Move Part";
            // 
            // RotatePartToolStripMenuItem
            // 
            this.RotatePartToolStripMenuItem.Name = "RotatePartToolStripMenuItem";
            this.RotatePartToolStripMenuItem.Size = new System.Drawing.Size(238, 38);
            this.RotatePartToolStripMenuItem.Text = "Rotate Part";
            // 
            // ViewPartsListToolStripMenuItem
            // 
            this.ViewPartsListToolStripMenuItem.Name = "ViewPartsListToolStripMenuItem";
            this.ViewPartsListToolStripMenuItem.Size = new System.Drawing.Size(238, 38);
            this.ViewPartsListToolStripMenuItem.Text = "View Parts List";
            // 
            // ChangeSidesToolStripMenuItem
            // 
            this.ChangeSidesToolStripMenuItem.Name = "ChangeSidesToolStripMenuItem";
            this.ChangeSidesToolStripMenuItem.Size = new System.Drawing.Size(238, 38);
            this.ChangeSidesToolStripMenuItem.Text = "Change Sides";
            // 
            // cboMaterial
            // 
            this.cboMaterial.FormattingEnabled = true;
            this.cboMaterial.Location = new System.Drawing.Point(0, 114);
            this.cboMaterial.Name = "cboMaterial";
            this.cboMaterial.Size = new System.Drawing.Size(255, 33);
            this.cboMaterial.TabIndex = 7;
            // 
            // chkShowToolPath
            // 
            this.chkShowToolPath.AutoSize = true;
            this.chkShowToolPath.Location = new System.Drawing.Point(2380, 8);
            this.chkShowToolPath.Name = "chkShowToolPath";
            this.chkShowToolPath.Size = new System.Drawing.Size(130, 29);
            this.chkShowToolPath.TabIndex = 9;
            this.chkShowToolPath.Text = "ToolPath";
            this.chkShowToolPath.UseVisualStyleBackColor = true;
            // 
            // chkShowInfo
            // 
            this.chkShowInfo.AutoSize = true;
            this.chkShowInfo.Location = new System.Drawing.Point(2531, 8);
            this.chkShowInfo.Name = "chkShowInfo";
            this.chkShowInfo.Size = new System.Drawing.Size(79, 29);
            this.chkShowInfo.TabIndex = 10;
            this.chkShowInfo.Text = "info";
            this.chkShowInfo.UseVisualStyleBackColor = true;
            // 
            // trkSheet
            // 
            this.trkSheet.AutoSize = false;
            this.trkSheet.LargeChange = 1;
            this.trkSheet.Location = new System.Drawing.Point(415, 114);
            this.trkSheet.Minimum = 1;
            this.trkSheet.Name = "trkSheet";
            this.trkSheet.Size = new System.Drawing.Size(621, 49);
            this.trkSheet.TabIndex = 11;
            this.trkSheet.Value = 1;
            // 
            // MenuStrip1
            // 
            this.MenuStrip1.GripMargin = new System.Windows.Forms.Padding(2, 2, 0, 2);
            this.MenuStrip1.ImageScalingSize = new System.Drawing.Size(32, 32);
            this.MenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.FileToolStripMenuItem, this.ToolsToolStripMenuItem, this.SettingsToolStripMenuItem, this.HelpToolStripMenuItem, this.tsUpdate });
            this.MenuStrip1.Location = new System.Drawing.Point(0, 0);
            this.MenuStrip1.Name = "MenuStrip1";
            this.MenuStrip1.Size = new System.Drawing.Size(2776, 42);
            this.MenuStrip1.TabIndex = 12;
            this.MenuStrip1.Text = "MenuStrip1";
            // 
            // FileToolStripMenuItem
            // 
            this.FileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.NewToolStripMenuItem, this.OpenToolStripMenuItem, this.ImportToolStripMenuItem, this.SaveToolStripMenuItem, this.tsmSaveAs, this.tsmExport, this.ExitToolStripMenuItem });
            this.FileToolStripMenuItem.Name = "FileToolStripMenuItem";
            this.FileToolStripMenuItem.Size = new System.Drawing.Size(71, 38);
            this.FileToolStripMenuItem.Text = "File";
            // 
            // NewToolStripMenuItem
            // 
            this.NewToolStripMenuItem.Name = "NewToolStripMenuItem";
            this.NewToolStripMenuItem.Size = new System.Drawing.Size(229, 44);
            this.NewToolStripMenuItem.Text = "New";
            // 
            // OpenToolStripMenuItem
            // 
            this.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem";
            this.OpenToolStripMenuItem.Size = new System.Drawing.Size(229, 44);
            this.OpenToolStripMenuItem.Text = "Open";
            // 
            // ImportToolStripMenuItem
            // 
            this.ImportToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.DXFToolStripMenuItem, this.ToolStripMenuItem2, this.OpenCSVToolStripMenuItem1 });
            this.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem";
            this.ImportToolStripMenuItem.Size = new System.Drawing.Size(229, 44);
            this.ImportToolStripMenuItem.Text = "Import";
            // 
            // DXFToolStripMenuItem
            // 
            this.DXFToolStripMenuItem.Name = "DXFToolStripMenuItem";
            this.DXFToolStripMenuItem.Size = new System.Drawing.Size(272, 44);
            this.DXFToolStripMenuItem.Text = "DXF";
            // 
            // ToolStripMenuItem2
            // 
            this.ToolStripMenuItem2.Name = "ToolStripMenuItem2";
            this.ToolStripMenuItem2.Size = new System.Drawing.Size(272, 44);
            this.ToolStripMenuItem2.Text = "Import XML";
            // 
            // OpenCSVToolStripMenuItem1
            // 
            this.OpenCSVToolStripMenuItem1.Name = "OpenCSVToolStripMenuItem1";
            this.OpenCSVToolStripMenuItem1.Size = new System.Drawing.Size(272, 44);
            this.OpenCSVToolStripMenuItem1.Text = "Open CSV";
            // 
            // SaveToolStripMenuItem
            // 
            this.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem";
            this.SaveToolStripMenuItem.Size = new System.Drawing.Size(229, 44);
            this.SaveToolStripMenuItem.Text = "Save";
            // 
            // tsmSaveAs
            // 
            this.tsmSaveAs.Name = "tsmSaveAs";
            this.tsmSaveAs.Size = new System.Drawing.Size(229, 44);
            this.tsmSaveAs.Text = "Save As";
            // 
            // tsmExport
            // 
            this.tsmExport.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.tsmExportDXF });
            this.tsmExport.Name = "tsmExport";
            this.tsmExport.Size = new System.Drawing.Size(229, 44);
            this.tsmExport.Text = "Export";
            // 
            // tsmExportDXF
            // 
            this.tsmExportDXF.Name = "tsmExportDXF";
            this.tsmExportDXF.Size = new System.Drawing.Size(189, 44);
            this.tsmExportDXF.Text = "DXF";
            // 
            // ExitToolStripMenuItem
            // 
            this.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem";
            this.ExitToolStripMenuItem.Size = new System.Drawing.Size(229, 44);
            this.ExitToolStripMenuItem.Text = "Exit";
            // 
            // ToolsToolStripMenuItem
            // 
            this.ToolsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.AddShhetToolStripMenuItem, this.CopyToVectricToolStripMenuItem });
            this.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem";
            this.ToolsToolStripMenuItem.Size = new System.Drawing.Size(89, 38);
            this.ToolsToolStripMenuItem.Text = "Tools";
            // 
            // AddShhetToolStripMenuItem
            // 
            this.AddShhetToolStripMenuItem.Name = "AddShhetToolStripMenuItem";
            this.AddShhetToolStripMenuItem.Size = new System.Drawing.Size(311, 44);
            this.AddShhetToolStripMenuItem.Text = "Add Sheet";
            // 
            // CopyToVectricToolStripMenuItem
            // 
            this.CopyToVectricToolStripMenuItem.Name = "CopyToVectricToolStripMenuItem";
            this.CopyToVectricToolStripMenuItem.Size = new System.Drawing.Size(311, 44);
            this.CopyToVectricToolStripMenuItem.Text = "Copy To Vectric";
            // 
            // SettingsToolStripMenuItem
            // 
            this.SettingsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.SettingsToolStripMenuItem1, this.ScriptSettingsToolStripMenuItem });
            this.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem";
            this.SettingsToolStripMenuItem.Size = new System.Drawing.Size(120, 38);
            this.SettingsToolStripMenuItem.Text = "Settings";
            // 
            // SettingsToolStripMenuItem1
            // 
            this.SettingsToolStripMenuItem1.Name = "SettingsToolStripMenuItem1";
            this.SettingsToolStripMenuItem1.Size = new System.Drawing.Size(300, 44);
            this.SettingsToolStripMenuItem1.Text = "Settings";
            // 
            // ScriptSettingsToolStripMenuItem
            // 
            this.ScriptSettingsToolStripMenuItem.Name = "ScriptSettingsToolStripMenuItem";
            this.ScriptSettingsToolStripMenuItem.Size = new System.Drawing.Size(300, 44);
            this.ScriptSettingsToolStripMenuItem.Text = "Script Settings";
            // 
            // HelpToolStripMenuItem
            // 
            this.HelpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { this.ToolStripMenuItem1, this.AboutToolStripMenuItem, this.AbiutToolStripMenuItem });
            this.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem";
            this.HelpToolStripMenuItem.Size = new System.Drawing.Size(84, 38);
            this.HelpToolStripMenuItem.Text = "Help";
            // 
            // ToolStripMenuItem1
            // 
            this.ToolStripMenuItem1.Name = "ToolStripMenuItem1";
            this.ToolStripMenuItem1.Size = new System.Drawing.Size(232, 44);
            this.ToolStripMenuItem1.Text = "Keyboard Shortcuts";
            this.ToolStripMenuItem1.Click += (s, e) => My.MyProject.Forms.frmShortcuts.Show(this);
            // 
            // AboutToolStripMenuItem
            // 
            this.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem";
            this.AboutToolStripMenuItem.Size = new System.Drawing.Size(232, 44);
            this.AboutToolStripMenuItem.Text = "Activate";
            // 
            // AbiutToolStripMenuItem
            // 
            this.AbiutToolStripMenuItem.Name = "AbiutToolStripMenuItem";
            this.AbiutToolStripMenuItem.Size = new System.Drawing.Size(232, 44);
            this.AbiutToolStripMenuItem.Text = "About";
            // 
            // ToolStrip1
            // 
            this.ToolStrip1.ImageScalingSize = new System.Drawing.Size(32, 32);
            this.ToolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.tsbtnNest, this.tsbtnSettings, this.tsbtnMaterial });
            this.ToolStrip1.Location = new System.Drawing.Point(0, 42);
            this.ToolStrip1.Name = "ToolStrip1";
            this.ToolStrip1.Size = new System.Drawing.Size(2776, 42);
            this.ToolStrip1.TabIndex = 13;
            this.ToolStrip1.Text = "ToolStrip1";
            // 
            // tsbtnNest
            // 
            this.tsbtnNest.BackgroundImage = (System.Drawing.Image)My.Resources.Resources.Nested;
            this.tsbtnNest.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.tsbtnNest.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbtnNest.Image = (System.Drawing.Image)My.Resources.Resources.Nested;
            this.tsbtnNest.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbtnNest.Name = "tsbtnNest";
            this.tsbtnNest.Size = new System.Drawing.Size(46, 36);
            this.tsbtnNest.Text = "Nest";
            // 
            // tsbtnSettings
            // 
            this.tsbtnSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbtnSettings.Image = (System.Drawing.Image)resources.GetObject("tsbtnSettings.Image");
            this.tsbtnSettings.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbtnSettings.Name = "tsbtnSettings";
            this.tsbtnSettings.Size = new System.Drawing.Size(46, 36);
            this.tsbtnSettings.Text = "Settings";
            // 
            // tsbtnMaterial
            // 
            this.tsbtnMaterial.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbtnMaterial.Image = (System.Drawing.Image)resources.GetObject("tsbtnMaterial.Image");
            this.tsbtnMaterial.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbtnMaterial.Name = "tsbtnMaterial";
            this.tsbtnMaterial.Size = new System.Drawing.Size(46, 36);
            this.tsbtnMaterial.Text = "Material";
            // 
            // lblSheetInfo
            // 
            this.lblSheetInfo.AutoSize = true;
            this.lblSheetInfo.Location = new System.Drawing.Point(1066, 122);
            this.lblSheetInfo.Name = "lblSheetInfo";
            this.lblSheetInfo.Size = new System.Drawing.Size(109, 25);
            this.lblSheetInfo.TabIndex = 14;
            this.lblSheetInfo.Text = "Sheet info";
            // 
            // StatusStrip1
            // 
            this.StatusStrip1.ImageScalingSize = new System.Drawing.Size(32, 32);
            this.StatusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.stXY });
            this.StatusStrip1.Location = new System.Drawing.Point(0, 1433);
            this.StatusStrip1.Name = "StatusStrip1";
            this.StatusStrip1.Size = new System.Drawing.Size(2776, 22);
            this.StatusStrip1.TabIndex = 15;
            this.StatusStrip1.Text = "StatusStrip1";
            // 
            // stXY
            // 
            this.stXY.Name = "stXY";
            this.stXY.Size = new System.Drawing.Size(0, 12);
            // 
            // ToolStripDrawing
            // 
            this.ToolStripDrawing.Dock = System.Windows.Forms.DockStyle.None;
            this.ToolStripDrawing.ImageScalingSize = new System.Drawing.Size(32, 32);
            this.ToolStripDrawing.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.tsbRectangle, this.ToolStripButton1, this.tsbPolyLine, this.tsbLine, this.tsbArc, this.tsbMove, this.tsbCopy, this.tsbDistance, this.tsbMirror });
            this.ToolStripDrawing.Location = new System.Drawing.Point(179, 40);
            this.ToolStripDrawing.Name = "ToolStripDrawing";
            this.ToolStripDrawing.Size = new System.Drawing.Size(436, 36);
            this.ToolStripDrawing.TabIndex = 16;
            this.ToolStripDrawing.Text = "ToolStrip2";
            // 
            // tsbRectangle
            // 
            this.tsbRectangle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbRectangle.Image = (System.Drawing.Image)resources.GetObject("tsbRectangle.Image");
            this.tsbRectangle.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.tsbRectangle.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbRectangle.Name = "tsbRectangle";
            this.tsbRectangle.Padding = new System.Windows.Forms.Padding(5);
            this.tsbRectangle.Size = new System.Drawing.Size(46, 30);
            this.tsbRectangle.Text = "Rectangle ";
            // 
            // ToolStripButton1
            // 
            this.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.ToolStripButton1.Image = (System.Drawing.Image)resources.GetObject("ToolStripButton1.Image");
            this.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.ToolStripButton1.Name = "ToolStripButton1";
            this.ToolStripButton1.Size = new System.Drawing.Size(46, 30);
            this.ToolStripButton1.Text = "Circle";
            // 
            // tsbPolyLine
            // 
            this.tsbPolyLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbPolyLine.Image = (System.Drawing.Image)resources.GetObject("tsbPolyLine.Image");
            this.tsbPolyLine.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.tsbPolyLine.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbPolyLine.Name = "tsbPolyLine";
            this.tsbPolyLine.Size = new System.Drawing.Size(46, 30);
            this.tsbPolyLine.Text = "Polyline";
            // 
            // tsbLine
            // 
            this.tsbLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbLine.Image = (System.Drawing.Image)resources.GetObject("tsbLine.Image");
            this.tsbLine.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.tsbLine.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbLine.Name = "tsbLine";
            this.tsbLine.Size = new System.Drawing.Size(46, 30);
            this.tsbLine.Text = "Line";
            // 
            // tsbArc
            // 
            this.tsbArc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbArc.Image = (System.Drawing.Image)resources.GetObject("tsbArc.Image");
            this.tsbArc.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.tsbArc.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbArc.Name = "tsbArc";
            this.tsbArc.Size = new System.Drawing.Size(46, 30);
            this.tsbArc.Text = "Arc";
            // 
            // tsbMove
            // 
            this.tsbMove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbMove.Image = (System.Drawing.Image)resources.GetObject("tsbMove.Image");
            this.tsbMove.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.tsbMove.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbMove.Name = "tsbMove";
            this.tsbMove.Size = new System.Drawing.Size(46, 30);
            this.tsbMove.Text = "Move";
            // 
            // tsbCopy
            // 
            this.tsbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbCopy.Image = (System.Drawing.Image)resources.GetObject("tsbCopy.Image");
            this.tsbCopy.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.tsbCopy.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbCopy.Name = "tsbCopy";
            this.tsbCopy.Size = new System.Drawing.Size(46, 30);
            this.tsbCopy.Text = "Copy";
            // 
            // tsbDistance
            // 
            this.tsbDistance.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbDistance.Image = (System.Drawing.Image)resources.GetObject("tsbDistance.Image");
            this.tsbDistance.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.tsbDistance.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbDistance.Name = "tsbDistance";
            this.tsbDistance.Size = new System.Drawing.Size(46, 30);
            this.tsbDistance.Text = "Distance";
            // 
            // tsbMirror
            // 
            this.tsbMirror.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbMirror.Image = (System.Drawing.Image)resources.GetObject("tsbMirror.Image");
            this.tsbMirror.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.tsbMirror.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbMirror.Name = "tsbMirror";
            this.tsbMirror.Size = new System.Drawing.Size(46, 30);
            this.tsbMirror.Text = "Mirror";
            // 
            // SplitContainer1
            // 
            this.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.SplitContainer1.Location = new System.Drawing.Point(37, 252);
            this.SplitContainer1.Name = "SplitContainer1";
            this.SplitContainer1.Size = new System.Drawing.Size(150, MaxUndoSteps);
            this.SplitContainer1.TabIndex = 17;
            // 
            // txtMaterialThickness
            // 
            this.txtMaterialThickness.Location = new System.Drawing.Point(273, 114);
            this.txtMaterialThickness.Name = "txtMaterialThickness";
            this.txtMaterialThickness.Size = new System.Drawing.Size(113, 31);
            this.txtMaterialThickness.TabIndex = 18;
            // 
            // tsUpdate
            // 
            this.tsUpdate.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.tsUpdate.ForeColor = System.Drawing.SystemColors.Highlight;
            this.tsUpdate.Name = "tsUpdate";
            this.tsUpdate.Size = new System.Drawing.Size(111, 38);
            this.tsUpdate.Text = "Update";
            // 
            // frmMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(12F, 25F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(2776, 1455);
            this.Controls.Add(this.txtMaterialThickness);
            this.Controls.Add(this.ToolStripDrawing);
            this.Controls.Add(this.StatusStrip1);
            this.Controls.Add(this.lblSheetInfo);
            this.Controls.Add(this.ToolStrip1);
            this.Controls.Add(this.trkSheet);
            this.Controls.Add(this.chkShowInfo);
            this.Controls.Add(this.chkShowToolPath);
            this.Controls.Add(this.cboMaterial);
            this.Controls.Add(this.SplitContainer1);
            this.Controls.Add(this.MenuStrip1);
            this.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            this.MainMenuStrip = this.MenuStrip1;
            this.Name = "frmMain";
            this.Text = "PartNester";
            this.conMenuSheet.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)this.trkSheet).EndInit();
            this.MenuStrip1.ResumeLayout(false);
            this.MenuStrip1.PerformLayout();
            this.ToolStrip1.ResumeLayout(false);
            this.ToolStrip1.PerformLayout();
            this.StatusStrip1.ResumeLayout(false);
            this.StatusStrip1.PerformLayout();
            this.ToolStripDrawing.ResumeLayout(false);
            this.ToolStripDrawing.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)this.SplitContainer1).EndInit();
            this.SplitContainer1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal virtual System.Windows.Forms.SplitContainer SplitContainer1
        {
            get
            {
                return _SplitContainer1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                // DpiChangedBeforeParent (its handler SplitContainer1_DpiChangedBeforeParent is empty) is not
                // hooked: Mono's Windows Forms has no such event, and the call fails when the setter runs.
                _SplitContainer1 = value;
            }
        }

        internal virtual System.Windows.Forms.ComboBox cboMaterial
        {
            get
            {
                return _cboMaterial;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = this.cboMaterial_SelectedIndexChanged;
                var withEventsField = _cboMaterial;
                if (withEventsField != null)
                {
                    withEventsField.SelectedIndexChanged -= handler;
                }

                _cboMaterial = value;
                withEventsField = _cboMaterial;
                if (withEventsField != null)
                {
                    withEventsField.SelectedIndexChanged += handler;
                }
            }
        }

        internal virtual System.Windows.Forms.CheckBox chkShowInfo
        {
            get
            {
                return _chkShowInfo;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = this.chkShowInfo_CheckedChanged;
                var withEventsField = _chkShowInfo;
                if (withEventsField != null)
                {
                    withEventsField.CheckedChanged -= handler;
                }

                _chkShowInfo = value;
                withEventsField = _chkShowInfo;
                if (withEventsField != null)
                {
                    withEventsField.CheckedChanged += handler;
                }
            }
        }

        internal virtual System.Windows.Forms.CheckBox chkShowToolPath
        {
            get
            {
                return _chkShowToolPath;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = this.chkShowToolPath_CheckedChanged;
                var withEventsField = _chkShowToolPath;
                if (withEventsField != null)
                {
                    withEventsField.CheckedChanged -= handler;
                }

                _chkShowToolPath = value;
                withEventsField = _chkShowToolPath;
                if (withEventsField != null)
                {
                    withEventsField.CheckedChanged += handler;
                }
            }
        }

        internal virtual System.Windows.Forms.TrackBar trkSheet
        {
            get
            {
                return _trkSheet;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = this.trkSheet_Scroll;
                var withEventsField = _trkSheet;
                if (withEventsField != null)
                {
                    withEventsField.Scroll -= handler;
                }

                _trkSheet = value;
                withEventsField = _trkSheet;
                if (withEventsField != null)
                {
                    withEventsField.Scroll += handler;
                }
            }
        }

        internal virtual System.Windows.Forms.MenuStrip MenuStrip1
        {
            get
            {
                return _MenuStrip1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _MenuStrip1 = value;
            }
        }

        internal virtual System.Windows.Forms.ToolStripMenuItem FileToolStripMenuItem
        {
            get
            {
                return _FileToolStripMenuItem;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _FileToolStripMenuItem = value;
            }
        }
    }
}
