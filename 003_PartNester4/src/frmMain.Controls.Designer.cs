namespace PartNester4;

public partial class frmMain : global::System.Windows.Forms.Form
{
    internal virtual global::System.Windows.Forms.ToolStrip ToolStrip1
    {
        get
        {
            return _ToolStrip1;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            _ToolStrip1 = value;
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripButton tsbtnNest
    {
        get
        {
            return _tsbtnNest;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(tsbtnNest_Click);
            if (_tsbtnNest is not null)
            {
                _tsbtnNest.Click -= value_Click;
            }

            _tsbtnNest = value;
            if (_tsbtnNest is not null)
            {
                _tsbtnNest.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.Label lblSheetInfo
    {
        get
        {
            return _lblSheetInfo;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            _lblSheetInfo = value;
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem SaveToolStripMenuItem
    {
        get
        {
            return _SaveToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(SaveToolStripMenuItem_Click);
            if (_SaveToolStripMenuItem is not null)
            {
                _SaveToolStripMenuItem.Click -= value_Click;
            }

            _SaveToolStripMenuItem = value;
            if (_SaveToolStripMenuItem is not null)
            {
                _SaveToolStripMenuItem.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem OpenToolStripMenuItem
    {
        get
        {
            return _OpenToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(OpenToolStripMenuItem_Click);
            if (_OpenToolStripMenuItem is not null)
            {
                _OpenToolStripMenuItem.Click -= value_Click;
            }

            _OpenToolStripMenuItem = value;
            if (_OpenToolStripMenuItem is not null)
            {
                _OpenToolStripMenuItem.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripButton tsbtnSettings
    {
        get
        {
            return _tsbtnSettings;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(tsbtnSettings_Click);
            if (_tsbtnSettings is not null)
            {
                _tsbtnSettings.Click -= value_Click;
            }

            _tsbtnSettings = value;
            if (_tsbtnSettings is not null)
            {
                _tsbtnSettings.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripButton tsbtnMaterial
    {
        get
        {
            return _tsbtnMaterial;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(tsbtnMaterial_Click);
            if (_tsbtnMaterial is not null)
            {
                _tsbtnMaterial.Click -= value_Click;
            }

            _tsbtnMaterial = value;
            if (_tsbtnMaterial is not null)
            {
                _tsbtnMaterial.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.StatusStrip StatusStrip1
    {
        get
        {
            return _StatusStrip1;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            _StatusStrip1 = value;
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripStatusLabel stXY
    {
        get
        {
            return _stXY;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            _stXY = value;
        }
    }

    internal virtual global::System.Windows.Forms.ContextMenuStrip conMenuSheet
    {
        get
        {
            return _conMenuSheet;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.ComponentModel.CancelEventHandler value_Opening = new global::System.ComponentModel.CancelEventHandler(conMenuSheet_Opening);
            if (_conMenuSheet is not null)
            {
                _conMenuSheet.Opening -= value_Opening;
            }

            _conMenuSheet = value;
            if (_conMenuSheet is not null)
            {
                _conMenuSheet.Opening += value_Opening;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem CSDeletPart
    {
        get
        {
            return _CSDeletPart;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(CSDeletPart_Click);
            if (_CSDeletPart is not null)
            {
                _CSDeletPart.Click -= value_Click;
            }

            _CSDeletPart = value;
            if (_CSDeletPart is not null)
            {
                _CSDeletPart.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStrip ToolStripDrawing
    {
        get
        {
            return _ToolStripDrawing;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            _ToolStripDrawing = value;
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripButton tsbRectangle
    {
        get
        {
            return _tsbRectangle;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(tsbRectangle_Click);
            if (_tsbRectangle is not null)
            {
                _tsbRectangle.Click -= value_Click;
            }

            _tsbRectangle = value;
            if (_tsbRectangle is not null)
            {
                _tsbRectangle.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripButton ToolStripButton1
    {
        get
        {
            return _ToolStripButton1;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(ToolStripButton1_Click);
            if (_ToolStripButton1 is not null)
            {
                _ToolStripButton1.Click -= value_Click;
            }

            _ToolStripButton1 = value;
            if (_ToolStripButton1 is not null)
            {
                _ToolStripButton1.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripButton tsbPolyLine
    {
        get
        {
            return _tsbPolyLine;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(tsbPolyLine_Click);
            if (_tsbPolyLine is not null)
            {
                _tsbPolyLine.Click -= value_Click;
            }

            _tsbPolyLine = value;
            if (_tsbPolyLine is not null)
            {
                _tsbPolyLine.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripButton tsbLine
    {
        get
        {
            return _tsbLine;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(tsbLine_Click);
            if (_tsbLine is not null)
            {
                _tsbLine.Click -= value_Click;
            }

            _tsbLine = value;
            if (_tsbLine is not null)
            {
                _tsbLine.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripButton tsbArc
    {
        get
        {
            return _tsbArc;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = (sender, e) => tsbArc_Click(sender, e);
            if (_tsbArc is not null)
            {
                _tsbArc.Click -= value_Click;
            }

            _tsbArc = value;
            if (_tsbArc is not null)
            {
                _tsbArc.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem HelpToolStripMenuItem
    {
        get
        {
            return _HelpToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            _HelpToolStripMenuItem = value;
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripButton tsbMove
    {
        get
        {
            return _tsbMove;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(tsbMove_Click);
            if (_tsbMove is not null)
            {
                _tsbMove.Click -= value_Click;
            }

            _tsbMove = value;
            if (_tsbMove is not null)
            {
                _tsbMove.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripButton tsbDistance
    {
        get
        {
            return _tsbDistance;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(tsbDistance_Click);
            if (_tsbDistance is not null)
            {
                _tsbDistance.Click -= value_Click;
            }

            _tsbDistance = value;
            if (_tsbDistance is not null)
            {
                _tsbDistance.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem CopyPartToolStripMenuItem
    {
        get
        {
            return _CopyPartToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(CopyPartToolStripMenuItem_Click);
            if (_CopyPartToolStripMenuItem is not null)
            {
                _CopyPartToolStripMenuItem.Click -= value_Click;
            }

            _CopyPartToolStripMenuItem = value;
            if (_CopyPartToolStripMenuItem is not null)
            {
                _CopyPartToolStripMenuItem.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem SettingsToolStripMenuItem
    {
        get
        {
            return _SettingsToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            _SettingsToolStripMenuItem = value;
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem SettingsToolStripMenuItem1
    {
        get
        {
            return _SettingsToolStripMenuItem1;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(SettingsToolStripMenuItem1_Click);
            if (_SettingsToolStripMenuItem1 is not null)
            {
                _SettingsToolStripMenuItem1.Click -= value_Click;
            }

            _SettingsToolStripMenuItem1 = value;
            if (_SettingsToolStripMenuItem1 is not null)
            {
                _SettingsToolStripMenuItem1.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem ScriptSettingsToolStripMenuItem
    {
        get
        {
            return _ScriptSettingsToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(ScriptSettingsToolStripMenuItem_Click);
            if (_ScriptSettingsToolStripMenuItem is not null)
            {
                _ScriptSettingsToolStripMenuItem.Click -= value_Click;
            }

            _ScriptSettingsToolStripMenuItem = value;
            if (_ScriptSettingsToolStripMenuItem is not null)
            {
                _ScriptSettingsToolStripMenuItem.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem ToolStripMenuItem1
    {
        get
        {
            return _ToolStripMenuItem1;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            _ToolStripMenuItem1 = value;
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem AboutToolStripMenuItem
    {
        get
        {
            return _AboutToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(AboutToolStripMenuItem_Click);
            if (_AboutToolStripMenuItem is not null)
            {
                _AboutToolStripMenuItem.Click -= value_Click;
            }

            _AboutToolStripMenuItem = value;
            if (_AboutToolStripMenuItem is not null)
            {
                _AboutToolStripMenuItem.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem AbiutToolStripMenuItem
    {
        get
        {
            return _AbiutToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(AbiutToolStripMenuItem_Click);
            if (_AbiutToolStripMenuItem is not null)
            {
                _AbiutToolStripMenuItem.Click -= value_Click;
            }

            _AbiutToolStripMenuItem = value;
            if (_AbiutToolStripMenuItem is not null)
            {
                _AbiutToolStripMenuItem.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem NewToolStripMenuItem
    {
        get
        {
            return _NewToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(NewToolStripMenuItem_Click);
            if (_NewToolStripMenuItem is not null)
            {
                _NewToolStripMenuItem.Click -= value_Click;
            }

            _NewToolStripMenuItem = value;
            if (_NewToolStripMenuItem is not null)
            {
                _NewToolStripMenuItem.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem ToolsToolStripMenuItem
    {
        get
        {
            return _ToolsToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            _ToolsToolStripMenuItem = value;
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem AddShhetToolStripMenuItem
    {
        get
        {
            return _AddShhetToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(AddShhetToolStripMenuItem_Click);
            if (_AddShhetToolStripMenuItem is not null)
            {
                _AddShhetToolStripMenuItem.Click -= value_Click;
            }

            _AddShhetToolStripMenuItem = value;
            if (_AddShhetToolStripMenuItem is not null)
            {
                _AddShhetToolStripMenuItem.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem ExitToolStripMenuItem
    {
        get
        {
            return _ExitToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(ExitToolStripMenuItem_Click);
            if (_ExitToolStripMenuItem is not null)
            {
                _ExitToolStripMenuItem.Click -= value_Click;
            }

            _ExitToolStripMenuItem = value;
            if (_ExitToolStripMenuItem is not null)
            {
                _ExitToolStripMenuItem.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem MovePartToolStripMenuItem
    {
        get
        {
            return _MovePartToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(MovePartToolStripMenuItem_Click);
            if (_MovePartToolStripMenuItem is not null)
            {
                _MovePartToolStripMenuItem.Click -= value_Click;
            }

            _MovePartToolStripMenuItem = value;
            if (_MovePartToolStripMenuItem is not null)
            {
                _MovePartToolStripMenuItem.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem CopyToVectricToolStripMenuItem
    {
        get
        {
            return _CopyToVectricToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(CopyToVectricToolStripMenuItem_Click);
            if (_CopyToVectricToolStripMenuItem is not null)
            {
                _CopyToVectricToolStripMenuItem.Click -= value_Click;
            }

            _CopyToVectricToolStripMenuItem = value;
            if (_CopyToVectricToolStripMenuItem is not null)
            {
                _CopyToVectricToolStripMenuItem.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripButton tsbCopy
    {
        get
        {
            return _tsbCopy;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(tsbCopy_Click);
            if (_tsbCopy is not null)
            {
                _tsbCopy.Click -= value_Click;
            }

            _tsbCopy = value;
            if (_tsbCopy is not null)
            {
                _tsbCopy.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.TextBox txtMaterialThickness
    {
        get
        {
            return _txtMaterialThickness;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            _txtMaterialThickness = value;
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem RotatePartToolStripMenuItem
    {
        get
        {
            return _RotatePartToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(RotatePartToolStripMenuItem_Click);
            if (_RotatePartToolStripMenuItem is not null)
            {
                _RotatePartToolStripMenuItem.Click -= value_Click;
            }

            _RotatePartToolStripMenuItem = value;
            if (_RotatePartToolStripMenuItem is not null)
            {
                _RotatePartToolStripMenuItem.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem ViewPartsListToolStripMenuItem
    {
        get
        {
            return _ViewPartsListToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(ViewPartsListToolStripMenuItem_Click);
            if (_ViewPartsListToolStripMenuItem is not null)
            {
                _ViewPartsListToolStripMenuItem.Click -= value_Click;
            }

            _ViewPartsListToolStripMenuItem = value;
            if (_ViewPartsListToolStripMenuItem is not null)
            {
                _ViewPartsListToolStripMenuItem.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripButton tsbMirror
    {
        get
        {
            return _tsbMirror;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(tsbMirror_Click);
            if (_tsbMirror is not null)
            {
                _tsbMirror.Click -= value_Click;
            }

            _tsbMirror = value;
            if (_tsbMirror is not null)
            {
                _tsbMirror.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem ChangeSidesToolStripMenuItem
    {
        get
        {
            return _ChangeSidesToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(ChangeSidesToolStripMenuItem_Click);
            if (_ChangeSidesToolStripMenuItem is not null)
            {
                _ChangeSidesToolStripMenuItem.Click -= value_Click;
            }

            _ChangeSidesToolStripMenuItem = value;
            if (_ChangeSidesToolStripMenuItem is not null)
            {
                _ChangeSidesToolStripMenuItem.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem ImportToolStripMenuItem
    {
        get
        {
            return _ImportToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            _ImportToolStripMenuItem = value;
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem DXFToolStripMenuItem
    {
        get
        {
            return _DXFToolStripMenuItem;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(DXFToolStripMenuItem_Click);
            if (_DXFToolStripMenuItem is not null)
            {
                _DXFToolStripMenuItem.Click -= value_Click;
            }

            _DXFToolStripMenuItem = value;
            if (_DXFToolStripMenuItem is not null)
            {
                _DXFToolStripMenuItem.Click += value_Click;
            }
        }
    }

    internal virtual global::System.Windows.Forms.ToolStripMenuItem ToolStripMenuItem2
    {
        get
        {
            return _ToolStripMenuItem2;
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        set
        {
            global::System.EventHandler value_Click = new global::System.EventHandler(ToolStripMenuItem2_Click);
            if (_ToolStripMenuItem2 is not null)
            {
                _ToolStripMenuItem2.Click -= value_Click;
            }

            _ToolStripMenuItem2 = value;
            if (_ToolStripMenuItem2 is not null)
            {
                _ToolStripMenuItem2.Click += value_Click;
            }
        }
    }
}
