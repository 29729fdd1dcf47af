namespace RadTPro
{
    partial class LocationBox
    {
        private System.ComponentModel.IContainer components = null;

        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // LocationBox
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.DoubleBuffered = true;
            this.Font = new System.Drawing.Font("Courier New", 27.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(178)));
            this.Margin = new System.Windows.Forms.Padding(0);
            this.Name = "LocationBox";
            this.Size = new System.Drawing.Size(357, 300);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.LocationBox_Paint);
            this.SizeChanged += new System.EventHandler(this.LocationBox_SizeChanged);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
