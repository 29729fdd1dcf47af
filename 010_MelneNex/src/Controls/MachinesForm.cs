/*
 * A dialog that lists every subkey of a given registry key as a checkable item labelled with its
 * "Text" value and subkey name. Checking or unchecking an item writes that subkey's "Enabled"
 * value at once. Pressing Delete on a selected item removes the subkey tree after confirmation. OK
 * only closes the form with DialogResult.OK, since the changes are already written.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using Microsoft.Win32;

namespace MelneNex.Controls
{
	public class MachinesForm : Form
	{
		private RegistryKey BaseRegister;
		private IContainer components;
		private CheckedListBox MachinesList;
		private Button OK;
		/// <summary>
		/// Maps each item's display text to its open subkey; the text includes the subkey name.
		/// </summary>
		private Dictionary<string, RegistryKey> Machines = new Dictionary<string, RegistryKey>();

		public MachinesForm( RegistryKey BaseRegister )
		{
			this.BaseRegister = BaseRegister;
			InitializeComponent();
		}

		private void OK_Click( object sender, EventArgs e )
		{
			DialogResult = DialogResult.OK;
			Close();
		}

		private void MachinesForm_Load( object sender, EventArgs e )
		{
			this.Text = Translate( this.Text );
			foreach ( string Name in BaseRegister.GetSubKeyNames() ) {
				// CreateSubKey opens the existing key writable, which the SetValue calls in
				// ItemCheck require.
				RegistryKey R = BaseRegister.CreateSubKey( Name );
				// A trimmed "1" or "true" in any case counts as checked.
				string EnabledString = R.GetValue( "Enabled", "" ).ToString().Trim().ToLower();
				string Text = R.GetValue( "Text", "" ).ToString() + " ( " + Name + " )";
				Machines.Add( Text, R );
				MachinesList.Items.Add( Text, EnabledString == "1" || EnabledString == "true" );
			}
			// Items are looked up by text rather than position, so sorting after filling keeps the
			// map valid.
			MachinesList.Sorted = true;
		}

		private void MachinesList_ItemCheck( object sender, ItemCheckEventArgs e )
		{
			// ItemCheck fires before the state changes, so e.NewValue is the state to store.
			Machines[(string)MachinesList.Items[e.Index]].SetValue( "Enabled", e.NewValue == CheckState.Checked ? "True" : "False" );
		}

		private void MachinesList_KeyDown( object sender, KeyEventArgs e )
		{
			if ( e.KeyCode == Keys.Delete && MachinesList.SelectedIndex >= 0 ) {
				string Caption = Translate( "Are you sure you want to delete." );
				string Title = Translate( "Delete selected machine" );
				if ( MessageBox.Show( Caption + " \"" + MachinesList.SelectedItem.ToString() + "\".", Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question ) == DialogResult.Yes ) {
					string Name = Machines[(string)MachinesList.SelectedItem].Name;
					// RegistryKey.Name is the full path; its last segment is the subkey name under
					// BaseRegister.
					BaseRegister.DeleteSubKeyTree( Name.Substring( Name.LastIndexOf( "\\" ) + 1 ) );
					MachinesList.Items.RemoveAt( MachinesList.SelectedIndex );
				}
			}
		}

		// Inside functions ************************************************************************************************************************************************************************

		private string Translate( string Text )
		{
			// Returns the text unchanged.
			return Text;
		}

		protected override void Dispose( bool disposing )
		{
			if ( disposing && components != null ) {
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			MachinesList = new CheckedListBox();
			OK = new Button();
			SuspendLayout();
			MachinesList.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			MachinesList.FormattingEnabled = true;
			MachinesList.Location = new Point( 9, 9 );
			MachinesList.Margin = new Padding( 0 );
			MachinesList.Name = "MachinesList";
			MachinesList.Size = new Size( 373, 274 );
			MachinesList.TabIndex = 0;
			MachinesList.ItemCheck += new ItemCheckEventHandler( MachinesList_ItemCheck );
			MachinesList.KeyDown += new KeyEventHandler( MachinesList_KeyDown );
			OK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
			OK.Location = new Point( 286, 291 );
			OK.Margin = new Padding( 0, 8, 0, 0 );
			OK.Name = "OK";
			OK.Size = new Size( 96, 32 );
			OK.TabIndex = 1;
			OK.Text = "OK";
			OK.UseVisualStyleBackColor = true;
			OK.Click += new EventHandler( OK_Click );
			AcceptButton = OK;
			AutoScaleMode = AutoScaleMode.None;
			ClientSize = new Size( 391, 331 );
			this.Controls.Add( OK );
			this.Controls.Add( MachinesList );
			Font = new Font( "Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 162 );
			MaximizeBox = false;
			MinimizeBox = false;
			Name = "MachinesForm";
			ShowIcon = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			this.Text = "Set Active Interfaces";
			Load += new EventHandler( MachinesForm_Load );
			ResumeLayout( false );
		}
	}
}
