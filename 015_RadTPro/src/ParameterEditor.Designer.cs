namespace RadTPro{
partial class ParameterEditor{
	private System.ComponentModel.IContainer components;
	private System.Windows.Forms.SplitContainer MainContainer;
	private System.Windows.Forms.TextBox Description;
	private System.Windows.Forms.Label ValueLabel;
	private System.Windows.Forms.ComboBox ValueBox;
	private System.Windows.Forms.ImageList ImageList;
	private System.Windows.Forms.TreeView ParameterList;
	private System.Windows.Forms.Button SetButton;
	private System.Windows.Forms.Button AddKey;

	protected override void Dispose(bool disposing){
		if(disposing&&components!=null){
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	private void InitializeComponent(){
		this.components=new System.ComponentModel.Container();
		System.ComponentModel.ComponentResourceManager resources=new System.ComponentModel.ComponentResourceManager(typeof(ParameterEditor));
		this.MainContainer=new System.Windows.Forms.SplitContainer();
		this.ParameterList=new System.Windows.Forms.TreeView();
		this.ImageList=new System.Windows.Forms.ImageList(this.components);
		this.AddKey=new System.Windows.Forms.Button();
		this.SetButton=new System.Windows.Forms.Button();
		this.Description=new System.Windows.Forms.TextBox();
		this.ValueLabel=new System.Windows.Forms.Label();
		this.ValueBox=new System.Windows.Forms.ComboBox();
		((System.ComponentModel.ISupportInitialize)(this.MainContainer)).BeginInit();
		this.MainContainer.Panel1.SuspendLayout();
		this.MainContainer.Panel2.SuspendLayout();
		this.MainContainer.SuspendLayout();
		this.SuspendLayout();
		// 
		// MainContainer
		// 
		this.MainContainer.Dock=System.Windows.Forms.DockStyle.Fill;
		this.MainContainer.Location=new System.Drawing.Point(0,0);
		this.MainContainer.Margin=new System.Windows.Forms.Padding(0);
		this.MainContainer.Name="MainContainer";
		this.MainContainer.Panel1.Controls.Add(this.ParameterList);
		this.MainContainer.Panel1MinSize=200;
		this.MainContainer.Panel2.BackColor=System.Drawing.SystemColors.Control;
		this.MainContainer.Panel2.Controls.Add(this.AddKey);
		this.MainContainer.Panel2.Controls.Add(this.SetButton);
		this.MainContainer.Panel2.Controls.Add(this.Description);
		this.MainContainer.Panel2.Controls.Add(this.ValueLabel);
		this.MainContainer.Panel2.Controls.Add(this.ValueBox);
		this.MainContainer.Panel2MinSize=240;
		this.MainContainer.Size=new System.Drawing.Size(700,246);
		this.MainContainer.SplitterDistance=410;
		this.MainContainer.SplitterIncrement=4;
		this.MainContainer.SplitterWidth=8;
		this.MainContainer.TabIndex=0;
		// 
		// ParameterList
		// 
		this.ParameterList.Anchor=((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top|System.Windows.Forms.AnchorStyles.Bottom)
			|System.Windows.Forms.AnchorStyles.Left)
			|System.Windows.Forms.AnchorStyles.Right)));
		this.ParameterList.BorderStyle=System.Windows.Forms.BorderStyle.FixedSingle;
		this.ParameterList.FullRowSelect=true;
		this.ParameterList.HideSelection=false;
		this.ParameterList.ImageIndex=0;
		this.ParameterList.ImageList=this.ImageList;
		this.ParameterList.ItemHeight=22;
		this.ParameterList.Location=new System.Drawing.Point(8,8);
		this.ParameterList.Margin=new System.Windows.Forms.Padding(8,8,0,8);
		this.ParameterList.Name="ParameterList";
		this.ParameterList.SelectedImageIndex=0;
		this.ParameterList.Size=new System.Drawing.Size(402,230);
		this.ParameterList.TabIndex=0;
		this.ParameterList.AfterSelect+=new System.Windows.Forms.TreeViewEventHandler(this.ParameterList_AfterSelect);
		this.ParameterList.KeyDown+=new System.Windows.Forms.KeyEventHandler(this.ParameterList_KeyDown);
		this.ParameterList.KeyPress+=new System.Windows.Forms.KeyPressEventHandler(this.ParameterList_KeyPress);
		this.ParameterList.MouseDoubleClick+=new System.Windows.Forms.MouseEventHandler(this.ParameterList_MouseDoubleClick);
		// 
		// ImageList
		// 
		this.ImageList.ImageStream=((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImageList.ImageStream")));
		this.ImageList.TransparentColor=System.Drawing.Color.Transparent;
		this.ImageList.Images.SetKeyName(0,"New.png");
		this.ImageList.Images.SetKeyName(1,"Folder.png");
		this.ImageList.Images.SetKeyName(2,"New.png");
		this.ImageList.Images.SetKeyName(3,"Folder.png");
		// 
		// AddKey
		// 
		this.AddKey.Location=new System.Drawing.Point(8,57);
		this.AddKey.Margin=new System.Windows.Forms.Padding(8,0,8,0);
		this.AddKey.Name="AddKey";
		this.AddKey.Size=new System.Drawing.Size(102,26);
		this.AddKey.TabIndex=4;
		this.AddKey.Tag="AddKey";
		this.AddKey.Text="Add Key";
		this.AddKey.UseVisualStyleBackColor=true;
		this.AddKey.Visible=false;
		this.AddKey.Click+=new System.EventHandler(this.AddKey_Click);
		// 
		// SetButton
		// 
		this.SetButton.Anchor=((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top|System.Windows.Forms.AnchorStyles.Right)));
		this.SetButton.Enabled=false;
		this.SetButton.Location=new System.Drawing.Point(194,23);
		this.SetButton.Margin=new System.Windows.Forms.Padding(8,0,8,0);
		this.SetButton.Name="SetButton";
		this.SetButton.Size=new System.Drawing.Size(52,26);
		this.SetButton.TabIndex=3;
		this.SetButton.Text="Set";
		this.SetButton.UseVisualStyleBackColor=true;
		this.SetButton.Click+=new System.EventHandler(this.SetButton_Click);
		// 
		// Description
		// 
		this.Description.Anchor=((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top|System.Windows.Forms.AnchorStyles.Bottom)
			|System.Windows.Forms.AnchorStyles.Left)
			|System.Windows.Forms.AnchorStyles.Right)));
		this.Description.BackColor=System.Drawing.SystemColors.Control;
		this.Description.BorderStyle=System.Windows.Forms.BorderStyle.None;
		this.Description.Location=new System.Drawing.Point(8,57);
		this.Description.Margin=new System.Windows.Forms.Padding(8);
		this.Description.Multiline=true;
		this.Description.Name="Description";
		this.Description.ReadOnly=true;
		this.Description.Size=new System.Drawing.Size(238,181);
		this.Description.TabIndex=2;
		// 
		// ValueLabel
		// 
		this.ValueLabel.Anchor=((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top|System.Windows.Forms.AnchorStyles.Left)
			|System.Windows.Forms.AnchorStyles.Right)));
		this.ValueLabel.AutoEllipsis=true;
		this.ValueLabel.AutoSize=true;
		this.ValueLabel.Location=new System.Drawing.Point(5,5);
		this.ValueLabel.Margin=new System.Windows.Forms.Padding(5,0,0,0);
		this.ValueLabel.Name="ValueLabel";
		this.ValueLabel.Size=new System.Drawing.Size(40,16);
		this.ValueLabel.TabIndex=1;
		this.ValueLabel.Text="Value";
		// 
		// ValueBox
		// 
		this.ValueBox.Anchor=((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top|System.Windows.Forms.AnchorStyles.Left)
			|System.Windows.Forms.AnchorStyles.Right)));
		this.ValueBox.DropDownHeight=212;
		this.ValueBox.Enabled=false;
		this.ValueBox.FormattingEnabled=true;
		this.ValueBox.IntegralHeight=false;
		this.ValueBox.Location=new System.Drawing.Point(8,25);
		this.ValueBox.Margin=new System.Windows.Forms.Padding(8,0,0,5);
		this.ValueBox.Name="ValueBox";
		this.ValueBox.Size=new System.Drawing.Size(178,24);
		this.ValueBox.TabIndex=0;
		this.ValueBox.DrawItem+=new System.Windows.Forms.DrawItemEventHandler(this.ValueBox_DrawItem);
		this.ValueBox.TextChanged+=new System.EventHandler(this.ValueBox_TextChanged);
		this.ValueBox.KeyPress+=new System.Windows.Forms.KeyPressEventHandler(this.ValueBox_KeyPress);
		// 
		// ParameterEditor
		// 
		this.AutoScaleMode=System.Windows.Forms.AutoScaleMode.None;
		this.Controls.Add(this.MainContainer);
		this.Font=new System.Drawing.Font("Tahoma",9.75F,System.Drawing.FontStyle.Regular,System.Drawing.GraphicsUnit.Point,((byte)(0)));
		this.Margin=new System.Windows.Forms.Padding(3,4,3,4);
		this.Name="ParameterEditor";
		this.Size=new System.Drawing.Size(700,246);
		this.Load+=new System.EventHandler(this.ParameterEditor_Load);
		this.MainContainer.Panel1.ResumeLayout(false);
		this.MainContainer.Panel2.ResumeLayout(false);
		this.MainContainer.Panel2.PerformLayout();
		((System.ComponentModel.ISupportInitialize)(this.MainContainer)).EndInit();
		this.MainContainer.ResumeLayout(false);
		this.ResumeLayout(false);
	}
}
}
