namespace RadTPro {
  partial class GCodeBox {
    private System.ComponentModel.IContainer components = null;

    protected override void Dispose(bool disposing) {
      if (disposing && (components != null)) {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    private void InitializeComponent() {
      this.Slider = new System.Windows.Forms.Button();
      this.SuspendLayout();
      // 
      // Slider
      // 
      this.Slider.Location = new System.Drawing.Point(332, 0);
      this.Slider.Margin = new System.Windows.Forms.Padding(0);
      this.Slider.Name = "Slider";
      this.Slider.Size = new System.Drawing.Size(77, 62);
      this.Slider.TabIndex = 0;
      this.Slider.UseVisualStyleBackColor = true;
      this.Slider.Enter += new System.EventHandler(this.GCodeBox_Enter);
      this.Slider.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Slider_KeyDown);
      this.Slider.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Slider_MouseDown);
      this.Slider.MouseEnter += new System.EventHandler(this.GCodeBox_Enter);
      this.Slider.MouseMove += new System.Windows.Forms.MouseEventHandler(this.Slider_MouseMove);
      this.Slider.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Slider_MouseUp);
      // 
      // GCodeBox
      // 
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
      this.Controls.Add(this.Slider);
      this.DoubleBuffered = true;
      this.Margin = new System.Windows.Forms.Padding(0);
      this.Name = "GCodeBox";
      this.Size = new System.Drawing.Size(409, 278);
      this.Load += new System.EventHandler(this.GCodeBox_Load);
      this.SizeChanged += new System.EventHandler(this.GCodeBox_SizeChanged);
      this.Paint += new System.Windows.Forms.PaintEventHandler(this.GCodeBox_Paint);
      this.Enter += new System.EventHandler(this.GCodeBox_Enter);
      this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.GCodeBox_MouseDown);
      this.MouseEnter += new System.EventHandler(this.GCodeBox_Enter);
      this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.GCodeBox_MouseUp);
      this.ResumeLayout(false);
    }

    public System.Windows.Forms.Button Slider;
  }
}
