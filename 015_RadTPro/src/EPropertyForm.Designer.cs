using MelneNex;

namespace RadTPro
{
    partial class EPropertyForm
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.OK = new System.Windows.Forms.Button();
            this.PEditor = new ParameterEditor();
            this.SuspendLayout();
            // 
            // OK
            // 
            this.OK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.OK.Location = new System.Drawing.Point(486, 377);
            this.OK.Name = "OK";
            this.OK.Size = new System.Drawing.Size(96, 32);
            this.OK.TabIndex = 1;
            this.OK.Text = "OK";
            this.OK.UseVisualStyleBackColor = true;
            this.OK.Click += new System.EventHandler(this.OK_Click);
            // 
            // PEditor
            // 
            this.PEditor.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.PEditor.BackColor = System.Drawing.SystemColors.Window;
            this.PEditor.Changed = false;
            this.PEditor.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.PEditor.Location = new System.Drawing.Point(9, 9);
            this.PEditor.Machine = null;
            this.PEditor.Margin = new System.Windows.Forms.Padding(0);
            this.PEditor.Name = "PEditor";
            this.PEditor.PartReg = null;
            this.PEditor.Size = new System.Drawing.Size(573, 400);
            this.PEditor.TabIndex = 0;
            // 
            // EPropertyForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(591, 418);
            this.Controls.Add(this.OK);
            this.Controls.Add(this.PEditor);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "EPropertyForm0";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = " Properties";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.EPropertyForm_FormClosing);
            this.Load += new System.EventHandler(this.EPropertyForm_Load);
            this.ResumeLayout(false);

        }

        private ParameterEditor PEditor;
        private System.Windows.Forms.Button OK;
    }
}
