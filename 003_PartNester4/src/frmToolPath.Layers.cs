/*
 * Handles the per-layer tool settings of the tool-path form. cboLayers lists DXF layer names, and
 * LayerTemps maps a name to its clsLayerTemp. Picking a layer copies that template into the text
 * boxes and option buttons, then makes the main form's sheet viewer select and redraw that layer.
 * Other routines check the numeric fields, find clashing tool numbers, gather the templates in use
 * into usedTools, apply one post processor to every layer and run a .csx script with the main
 * form's parts. AddToCNC appends text to NCfile.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
	public partial class frmToolPath : Form
	{
		/// <summary>
		/// Walks GroupBox2's controls and picks a rule from each Tag. "IsNumeric" text boxes must
		/// parse as a double, and "String" controls must not be empty. It stops at the first
		/// failure after showing a message and selecting the text, and returns true in both cases.
		/// </summary>
		private object Check_values()
		{
			object Check_values = default;
			modMyini.ErrorSub = "Check_values";

			foreach (Control ctrl in GroupBox2.Controls)
			{
				if (Operators.ConditionalCompareObjectEqual(ctrl.Tag, "IsNumeric", false))
				{
					var txt = (TextBox)ctrl;
					// Text that is empty, "-" or "." is accepted, so "-" on its way to "-2.5"
					// passes. A box that is already red skips the message. Because of the cast
					// above, a control tagged "IsNumeric" that is not a TextBox throws.
					if ((!double.TryParse(ctrl.Text, out _)) & ctrl.Text != "-" & ctrl.Text != "." & ctrl.Text != "" & txt.BackColor != Color.Red)
					{
						MessageBox.Show("This Value need to be a number");
						txt.Focus();
						txt.BackColor = Color.Red;
						txt.SelectionStart = 0;
						txt.SelectionLength = ctrl.Text.Length;
						break;
					}
					// A box that was red turns white here even if its text still fails, so the
					// next call flags it again.
					txt.BackColor = Color.White;
				}
				else if (Operators.ConditionalCompareObjectEqual(ctrl.Tag, "String", false))
				{
					if (ctrl.Text == "")
					{
						MessageBox.Show("This setting needs a value");
						ctrl.Focus();
						if (ctrl is TextBox txt)
						{
							txt.SelectionStart = 0;
							txt.SelectionLength = ctrl.Text.Length;
						}
						break;
					}
				}
			}

			Check_values = true;
			return Check_values;
		}

		/// <summary>
		/// Rebuilds usedTools in combo order, adding the template of each layer name found in
		/// LayerTemps under that template's LayerName. Layers with no template are skipped.
		/// </summary>
		public bool ToolsUsed()
		{
			usedTools.Clear();

			bool ToolsUsed = default;
			var lastLayer = cboLayers.Items.Count - 1;
			for(int i = 0; i <= lastLayer; i++)
			{
				var layer = Conversions.ToString(cboLayers.Items[i]);

				if(LayerTemps.ContainsKey(layer))
				{
					usedTools.Add(LayerTemps[layer].LayerName,LayerTemps[layer]);
				}
			}

			ToolsUsed = true;
			return ToolsUsed;
		}

		private void optInside_CheckedChanged(object sender, EventArgs e)
		{
			if (optInside.Checked)
			{
				chkPocket.Visible = true;
			}
			else
			{
				chkPocket.Visible = false;
			}
			// Any change of this option disables the allowance box, and loading a layer enables it
			// again from chkOnionSkin.
			txtAllowance.Enabled = false;
		}

		/// <summary>
		/// A tool number may be shared only by the same diameter. A layer whose template has a
		/// different diameter but the same number as the form's fields is painted red, and the
		/// result becomes false. Example: the form has diameter 6 and tool 3. A layer with 3.175
		/// and tool 3 turns red, while a layer with 6 and tool 3 passes.
		/// </summary>
		public bool CheckToolNumbers(bool ShowMessage)
		{
			modMyini.ErrorSub = "CheckToolNumbers";

			bool CheckToolNumbers = default;
			int layer;
			int count, tool;
			double diamater;
			var CompletenOk = true;

			count = cboLayers.Items.Count - 1;
			diamater = Conversions.ToDouble(txtToolDiameter.Text);
			tool = Conversions.ToInteger(txtToolNumber.Text);

			var lastLayer = count;
			for (layer = 0; layer <= lastLayer; layer++)
			{
				if (LayerTemps.ContainsKey(Conversions.ToString(cboLayers.Items[layer])))
				{
					if (diamater != LayerTemps[Conversions.ToString(cboLayers.Items[layer])].ToolDiameter)
					{
						if (tool == LayerTemps[Conversions.ToString(cboLayers.Items[layer])].ToolNumber)
						{
							cboLayers.SetItemColor(layer, Color.Red, false);
							CompletenOk = false;
						}
					}
				}
			}

			if (!CompletenOk && ShowMessage)
			{
				MessageBox.Show("Tool number is already used for tool Diameter in operations listed in Red");
			}

			// Colours return to black only after a check with no clash, so red marks stay until
			// then.
			if (CompletenOk)
			{
				var itemCount = cboLayers.Items.Count;
				for (layer = 0; layer <= itemCount; layer++)
				{
					cboLayers.SetItemColor(layer, Color.Black, false);
				}
			}


			CheckToolNumbers = CompletenOk;
			return CheckToolNumbers;
		}

		private void ListBox1_MouseDown(object sender, MouseEventArgs e)
		{
			// Loads whichever item is selected when the mouse goes down. With Shift held, that
			// item starts a move drag, and its index is kept in selectedIndex.
			cboLayers_SelectedIndexChanged(Conversions.ToString(cboLayers.SelectedItem));
			if ((ModifierKeys & Keys.Shift) != 0)
			{
				if (cboLayers.SelectedItem == null)
				{
					return;
				}
				selectedIndex = cboLayers.SelectedIndex;
				cboLayers.DoDragDrop(RuntimeHelpers.GetObjectValue(cboLayers.SelectedItem), DragDropEffects.Move);
			}
		}

		/// <summary>
		/// The first dictionary read throws KeyNotFoundException for a layer with no template. In
		/// that case no field changes, and the controls keep the previous layer's values. The
		/// viewer still selects the layer afterwards.
		/// </summary>
		public void cboLayers_SelectedIndexChanged(string layername)
		{
			modMyini.ErrorSub = "cboLayers_SelectedIndexChanged";

			GroupBox1.Text = "Cutting Features (DXF Layers)";
			Console.WriteLine(LayerTemps.Count);

			try
			{
				txtToolDiameter.Text = Conversions.ToString(LayerTemps[layername].ToolDiameter);
				txtAddToDepth.Text = Conversions.ToString(LayerTemps[layername].AddToDepth);
				txtDepthPerPass.Text = Conversions.ToString(LayerTemps[layername].DepthPerPass);
				txtFeedPlunge.Text = Conversions.ToString(LayerTemps[layername].Plungerate);
				txtFeedXY.Text = Conversions.ToString(LayerTemps[layername].FeedRate);
				txtRampDist.Text = Conversions.ToString(LayerTemps[layername].RampDistance);
				txtRPM.Text = Conversions.ToString(LayerTemps[layername].RPM);
				txtStepOver.Text = Conversions.ToString(LayerTemps[layername].StepOver);
				txtToolName.Text = LayerTemps[layername].ToolName;
				txtToolNumber.Text = Conversions.ToString(LayerTemps[layername].ToolNumber);
				txtVbit.Text = Conversions.ToString(LayerTemps[layername].VBit);
				txtLeadIn.Text = Conversions.ToString(LayerTemps[layername].LeadIn);
				// Pocket and OinonSkin are stored as numbers, and any nonzero value means checked.
				chkPocket.Checked = LayerTemps[layername].Pocket != 0;
				chkOnionSkin.Checked = LayerTemps[layername].OinonSkin != 0d;
				txtCutOrder.Text = LayerTemps[layername].CutOrder;
				txtAllowance.Text = Conversions.ToString(LayerTemps[layername].Allowance);
				cboLayers.SetItemChecked(cboLayers.SelectedIndex, LayerTemps[layername].CutLayer != 0);

				// Any value not matched by a case leaves the option buttons as they were.
				switch (LayerTemps[layername].ToolOffset)
				{
					
					case clsLayerTemp.ToolOffsets.outside:
						{
							optOutSide.Checked = true;
							break;
						}
					case clsLayerTemp.ToolOffsets.inside:
						{
							optInside.Checked = true;
							break;
						}

					case clsLayerTemp.ToolOffsets.online:
						{
							optOnLine.Checked = true;
							break;
						}
					case clsLayerTemp.ToolOffsets.drill:
						{
							optDrill.Checked = true;
							break;
						}
					case clsLayerTemp.ToolOffsets.drillbank:
						{
							optDrillBank.Checked = true;
							break;
						}
				}

				switch (LayerTemps[layername].CutDirection)
				{		
					case clsLayerTemp.Direction.Climb:
						{
							optClimb.Checked = true;
							break;
						}
					case clsLayerTemp.Direction.Conventional:
						{
							optConventional.Checked = true;
							break;
						}
				}

				// Selects the first post item equal to the template's PostProcessor. If none
				// matches, cboPost keeps its current selection.
				var lastPost = cboPost.Items.Count - 1;
				for (int i = 0; i <= lastPost; i++)
				{
					if (Operators.ConditionalCompareObjectEqual(cboPost.Items[i], LayerTemps[layername].PostProcessor, false))
					{
						cboPost.SelectedIndex = i;
						break;
					}
				}

			}

			catch (Exception ex)
			{
				Console.WriteLine(ex.Message);
				// Only the missing-key case is recognised, by its message text. Any other error is
				// just written to the console.
				if (ex.Message == "The given key was not present in the dictionary.")
				{
					GroupBox1.Text = "Cutting Features (DXF Layers) This layer is not set";
				}
			}

			txtAllowance.Enabled = chkOnionSkin.Checked;

			// Highlights the layer's shapes on the main sheet viewer by name, whether or not a
			// template exists.
			PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.ClearSelection();
			PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.SelectLayer(layername);
			PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.CurrentLayer = layername;
			PartNester4.My.MyProject.Forms.frmMain.GetShapeDepths();
			PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.InvalidateQueued();
		}

		/// <summary>
		/// Holds a layer's cut order, name and checked state as one record.
		/// </summary>
		private class layerorder
		{
			public string cutOrder;

			public string LayerName;

			public bool IsChecked;
		}

		private void btnSaveTemplate_Click(object sender, EventArgs e)
		{
			SaveTemplate();
		}

		private void btnClear_Click(object sender, EventArgs e)
		{
			removeAllToolPaths();
			PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.InvalidateQueued();
		}

		public void AddToCNC(string text)
		{
			// Nothing is added between pieces, so callers must supply their own line breaks.
			NCfile += text;
		}

		/// <summary>
		/// Runs nothing when the name is empty, when SettingsFolder\name.csx is missing, or when
		/// wrkCalulateOnly is set. For example, "Header" becomes SettingsFolder\Header.csx. The
		/// script receives frmMain.Parts first, then Params, and SetionSUb names the routine to
		/// run.
		/// </summary>
		private async Task RunScript(string ScriptFile,string SetionSUb, List<object> Params)
		{
			clsPartScript UsePartscript;
			if (!string.IsNullOrEmpty(ScriptFile))
			{
				ScriptFile = modMyini.SettingsFolder + @"\" + ScriptFile + ".csx";
				if (System.IO.File.Exists(ScriptFile))
				{
					if (!wrkCalulateOnly)
					{
						modMisc.UpdateSplashText("Compiling script...", "");
						UsePartscript = new clsPartScript();
						var Argument = new List<object> {PartNester4.My.MyProject.Forms.frmMain.Parts};
						if (Params != null)
						{
							Argument.AddRange(Params);
						}
						// The routine's output must be in NCfile before the caller goes on, so the run is
						// waited for here while the form keeps handling its messages.
						Task run = modScriptingVBnet.RunMainScriptAsync(ScriptFile,SetionSUb , Argument,null,UsePartscript);
						while (!run.IsCompleted) Application.DoEvents();
						await run;
					}
				}
			}
		}

		/// <summary>
		/// Selects each layer in turn, loads its settings and sets the chosen post. SaveTemplate
		/// then runs while that layer is selected, but only for layers that have a template.
		/// Finally the starting selection is restored.
		/// </summary>
		private void ChangeAllPost()
		{
			if (cboPost.SelectedIndex == -1)
			{
				MessageBox.Show("Please select a post");
				return;
			}
			int x;
			var orgLayer = cboLayers.SelectedIndex;
			var Newpost = cboPost.SelectedIndex;

			var lastLayer = cboLayers.Items.Count - 1;
			for (x = 0; x <= lastLayer; x++)
			{

				cboLayers.SelectedIndex = x;
				cboLayers_SelectedIndexChanged(Conversions.ToString(cboLayers.Items[x]));
				cboPost.SelectedIndex = Newpost;

				for (var i = 0; i <= LayerTemps.Keys.Count; i++)
				{
					if (Operators.ConditionalCompareObjectEqual(LayerTemps.Keys.ElementAtOrDefault(i), cboLayers.Items[x], false))
					{
						SaveTemplate();
						break;
					}
				}

			}

			cboLayers.SelectedIndex = orgLayer;
			// With no starting selection (-1), nothing is reloaded.
			if (orgLayer >= 0)
			{
				cboLayers_SelectedIndexChanged(Conversions.ToString(cboLayers.Items[orgLayer]));
			}
		}

		private void cboPost_Click(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// On a ComboBox, SelectionChangeCommitted is raised only by a user choice. Setting
		/// SelectedIndex while a layer loads therefore does not call UpdateLayerToolsPost.
		/// </summary>
		private void cboPost_SelectionChangeCommitted(object sender, EventArgs e)
		{
			string PostP = cboPost.GetItemText(cboPost.SelectedItem);
			if (PostP != "")
			{
				UpdateLayerToolsPost(PostP);
			}
		}

		private void cboPost_SelectedIndexChanged(object sender, EventArgs e)
		{
		}
	}
}
