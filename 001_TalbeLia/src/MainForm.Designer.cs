using System;
using System.Collections.Generic;
using System.Linq;

namespace TalbeLia
{
    partial class MainForm
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
            this.SelectedAxisG = new System.Windows.Forms.GroupBox();
            this.FCL = new System.Windows.Forms.Label();
            this.StepT = new System.Windows.Forms.ComboBox();
            this.DirectionL = new System.Windows.Forms.Label();
            this.DirectionC = new System.Windows.Forms.ComboBox();
            this.StepL = new System.Windows.Forms.Label();
            this.AxisL = new System.Windows.Forms.Label();
            this.AxisC = new System.Windows.Forms.ComboBox();
            this.DecreaseF = new System.Windows.Forms.Button();
            this.IncreaseF = new System.Windows.Forms.Button();
            this.VelocityT = new System.Windows.Forms.ComboBox();
            this.VelocityL = new System.Windows.Forms.Label();
            this.CJogN = new System.Windows.Forms.Button();
            this.CJogP = new System.Windows.Forms.Button();
            this.LengthT = new System.Windows.Forms.ComboBox();
            this.LengthL = new System.Windows.Forms.Label();
            this.Exit = new System.Windows.Forms.Button();
            this.ProgressBar = new System.Windows.Forms.ProgressBar();
            this.BrakeTimer = new System.Windows.Forms.Timer(this.components);
            this.FCStart = new System.Windows.Forms.Button();
            this.FCL2 = new System.Windows.Forms.Label();
            this.FCL1 = new System.Windows.Forms.Label();
            this.FCLocation1 = new System.Windows.Forms.TextBox();
            this.FCLocation2 = new System.Windows.Forms.TextBox();
            this.FCalibrate = new System.Windows.Forms.Button();
            this.JogGroup = new System.Windows.Forms.GroupBox();
            this.Mode = new System.Windows.Forms.Button();
            this.CalibrationGroup = new System.Windows.Forms.GroupBox();
            this.ControllerGroup = new System.Windows.Forms.GroupBox();
            this.ActiveAxesValue = new System.Windows.Forms.Label();
            this.SerialValue = new System.Windows.Forms.Label();
            this.Serial = new System.Windows.Forms.Label();
            this.ActiveAxes = new System.Windows.Forms.Label();
            this.ACodeL = new System.Windows.Forms.Label();
            this.ACode = new System.Windows.Forms.TextBox();
            this.ConnectionL = new System.Windows.Forms.Label();
            this.Connection = new System.Windows.Forms.ComboBox();
            this.SelectedAxisG.SuspendLayout();
            this.JogGroup.SuspendLayout();
            this.CalibrationGroup.SuspendLayout();
            this.ControllerGroup.SuspendLayout();
            this.SuspendLayout();
            // 
            // SelectedAxisG
            // 
            this.SelectedAxisG.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.SelectedAxisG.Controls.Add(this.FCL);
            this.SelectedAxisG.Controls.Add(this.StepT);
            this.SelectedAxisG.Controls.Add(this.DirectionL);
            this.SelectedAxisG.Controls.Add(this.DirectionC);
            this.SelectedAxisG.Controls.Add(this.StepL);
            this.SelectedAxisG.Controls.Add(this.AxisL);
            this.SelectedAxisG.Controls.Add(this.AxisC);
            this.SelectedAxisG.Enabled = false;
            this.SelectedAxisG.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.SelectedAxisG.Location = new System.Drawing.Point(338, 14);
            this.SelectedAxisG.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.SelectedAxisG.Name = "SelectedAxisG";
            this.SelectedAxisG.Padding = new System.Windows.Forms.Padding(8);
            this.SelectedAxisG.Size = new System.Drawing.Size(321, 157);
            this.SelectedAxisG.TabIndex = 100;
            this.SelectedAxisG.TabStop = false;
            this.SelectedAxisG.Text = "Axis";
            // 
            // FCL
            // 
            this.FCL.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.FCL.AutoSize = true;
            this.FCL.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FCL.Location = new System.Drawing.Point(9, 31);
            this.FCL.Name = "FCL";
            this.FCL.Size = new System.Drawing.Size(55, 16);
            this.FCL.TabIndex = 38;
            this.FCL.Text = "Location";
            // 
            // StepT
            // 
            this.StepT.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.StepT.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.StepT.FormattingEnabled = true;
            this.StepT.Location = new System.Drawing.Point(122, 125);
            this.StepT.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.StepT.Name = "StepT";
            this.StepT.Size = new System.Drawing.Size(192, 24);
            this.StepT.TabIndex = 103;
            this.StepT.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.StepT_KeyPress);
            this.StepT.Validating += new System.ComponentModel.CancelEventHandler(this.StepT_Validating);
            // 
            // DirectionL
            // 
            this.DirectionL.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.DirectionL.AutoSize = true;
            this.DirectionL.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.DirectionL.Location = new System.Drawing.Point(9, 96);
            this.DirectionL.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.DirectionL.Name = "DirectionL";
            this.DirectionL.Size = new System.Drawing.Size(58, 16);
            this.DirectionL.TabIndex = 12;
            this.DirectionL.Text = "Direction";
            // 
            // DirectionC
            // 
            this.DirectionC.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.DirectionC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.DirectionC.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.DirectionC.FormattingEnabled = true;
            this.DirectionC.Items.AddRange(new object[] {
            "Positive",
            "Negative"});
            this.DirectionC.Location = new System.Drawing.Point(218, 93);
            this.DirectionC.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.DirectionC.Name = "DirectionC";
            this.DirectionC.Size = new System.Drawing.Size(96, 24);
            this.DirectionC.TabIndex = 102;
            this.DirectionC.SelectedIndexChanged += new System.EventHandler(this.DirectionC_SelectedIndexChanged);
            // 
            // StepL
            // 
            this.StepL.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.StepL.AutoSize = true;
            this.StepL.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.StepL.Location = new System.Drawing.Point(9, 129);
            this.StepL.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.StepL.Name = "StepL";
            this.StepL.Size = new System.Drawing.Size(34, 16);
            this.StepL.TabIndex = 14;
            this.StepL.Text = "Step";
            // 
            // AxisL
            // 
            this.AxisL.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.AxisL.AutoSize = true;
            this.AxisL.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.AxisL.Location = new System.Drawing.Point(9, 64);
            this.AxisL.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.AxisL.Name = "AxisL";
            this.AxisL.Size = new System.Drawing.Size(31, 16);
            this.AxisL.TabIndex = 10;
            this.AxisL.Text = "Axis";
            // 
            // AxisC
            // 
            this.AxisC.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.AxisC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.AxisC.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.AxisC.FormattingEnabled = true;
            this.AxisC.Location = new System.Drawing.Point(218, 61);
            this.AxisC.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.AxisC.Name = "AxisC";
            this.AxisC.Size = new System.Drawing.Size(96, 24);
            this.AxisC.TabIndex = 101;
            this.AxisC.SelectedIndexChanged += new System.EventHandler(this.AxisC_SelectedIndexChanged);
            // 
            // DecreaseF
            // 
            this.DecreaseF.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.DecreaseF.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.DecreaseF.Location = new System.Drawing.Point(158, 61);
            this.DecreaseF.Margin = new System.Windows.Forms.Padding(8, 8, 0, 8);
            this.DecreaseF.Name = "DecreaseF";
            this.DecreaseF.Size = new System.Drawing.Size(24, 24);
            this.DecreaseF.TabIndex = 204;
            this.DecreaseF.Text = "-";
            this.DecreaseF.UseVisualStyleBackColor = true;
            this.DecreaseF.Click += new System.EventHandler(this.DecreaseF_Click);
            // 
            // IncreaseF
            // 
            this.IncreaseF.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.IncreaseF.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.IncreaseF.Location = new System.Drawing.Point(185, 61);
            this.IncreaseF.Margin = new System.Windows.Forms.Padding(8);
            this.IncreaseF.Name = "IncreaseF";
            this.IncreaseF.Size = new System.Drawing.Size(24, 24);
            this.IncreaseF.TabIndex = 203;
            this.IncreaseF.Text = "+";
            this.IncreaseF.UseVisualStyleBackColor = true;
            this.IncreaseF.Click += new System.EventHandler(this.IncreaseF_Click);
            // 
            // VelocityT
            // 
            this.VelocityT.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.VelocityT.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.VelocityT.FormattingEnabled = true;
            this.VelocityT.Items.AddRange(new object[] {
            "0.01",
            "0.1",
            "1",
            "2",
            "5",
            "10",
            "20",
            "50",
            "100",
            "200",
            "300",
            "500"});
            this.VelocityT.Location = new System.Drawing.Point(217, 61);
            this.VelocityT.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.VelocityT.Name = "VelocityT";
            this.VelocityT.Size = new System.Drawing.Size(96, 24);
            this.VelocityT.TabIndex = 202;
            this.VelocityT.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.VelocityT_KeyPress);
            this.VelocityT.Validating += new System.ComponentModel.CancelEventHandler(this.VelocityT_Validating);
            // 
            // VelocityL
            // 
            this.VelocityL.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.VelocityL.AutoSize = true;
            this.VelocityL.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.VelocityL.Location = new System.Drawing.Point(9, 64);
            this.VelocityL.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.VelocityL.Name = "VelocityL";
            this.VelocityL.Size = new System.Drawing.Size(52, 16);
            this.VelocityL.TabIndex = 19;
            this.VelocityL.Text = "Velocity";
            // 
            // CJogN
            // 
            this.CJogN.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CJogN.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CJogN.Location = new System.Drawing.Point(8, 93);
            this.CJogN.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.CJogN.Name = "CJogN";
            this.CJogN.Size = new System.Drawing.Size(96, 32);
            this.CJogN.TabIndex = 205;
            this.CJogN.Text = "-";
            this.CJogN.UseVisualStyleBackColor = true;
            this.CJogN.MouseDown += new System.Windows.Forms.MouseEventHandler(this.CJogN_MouseDown);
            this.CJogN.MouseUp += new System.Windows.Forms.MouseEventHandler(this.CJog_MouseUp);
            // 
            // CJogP
            // 
            this.CJogP.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CJogP.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CJogP.Location = new System.Drawing.Point(217, 93);
            this.CJogP.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.CJogP.Name = "CJogP";
            this.CJogP.Size = new System.Drawing.Size(96, 32);
            this.CJogP.TabIndex = 207;
            this.CJogP.Text = "+";
            this.CJogP.UseVisualStyleBackColor = true;
            this.CJogP.MouseDown += new System.Windows.Forms.MouseEventHandler(this.CJogP_MouseDown);
            this.CJogP.MouseUp += new System.Windows.Forms.MouseEventHandler(this.CJog_MouseUp);
            // 
            // LengthT
            // 
            this.LengthT.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.LengthT.Enabled = false;
            this.LengthT.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.LengthT.FormattingEnabled = true;
            this.LengthT.Items.AddRange(new object[] {
            "10",
            "50",
            "100",
            "200",
            "500",
            "1000",
            "2000",
            "3000"});
            this.LengthT.Location = new System.Drawing.Point(217, 29);
            this.LengthT.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.LengthT.Name = "LengthT";
            this.LengthT.Size = new System.Drawing.Size(96, 24);
            this.LengthT.TabIndex = 201;
            this.LengthT.Validating += new System.ComponentModel.CancelEventHandler(this.LengthT_Validating);
            // 
            // LengthL
            // 
            this.LengthL.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.LengthL.AutoSize = true;
            this.LengthL.Enabled = false;
            this.LengthL.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.LengthL.Location = new System.Drawing.Point(9, 32);
            this.LengthL.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.LengthL.Name = "LengthL";
            this.LengthL.Size = new System.Drawing.Size(46, 16);
            this.LengthL.TabIndex = 50;
            this.LengthL.Text = "Length";
            // 
            // Exit
            // 
            this.Exit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Exit.Location = new System.Drawing.Point(563, 320);
            this.Exit.Margin = new System.Windows.Forms.Padding(8, 8, 0, 0);
            this.Exit.Name = "Exit";
            this.Exit.Size = new System.Drawing.Size(96, 32);
            this.Exit.TabIndex = 500;
            this.Exit.Text = "Exit";
            this.Exit.UseVisualStyleBackColor = true;
            this.Exit.Click += new System.EventHandler(this.Exit_Click);
            // 
            // ProgressBar
            // 
            this.ProgressBar.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.ProgressBar.Location = new System.Drawing.Point(9, 328);
            this.ProgressBar.Margin = new System.Windows.Forms.Padding(0);
            this.ProgressBar.MarqueeAnimationSpeed = 50;
            this.ProgressBar.Name = "ProgressBar";
            this.ProgressBar.Size = new System.Drawing.Size(546, 18);
            this.ProgressBar.TabIndex = 400;
            this.ProgressBar.Visible = false;
            // 
            // BrakeTimer
            // 
            this.BrakeTimer.Enabled = true;
            this.BrakeTimer.Interval = 1000;
            this.BrakeTimer.Tick += new System.EventHandler(this.BrakeTimer_Tick);
            // 
            // FCStart
            // 
            this.FCStart.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.FCStart.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FCStart.Location = new System.Drawing.Point(8, 93);
            this.FCStart.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.FCStart.Name = "FCStart";
            this.FCStart.Size = new System.Drawing.Size(96, 32);
            this.FCStart.TabIndex = 303;
            this.FCStart.Text = "Start";
            this.FCStart.UseVisualStyleBackColor = true;
            this.FCStart.Click += new System.EventHandler(this.FCStart_Click);
            // 
            // FCL2
            // 
            this.FCL2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.FCL2.AutoSize = true;
            this.FCL2.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FCL2.Location = new System.Drawing.Point(11, 65);
            this.FCL2.Name = "FCL2";
            this.FCL2.Size = new System.Drawing.Size(66, 16);
            this.FCL2.TabIndex = 30;
            this.FCL2.Text = "Location 2";
            // 
            // FCL1
            // 
            this.FCL1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.FCL1.AutoSize = true;
            this.FCL1.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FCL1.Location = new System.Drawing.Point(11, 34);
            this.FCL1.Name = "FCL1";
            this.FCL1.Size = new System.Drawing.Size(66, 16);
            this.FCL1.TabIndex = 28;
            this.FCL1.Text = "Location 1";
            // 
            // FCLocation1
            // 
            this.FCLocation1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.FCLocation1.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FCLocation1.Location = new System.Drawing.Point(217, 31);
            this.FCLocation1.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.FCLocation1.Name = "FCLocation1";
            this.FCLocation1.Size = new System.Drawing.Size(96, 23);
            this.FCLocation1.TabIndex = 301;
            this.FCLocation1.Text = "0";
            this.FCLocation1.TextChanged += new System.EventHandler(this.FCLocation1_TextChanged);
            this.FCLocation1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FCLocation1_KeyPress);
            // 
            // FCLocation2
            // 
            this.FCLocation2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.FCLocation2.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FCLocation2.Location = new System.Drawing.Point(217, 62);
            this.FCLocation2.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.FCLocation2.Name = "FCLocation2";
            this.FCLocation2.Size = new System.Drawing.Size(96, 23);
            this.FCLocation2.TabIndex = 302;
            this.FCLocation2.Text = "0";
            this.FCLocation2.TextChanged += new System.EventHandler(this.FCLocation2_TextChanged);
            this.FCLocation2.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FCLocation2_KeyPress);
            // 
            // FCalibrate
            // 
            this.FCalibrate.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.FCalibrate.Enabled = false;
            this.FCalibrate.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FCalibrate.Location = new System.Drawing.Point(217, 93);
            this.FCalibrate.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.FCalibrate.Name = "FCalibrate";
            this.FCalibrate.Size = new System.Drawing.Size(96, 32);
            this.FCalibrate.TabIndex = 304;
            this.FCalibrate.Text = "Calibrate";
            this.FCalibrate.UseVisualStyleBackColor = true;
            this.FCalibrate.Click += new System.EventHandler(this.FCalibrate_Click);
            // 
            // JogGroup
            // 
            this.JogGroup.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.JogGroup.Controls.Add(this.Mode);
            this.JogGroup.Controls.Add(this.DecreaseF);
            this.JogGroup.Controls.Add(this.CJogN);
            this.JogGroup.Controls.Add(this.IncreaseF);
            this.JogGroup.Controls.Add(this.LengthT);
            this.JogGroup.Controls.Add(this.LengthL);
            this.JogGroup.Controls.Add(this.CJogP);
            this.JogGroup.Controls.Add(this.VelocityT);
            this.JogGroup.Controls.Add(this.VelocityL);
            this.JogGroup.Enabled = false;
            this.JogGroup.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.JogGroup.Location = new System.Drawing.Point(9, 179);
            this.JogGroup.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.JogGroup.Name = "JogGroup";
            this.JogGroup.Padding = new System.Windows.Forms.Padding(8);
            this.JogGroup.Size = new System.Drawing.Size(321, 133);
            this.JogGroup.TabIndex = 200;
            this.JogGroup.TabStop = false;
            this.JogGroup.Text = "Continues Jog";
            // 
            // Mode
            // 
            this.Mode.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Mode.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Mode.Location = new System.Drawing.Point(113, 93);
            this.Mode.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.Mode.Name = "Mode";
            this.Mode.Size = new System.Drawing.Size(96, 32);
            this.Mode.TabIndex = 206;
            this.Mode.Text = "__________";
            this.Mode.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.Mode.UseVisualStyleBackColor = true;
            this.Mode.Click += new System.EventHandler(this.Mode_Click);
            // 
            // CalibrationGroup
            // 
            this.CalibrationGroup.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CalibrationGroup.Controls.Add(this.FCL2);
            this.CalibrationGroup.Controls.Add(this.FCalibrate);
            this.CalibrationGroup.Controls.Add(this.FCL1);
            this.CalibrationGroup.Controls.Add(this.FCStart);
            this.CalibrationGroup.Controls.Add(this.FCLocation1);
            this.CalibrationGroup.Controls.Add(this.FCLocation2);
            this.CalibrationGroup.Enabled = false;
            this.CalibrationGroup.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CalibrationGroup.Location = new System.Drawing.Point(338, 179);
            this.CalibrationGroup.Margin = new System.Windows.Forms.Padding(8, 8, 0, 0);
            this.CalibrationGroup.Name = "CalibrationGroup";
            this.CalibrationGroup.Padding = new System.Windows.Forms.Padding(8);
            this.CalibrationGroup.Size = new System.Drawing.Size(321, 133);
            this.CalibrationGroup.TabIndex = 300;
            this.CalibrationGroup.TabStop = false;
            this.CalibrationGroup.Text = "Calibration";
            // 
            // ControllerGroup
            // 
            this.ControllerGroup.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.ControllerGroup.Controls.Add(this.ActiveAxesValue);
            this.ControllerGroup.Controls.Add(this.SerialValue);
            this.ControllerGroup.Controls.Add(this.Serial);
            this.ControllerGroup.Controls.Add(this.ActiveAxes);
            this.ControllerGroup.Controls.Add(this.ACodeL);
            this.ControllerGroup.Controls.Add(this.ACode);
            this.ControllerGroup.Controls.Add(this.ConnectionL);
            this.ControllerGroup.Controls.Add(this.Connection);
            this.ControllerGroup.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ControllerGroup.Location = new System.Drawing.Point(9, 14);
            this.ControllerGroup.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.ControllerGroup.Name = "ControllerGroup";
            this.ControllerGroup.Padding = new System.Windows.Forms.Padding(8);
            this.ControllerGroup.Size = new System.Drawing.Size(321, 157);
            this.ControllerGroup.TabIndex = 0;
            this.ControllerGroup.TabStop = false;
            this.ControllerGroup.Text = "Controller";
            // 
            // ActiveAxesValue
            // 
            this.ActiveAxesValue.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.ActiveAxesValue.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ActiveAxesValue.Location = new System.Drawing.Point(220, 129);
            this.ActiveAxesValue.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.ActiveAxesValue.Name = "ActiveAxesValue";
            this.ActiveAxesValue.Size = new System.Drawing.Size(92, 16);
            this.ActiveAxesValue.TabIndex = 35;
            this.ActiveAxesValue.Text = "0";
            this.ActiveAxesValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // SerialValue
            // 
            this.SerialValue.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.SerialValue.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.SerialValue.Location = new System.Drawing.Point(217, 64);
            this.SerialValue.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.SerialValue.Name = "SerialValue";
            this.SerialValue.Size = new System.Drawing.Size(95, 16);
            this.SerialValue.TabIndex = 34;
            this.SerialValue.Text = "0";
            this.SerialValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Serial
            // 
            this.Serial.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Serial.AutoSize = true;
            this.Serial.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Serial.Location = new System.Drawing.Point(9, 64);
            this.Serial.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.Serial.Name = "Serial";
            this.Serial.Size = new System.Drawing.Size(41, 16);
            this.Serial.TabIndex = 33;
            this.Serial.Text = "Serial";
            // 
            // ActiveAxes
            // 
            this.ActiveAxes.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.ActiveAxes.AutoSize = true;
            this.ActiveAxes.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ActiveAxes.Location = new System.Drawing.Point(9, 129);
            this.ActiveAxes.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.ActiveAxes.Name = "ActiveAxes";
            this.ActiveAxes.Size = new System.Drawing.Size(73, 16);
            this.ActiveAxes.TabIndex = 32;
            this.ActiveAxes.Text = "Active Axes";
            // 
            // ACodeL
            // 
            this.ACodeL.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.ACodeL.AutoSize = true;
            this.ACodeL.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ACodeL.Location = new System.Drawing.Point(9, 98);
            this.ACodeL.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.ACodeL.Name = "ACodeL";
            this.ACodeL.Size = new System.Drawing.Size(96, 16);
            this.ACodeL.TabIndex = 31;
            this.ACodeL.Text = "Activation Code";
            // 
            // ACode
            // 
            this.ACode.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.ACode.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ACode.Location = new System.Drawing.Point(158, 94);
            this.ACode.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.ACode.Name = "ACode";
            this.ACode.Size = new System.Drawing.Size(155, 23);
            this.ACode.TabIndex = 2;
            this.ACode.Text = "0000-0000-0000-0000";
            this.ACode.Enter += new System.EventHandler(this.ACode_Enter);
            this.ACode.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.ACode_KeyPress);
            this.ACode.Validating += new System.ComponentModel.CancelEventHandler(this.ACode_Validating);
            // 
            // ConnectionL
            // 
            this.ConnectionL.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.ConnectionL.AutoSize = true;
            this.ConnectionL.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ConnectionL.Location = new System.Drawing.Point(9, 31);
            this.ConnectionL.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.ConnectionL.Name = "ConnectionL";
            this.ConnectionL.Size = new System.Drawing.Size(71, 16);
            this.ConnectionL.TabIndex = 10;
            this.ConnectionL.Text = "Connection";
            // 
            // Connection
            // 
            this.Connection.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.Connection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Connection.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Connection.FormattingEnabled = true;
            this.Connection.Items.AddRange(new object[] {
            "USB",
            "LAN"});
            this.Connection.Location = new System.Drawing.Point(217, 28);
            this.Connection.Margin = new System.Windows.Forms.Padding(0, 8, 0, 0);
            this.Connection.Name = "Connection";
            this.Connection.Size = new System.Drawing.Size(96, 24);
            this.Connection.TabIndex = 1;
            this.Connection.SelectedIndexChanged += new System.EventHandler(this.Connection_SelectedIndexChanged);
            // 
            // MainForm
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.ClientSize = new System.Drawing.Size(668, 361);
            this.Controls.Add(this.ControllerGroup);
            this.Controls.Add(this.CalibrationGroup);
            this.Controls.Add(this.JogGroup);
            this.Controls.Add(this.ProgressBar);
            this.Controls.Add(this.Exit);
            this.Controls.Add(this.SelectedAxisG);
            this.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.Name = "MainForm";
            this.Opacity = 0;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "CAM-Pro Calibrator";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.MainForm_FormClosing);
            this.Load += new System.EventHandler(this.MainForm_Load);
            this.SelectedAxisG.ResumeLayout(false);
            this.SelectedAxisG.PerformLayout();
            this.JogGroup.ResumeLayout(false);
            this.JogGroup.PerformLayout();
            this.CalibrationGroup.ResumeLayout(false);
            this.CalibrationGroup.PerformLayout();
            this.ControllerGroup.ResumeLayout(false);
            this.ControllerGroup.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox SelectedAxisG;
        private System.Windows.Forms.Button CJogN;
        private System.Windows.Forms.Button CJogP;
        private System.Windows.Forms.Label AxisL;
        private System.Windows.Forms.ComboBox AxisC;
        private System.Windows.Forms.Label StepL;
        private System.Windows.Forms.Label LengthL;
        private System.Windows.Forms.Label DirectionL;
        private System.Windows.Forms.ComboBox DirectionC;
        private System.Windows.Forms.ComboBox LengthT;
        private System.Windows.Forms.Button Exit;
        private System.Windows.Forms.ProgressBar ProgressBar;
        private System.Windows.Forms.ComboBox StepT;
        private System.Windows.Forms.ComboBox VelocityT;
        private System.Windows.Forms.Label VelocityL;
        private System.Windows.Forms.Timer BrakeTimer;
        private System.Windows.Forms.Button FCStart;
        private System.Windows.Forms.Label FCL2;
        private System.Windows.Forms.Label FCL1;
        private System.Windows.Forms.TextBox FCLocation1;
        private System.Windows.Forms.TextBox FCLocation2;
        private System.Windows.Forms.Button FCalibrate;
        private System.Windows.Forms.Button DecreaseF;
        private System.Windows.Forms.Button IncreaseF;
        private System.Windows.Forms.Label FCL;
        private System.Windows.Forms.GroupBox JogGroup;
        private System.Windows.Forms.Button Mode;
        private System.Windows.Forms.GroupBox CalibrationGroup;
        private System.Windows.Forms.GroupBox ControllerGroup;
        private System.Windows.Forms.Label Serial;
        private System.Windows.Forms.Label ActiveAxes;
        private System.Windows.Forms.Label ACodeL;
        private System.Windows.Forms.TextBox ACode;
        private System.Windows.Forms.Label ConnectionL;
        private System.Windows.Forms.ComboBox Connection;
        private System.Windows.Forms.Label ActiveAxesValue;
        private System.Windows.Forms.Label SerialValue;

        public static Microsoft.Win32.RegistryKey Machine;
        public static Microsoft.Win32.RegistryKey Sys;

        public Microsoft.Win32.RegistryKey SysA;
        public Microsoft.Win32.RegistryKey SysI;
        public Microsoft.Win32.RegistryKey SysO;
        public Microsoft.Win32.RegistryKey SysAN;

        public JalreRio.Driver.Directions GetDirection(Microsoft.Win32.RegistryKey Registry, string Key, JalreRio.Driver.Directions Default)
        {
            object X = Registry.GetValue(Key);

            if (X == null)
                return Default;

            string V = ((string)X).ToLower();
            if (V.Contains("positive") || V == "1")
                return JalreRio.Driver.Directions.Positive;
            else
                return JalreRio.Driver.Directions.Negative;
        }

        public float GetFloat(Microsoft.Win32.RegistryKey Registry, string Key, float Default)
        {
            object X = Registry.GetValue(Key);

            if (X == null)
                return Default;

            string S = X.ToString().Replace(",", ".");
            float V;

            if (float.TryParse(S, System.Globalization.NumberStyles.Float, Culture.NumberFormat, out V))
                return V;
            return Default;
        }

        public double GetDbl(Microsoft.Win32.RegistryKey Registry, string Key, double Default)
        {
            object X = Registry.GetValue(Key);

            if (X == null)
                return Default;

            string S = X.ToString().Replace(",", ".");
            double V;

            if (double.TryParse(S, System.Globalization.NumberStyles.Float, Culture.NumberFormat, out V))
                return V;
            return Default;
        }

        public string GetStr(Microsoft.Win32.RegistryKey Registry, string Key, string Default)
        {
            object X = Registry.GetValue(Key);

            if (X == null)
                return Default;

            return X.ToString();
        }

        public int GetInt(Microsoft.Win32.RegistryKey Registry, string Key, int Default)
        {
            object X = Registry.GetValue(Key);
            if (X == null)
                return Default;
            int V;
            if (int.TryParse(X.ToString(), out V))
                return V;
            else
                return Default;
        }

        public static bool GetBool(Microsoft.Win32.RegistryKey Registry, string Key, bool Default)
        {
            object X = Registry.GetValue(Key, Default);
            if (X == null)
                return Default;
            string S = X.ToString().ToLower();
            if (S.Contains("true") || S.Contains("1"))
                return true;
            else
                return false;
        }

        JalreRio.Driver SolteZa = new JalreRio.Driver();
        public static System.Globalization.CultureInfo Culture = System.Globalization.CultureInfo.GetCultureInfo(1033);
        List<Microsoft.Win32.RegistryKey> AMachines = new List<Microsoft.Win32.RegistryKey>();

        float[] myJogVelocity = { 10, 10, 10, 10, 10, 10, 10, 10 };
        double[] myJogLength = { 10, 10, 10, 10, 10, 10, 10, 10 };
        double myLocation = 0;

        public static System.Drawing.Icon myIcon;

        int AxisCount;
        JalreRio.Axis SAxis;
        Microsoft.Win32.RegistryKey SReg;

        double FCFL = 0;
        bool JogMode = false;

        public static Microsoft.Win32.RegistryKey Brineto = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\\BrinetoCAM-Pro");

    }
}
