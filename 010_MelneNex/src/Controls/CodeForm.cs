/*
 * A fixed-size modal dialog with one Input field and OK and Cancel buttons. The constructor
 * relabels the field and the window title from the caller's text, limits entry to 19 characters,
 * and can also apply a font and a right-to-left layout. OK, or Enter through AcceptButton, copies
 * the field into the static Code property and then closes the dialog. Cancel, or Esc through
 * CancelButton, closes the dialog with DialogResult.Cancel and leaves Code unchanged, so callers
 * should read CodeForm.Code only after ShowDialog returns OK.
 */
using System.Drawing;
using System.Windows.Forms;

namespace MelneNex.Controls
{
    /// <summary>
    /// Provides a dialog where the user can be prompted to enter a code
    /// </summary>
    public class CodeForm : System.Windows.Forms.Form
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Button OK;
        private System.Windows.Forms.Button Cancel;
        public Input CodeValue;

        /// <summary>
        /// Cleans up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.OK = new System.Windows.Forms.Button();
            this.Cancel = new System.Windows.Forms.Button();
            this.CodeValue = new Input();
            this.SuspendLayout();
            // 
            // OK
            // 
            this.OK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.OK.Location = new System.Drawing.Point(17, 76);
            this.OK.Margin = new System.Windows.Forms.Padding(8);
            this.OK.Name = "OK";
            this.OK.Size = new System.Drawing.Size(87, 29);
            this.OK.TabIndex = 1;
            this.OK.Text = "OK";
            this.OK.UseVisualStyleBackColor = true;
            this.OK.Click += new System.EventHandler(this.OK_Click);
            // 
            // Cancel
            // 
            this.Cancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Cancel.Location = new System.Drawing.Point(253, 76);
            this.Cancel.Margin = new System.Windows.Forms.Padding(8);
            this.Cancel.Name = "Cancel";
            this.Cancel.Size = new System.Drawing.Size(87, 29);
            this.Cancel.TabIndex = 2;
            this.Cancel.Text = "Cancel";
            this.Cancel.UseVisualStyleBackColor = true;
            this.Cancel.Click += new System.EventHandler(this.Cancel_Click);
            // 
            // CodeValue
            // 
            this.CodeValue.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.CodeValue.BoxWidth = 180;
            this.CodeValue.IsPassword = false;
            this.CodeValue.LabelText = "Code";
            this.CodeValue.Location = new System.Drawing.Point(17, 17);
            this.CodeValue.Margin = new System.Windows.Forms.Padding(8);
            this.CodeValue.MaxLength = 32767;
            this.CodeValue.Name = "CodeValue";
            this.CodeValue.Size = new System.Drawing.Size(323, 24);
            this.CodeValue.TabIndex = 0;
            this.CodeValue.Value = "";
            this.CodeValue.ValueFont = new System.Drawing.Font("Courier New", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CodeValue.ValueFormat = Input.ValueFormats.ACode;
            // 
            // CodeForm
            // 
            this.AcceptButton = this.OK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 15F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.Cancel;
            this.ClientSize = new System.Drawing.Size(357, 122);
            this.Controls.Add(this.Cancel);
            this.Controls.Add(this.OK);
            this.Controls.Add(this.CodeValue);
            this.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "CodeForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Enter Code";
            this.ResumeLayout(false);
        }
        #endregion

        /// <summary>
        /// This is static, so every instance shares it and it keeps the last accepted code after
        /// the dialog closes. Only OK_Click writes it.
        /// </summary>
        public static string Code { get; set; }

        /// <summary>
        /// Creates an instance of the CodeForm class
        /// </summary>
        /// <param name="Title">Specifies the text to be placed in the window's title and next to the text box</param>
        /// <param name="RightToLeft">Specifies the layout of the window's controls</param>
        /// <param name="Font">If supplied, specifies the font for the window and its controls</param>
        public CodeForm(string Title, RightToLeft RightToLeft, Font Font)
        {
            InitializeComponent();
            // This must run after InitializeComponent, which sets MaxLength to 32767; otherwise
            // the designer value would replace the 19-character limit.
            CodeValue.MaxLength = 19;
            CodeValue.LabelText = Title;
            Text = "Enter " + Title;
            // A null font keeps the designer's 9 pt Arial.
            if (Font != null) { this.Font = Font; }
            this.RightToLeft = RightToLeft;
        }

        private void Cancel_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        private void OK_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.OK;
            // The code is copied before Close, while the Input control still holds the typed text.
            Code = CodeValue.Value;
            Close();
        }
    }
}
