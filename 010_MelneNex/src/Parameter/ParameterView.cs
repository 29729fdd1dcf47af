/*
 * A split editor for parameters: the Manager fills the tree for an access level, and the right
 * panel edits the selected entry. Selecting a tree node whose Tag is exactly a Key loads its name,
 * value, option list, default and description into the panel. Any other node clears and disables
 * the panel. After a selection at most one of SelectedKey and SelectedNode is set. Set, or Enter
 * in the value box, writes the text through Key.SetValue. Esc restores the stored text. For a node
 * named "Keyboard", a Select Key button appears and adds a child node named after the captured key
 * combination.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace MelneNex.Parameter
{
    public class ParameterView : UserControl
    {

        public Manager Manager { get; set; }
        Key SelectedKey;
        Node SelectedNode;

        public ParameterView()
        {
            InitializeComponent();
        }

        private void TreeView_AfterSelect(object sender, TreeViewEventArgs e)
        {
            // Tag must be non-null. The exact type test means a subclass of Key would take the
            // other branch.
            if (e.Node.Tag.GetType() == typeof(Key))
            {
                SelectedKey = (Key)e.Node.Tag;
                KeyLabel.Text = SelectedKey.Name;
                Value.Items.Clear();
                if (SelectedKey.ValueType.List != null) Value.Items.AddRange(SelectedKey.ValueType.List);
                // A ReadOnly value type allows picking only from the list; otherwise free text can
                // be typed.
                Value.DropDownStyle = SelectedKey.ValueType.ReadOnly ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
                Value.Text = SelectedKey.ToString();
                string s = SelectedKey.Default != null ? "Default : " + SelectedKey.Default.ToString() + "\n" : "";
                Description.Text = s + SelectedKey.ValueType.Description;
                // Editing is allowed when the manager's access level ranks above the parent node's
                // type, for top-level nodes, or under an Everyone node. The check compares enum
                // integer values, so it depends on their declaration order.
                bool b = (int)Manager.AccessLevel > (int)SelectedKey.Parent.NodeType || e.Node.Parent == null || ((Node)e.Node.Parent.Tag).NodeType == NodeType.Everyone;
                SetButton.Enabled =
                    Value.Enabled =
                    KeyLabel.Enabled =
                    Description.Enabled = b;
                SelectedNode = null;
                SelectKey.Visible = false;
            }
            else
            {
                SelectedNode = (Node)e.Node.Tag;
                Value.Items.Clear();
                Value.DropDownStyle = ComboBoxStyle.DropDown;
                Value.Text = Description.Text = KeyLabel.Text = "";
                SetButton.Enabled =
                    Value.Enabled =
                    KeyLabel.Enabled =
                    Description.Enabled = false;
                SelectedKey = null;
                // The key-capture button is offered only for a node whose name is exactly
                // "Keyboard".
                SelectKey.Visible = SelectedNode.Name == "Keyboard";
            }
        }

        private void SetButton_Click(object sender, EventArgs e)
        {
            if (SelectedKey != null)
            {
                SelectedKey.SetValue(Value.Text);
                // Shows the key's own text after SetValue rather than the typed text, so the box
                // reflects what is now stored.
                Value.Text = SelectedKey.ToString();
                TreeView.Focus();
            }
        }

        private void Value_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == 13)
            {
                // Enter (13) acts like the Set button. The null arguments are not used by
                // SetButton_Click.
                SetButton_Click(null, null);
                return;
            }

            // Esc (27) throws away the edit and selects the restored text.
            if (e.KeyChar == 27)
            {
                if (SelectedKey != null)
                {
                    Value.Text = SelectedKey.ToString();
                    Value.SelectAll();
                }
            }
        }

        private void TreeView_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            if (TreeView.SelectedNode == null) return;
            // Double-clicking a Key row moves focus to the value box for editing.
            if (TreeView.SelectedNode.Tag.GetType() == typeof(Key)) Value.Focus();
        }

        private void TreeView_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r' && SelectedKey != null) Value.Focus();
        }

        public void Update(AccessLevel AccessLevel)
        {
            Manager.FillTreeView(null, TreeView, AccessLevel);
        }

        private void View_FontChanged(object sender, EventArgs e)
        {
            // Scales row height from 20 px at 8.25 pt, e.g. an 11 pt font gives 20·11/8.25 ≈ 26.7,
            // rounded to 27.
            TreeView.ItemHeight = Convert.ToInt32(20 * Font.Size / 8.25f);
        }

        private void SelectKey_Click(object sender, EventArgs e)
        {
            MelneNex.Controls.SelectKey Dialog = new MelneNex.Controls.SelectKey();
            if(Dialog.ShowDialog()== DialogResult.OK)
            {
                // The dialog returns the captured key through a static property, not through the
                // instance.
                Keys Key = MelneNex.Controls.SelectKey.SelectedKey;
                List<string> List = new List<string>();
                // Builds a name such as "Ctrl+Alt+F5", always in Shift, Ctrl, Alt order. Masking
                // with Keys.KeyCode removes the modifier bits from the last part.
                if ((Key & Keys.Shift) != 0) List.Add("Shift");
                if ((Key & Keys.Control) != 0) List.Add("Ctrl");
                if ((Key & Keys.Alt) != 0) List.Add("Alt");
                List.Add((Key & Keys.KeyCode).ToString());
                // SelectedNode is set here because the button is visible only while a non-Key node
                // named Keyboard is selected.
                SelectedNode.AddNode(string.Join("+", List), NodeType.Inherit);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
                components.Dispose();
            base.Dispose(disposing);
        }

        #region Component Designer generated code
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.SplitContainer SC;
        private System.Windows.Forms.Label Description;
        private System.Windows.Forms.ComboBox Value;
        private System.Windows.Forms.Label KeyLabel;
        public System.Windows.Forms.TreeView TreeView;
        private System.Windows.Forms.Button SetButton;
        private System.Windows.Forms.Panel ListPanel;
        private System.Windows.Forms.Button SelectKey;

        private void InitializeComponent()
        {
            this.TreeView = new System.Windows.Forms.TreeView();
            this.SC = new System.Windows.Forms.SplitContainer();
            this.ListPanel = new System.Windows.Forms.Panel();
            this.SelectKey = new System.Windows.Forms.Button();
            this.SetButton = new System.Windows.Forms.Button();
            this.Description = new System.Windows.Forms.Label();
            this.Value = new System.Windows.Forms.ComboBox();
            this.KeyLabel = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.SC)).BeginInit();
            this.SC.Panel1.SuspendLayout();
            this.SC.Panel2.SuspendLayout();
            this.SC.SuspendLayout();
            this.ListPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // TreeView
            // 
            this.TreeView.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TreeView.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.TreeView.HideSelection = false;
            this.TreeView.Indent = 20;
            this.TreeView.ItemHeight = 20;
            this.TreeView.Location = new System.Drawing.Point(0, 8);
            this.TreeView.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.TreeView.Name = "TreeView";
            this.TreeView.Size = new System.Drawing.Size(290, 190);
            this.TreeView.TabIndex = 0;
            this.TreeView.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.TreeView_AfterSelect);
            this.TreeView.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TreeView_KeyPress);
            this.TreeView.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.TreeView_MouseDoubleClick);
            // 
            // SC
            // 
            this.SC.Dock = System.Windows.Forms.DockStyle.Fill;
            this.SC.Location = new System.Drawing.Point(0, 0);
            this.SC.Margin = new System.Windows.Forms.Padding(0);
            this.SC.Name = "SC";
            // 
            // SC.Panel1
            // 
            this.SC.Panel1.BackColor = System.Drawing.SystemColors.Window;
            this.SC.Panel1.Controls.Add(this.ListPanel);
            this.SC.Panel1MinSize = 250;
            // 
            // SC.Panel2
            // 
            this.SC.Panel2.Controls.Add(this.SelectKey);
            this.SC.Panel2.Controls.Add(this.SetButton);
            this.SC.Panel2.Controls.Add(this.Description);
            this.SC.Panel2.Controls.Add(this.Value);
            this.SC.Panel2.Controls.Add(this.KeyLabel);
            this.SC.Panel2MinSize = 200;
            this.SC.Size = new System.Drawing.Size(500, 200);
            this.SC.SplitterDistance = 292;
            this.SC.SplitterIncrement = 8;
            this.SC.SplitterWidth = 8;
            this.SC.TabIndex = 1;
            // 
            // ListPanel
            // 
            this.ListPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.ListPanel.Controls.Add(this.TreeView);
            this.ListPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ListPanel.Location = new System.Drawing.Point(0, 0);
            this.ListPanel.Margin = new System.Windows.Forms.Padding(0);
            this.ListPanel.Name = "ListPanel";
            this.ListPanel.Size = new System.Drawing.Size(292, 200);
            this.ListPanel.TabIndex = 2;
            // 
            // SelectKey
            // 
            this.SelectKey.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.SelectKey.Location = new System.Drawing.Point(100, 177);
            this.SelectKey.Margin = new System.Windows.Forms.Padding(8, 8, 0, 0);
            this.SelectKey.Name = "SelectKey";
            this.SelectKey.Size = new System.Drawing.Size(92, 23);
            this.SelectKey.TabIndex = 4;
            this.SelectKey.Text = "Select Key";
            this.SelectKey.UseVisualStyleBackColor = true;
            this.SelectKey.Visible = false;
            this.SelectKey.Click += new System.EventHandler(this.SelectKey_Click);
            // 
            // SetButton
            // 
            this.SetButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.SetButton.Location = new System.Drawing.Point(146, 21);
            this.SetButton.Margin = new System.Windows.Forms.Padding(4, 0, 0, 0);
            this.SetButton.Name = "SetButton";
            this.SetButton.Size = new System.Drawing.Size(46, 23);
            this.SetButton.TabIndex = 3;
            this.SetButton.Text = "Set";
            this.SetButton.UseVisualStyleBackColor = true;
            this.SetButton.Click += new System.EventHandler(this.SetButton_Click);
            // 
            // Description
            // 
            this.Description.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.Description.AutoEllipsis = true;
            this.Description.Location = new System.Drawing.Point(0, 61);
            this.Description.Margin = new System.Windows.Forms.Padding(0, 16, 0, 0);
            this.Description.Name = "Description";
            this.Description.Size = new System.Drawing.Size(180, 139);
            this.Description.TabIndex = 2;
            // 
            // Value
            // 
            this.Value.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.Value.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.Value.FormattingEnabled = true;
            this.Value.Location = new System.Drawing.Point(0, 22);
            this.Value.Margin = new System.Windows.Forms.Padding(0);
            this.Value.MaxDropDownItems = 16;
            this.Value.Name = "Value";
            this.Value.Size = new System.Drawing.Size(142, 21);
            this.Value.TabIndex = 1;
            this.Value.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Value_KeyPress);
            // 
            // KeyLabel
            // 
            this.KeyLabel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.KeyLabel.AutoEllipsis = true;
            this.KeyLabel.Location = new System.Drawing.Point(0, 0);
            this.KeyLabel.Margin = new System.Windows.Forms.Padding(0);
            this.KeyLabel.Name = "KeyLabel";
            this.KeyLabel.Size = new System.Drawing.Size(180, 22);
            this.KeyLabel.TabIndex = 0;
            this.KeyLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // ParameterView
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.Controls.Add(this.SC);
            this.Margin = new System.Windows.Forms.Padding(0);
            this.MinimumSize = new System.Drawing.Size(400, 200);
            this.Name = "ParameterView";
            this.Size = new System.Drawing.Size(500, 200);
            this.FontChanged += new System.EventHandler(this.View_FontChanged);
            this.SC.Panel1.ResumeLayout(false);
            this.SC.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.SC)).EndInit();
            this.SC.ResumeLayout(false);
            this.ListPanel.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
