/*
 * Provides a settings panel for entering an activation code, reading and setting a device clock,
 * managing a list of dated conditions, and setting a password. Call Initialize after construction:
 * it stores the registry key, access level, password and driver, builds a TimeLock over the driver
 * and subscribes to online changes. CheckAccess is the central refresh. It decides which groups
 * are enabled from bits 1 and 128 of Status.Control, the access level and TimeLock.MemoryAccess,
 * then rebuilds the condition list. A one-second timer copies the device clock into the static
 * Now, which the list uses to show day differences.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using Microsoft.Win32;

using MelneNex;
using MelneNex.Controls;

using JalreRio;

namespace RadSecurity
{
  public class Security : UserControl
  {
    private System.ComponentModel.IContainer components;
    private GroupBox DateGroup;
    private Label TagNumber;
    private Label TimeL;
    private Label DateL;
    private Button TimeUpdate;
    private GroupBox SecurityGroup;
    internal ListBox ConditionList;
    private Button AddCondition;
    private Button RemoveCondition;
    private GroupBox PasswordGroup;
    private Button ChangePassword;
    private GroupBox ActivationGroup;
    private Label Serial;
    private TextBox ACode;
    private Label ActiveAxes;
    private Driver SolteZa = null;
    private TimeLock TimeLock = null;
    private Label Product;
    private Timer ClockTimer;
    private AccessLevel myAccessLevel;

    /// <summary>
    /// Both fields are static, so every Security instance shares the same registry key and clock
    /// reading.
    /// </summary>
    internal static RegistryKey myRootRegistry = null;
    internal static DateTime Now;

    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    #region Component Designer generated code

    /// <summary> 
    /// Required method for the Designer support - do not modify 
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      this.DateGroup = new System.Windows.Forms.GroupBox();
      this.Product = new System.Windows.Forms.Label();
      this.TagNumber = new System.Windows.Forms.Label();
      this.TimeL = new System.Windows.Forms.Label();
      this.DateL = new System.Windows.Forms.Label();
      this.TimeUpdate = new System.Windows.Forms.Button();
      this.SecurityGroup = new System.Windows.Forms.GroupBox();
      this.ConditionList = new System.Windows.Forms.ListBox();
      this.AddCondition = new System.Windows.Forms.Button();
      this.RemoveCondition = new System.Windows.Forms.Button();
      this.PasswordGroup = new System.Windows.Forms.GroupBox();
      this.ChangePassword = new System.Windows.Forms.Button();
      this.ActivationGroup = new System.Windows.Forms.GroupBox();
      this.Serial = new System.Windows.Forms.Label();
      this.ACode = new System.Windows.Forms.TextBox();
      this.ActiveAxes = new System.Windows.Forms.Label();
      this.ClockTimer = new System.Windows.Forms.Timer(this.components);
      this.DateGroup.SuspendLayout();
      this.SecurityGroup.SuspendLayout();
      this.PasswordGroup.SuspendLayout();
      this.ActivationGroup.SuspendLayout();
      this.SuspendLayout();
      // 
      // DateGroup
      // 
      this.DateGroup.Anchor = ((AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Bottom)
                  | AnchorStyles.Left)));
      this.DateGroup.Controls.Add(this.Product);
      this.DateGroup.Controls.Add(this.TagNumber);
      this.DateGroup.Controls.Add(this.TimeL);
      this.DateGroup.Controls.Add(this.DateL);
      this.DateGroup.Controls.Add(this.TimeUpdate);
      this.DateGroup.Enabled = false;
      this.DateGroup.Location = new System.Drawing.Point(0, 88);
      this.DateGroup.Margin = new System.Windows.Forms.Padding(0, 8, 8, 0);
      this.DateGroup.Name = "DateGroup";
      this.DateGroup.Padding = new System.Windows.Forms.Padding(0);
      this.DateGroup.Size = new System.Drawing.Size(260, 162);
      this.DateGroup.TabIndex = 15;
      this.DateGroup.TabStop = false;
      this.DateGroup.Text = "Internal Clock";
      // 
      // Product
      // 
      this.Product.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Left)));
      this.Product.AutoSize = true;
      this.Product.Location = new System.Drawing.Point(8, 100);
      this.Product.Margin = new System.Windows.Forms.Padding(8);
      this.Product.Name = "Product";
      this.Product.Size = new System.Drawing.Size(70, 13);
      this.Product.TabIndex = 4;
      this.Product.Text = "Product Date";
      // 
      // TagNumber
      // 
      this.TagNumber.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Left)));
      this.TagNumber.AutoSize = true;
      this.TagNumber.Location = new System.Drawing.Point(8, 131);
      this.TagNumber.Margin = new System.Windows.Forms.Padding(8, 8, 8, 16);
      this.TagNumber.Name = "TagNumber";
      this.TagNumber.Size = new System.Drawing.Size(66, 13);
      this.TagNumber.TabIndex = 3;
      this.TagNumber.Text = "Tag Number";
      // 
      // TimeL
      // 
      this.TimeL.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Left)));
      this.TimeL.AutoSize = true;
      this.TimeL.Location = new System.Drawing.Point(8, 38);
      this.TimeL.Margin = new System.Windows.Forms.Padding(8);
      this.TimeL.Name = "TimeL";
      this.TimeL.Size = new System.Drawing.Size(30, 13);
      this.TimeL.TabIndex = 2;
      this.TimeL.Text = "Time";
      // 
      // DateL
      // 
      this.DateL.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Left)));
      this.DateL.AutoSize = true;
      this.DateL.Location = new System.Drawing.Point(8, 69);
      this.DateL.Margin = new System.Windows.Forms.Padding(8);
      this.DateL.Name = "DateL";
      this.DateL.Size = new System.Drawing.Size(30, 13);
      this.DateL.TabIndex = 1;
      this.DateL.Text = "Date";
      // 
      // TimeUpdate
      // 
      this.TimeUpdate.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
      this.TimeUpdate.Location = new System.Drawing.Point(156, 122);
      this.TimeUpdate.Margin = new System.Windows.Forms.Padding(8);
      this.TimeUpdate.Name = "TimeUpdate";
      this.TimeUpdate.Size = new System.Drawing.Size(96, 32);
      this.TimeUpdate.TabIndex = 0;
      this.TimeUpdate.Text = "Update";
      this.TimeUpdate.UseVisualStyleBackColor = true;
      this.TimeUpdate.Click += new System.EventHandler(this.TimeUpdate_Click);
      // 
      // SecurityGroup
      // 
      this.SecurityGroup.Anchor = ((AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom)
                  | AnchorStyles.Left)
                  | AnchorStyles.Right)));
      this.SecurityGroup.Controls.Add(this.ConditionList);
      this.SecurityGroup.Controls.Add(this.AddCondition);
      this.SecurityGroup.Controls.Add(this.RemoveCondition);
      this.SecurityGroup.Location = new System.Drawing.Point(268, 88);
      this.SecurityGroup.Margin = new System.Windows.Forms.Padding(0);
      this.SecurityGroup.Name = "SecurityGroup";
      this.SecurityGroup.Padding = new System.Windows.Forms.Padding(0);
      this.SecurityGroup.Size = new System.Drawing.Size(264, 162);
      this.SecurityGroup.TabIndex = 14;
      this.SecurityGroup.TabStop = false;
      this.SecurityGroup.Text = "Conditions";
      // 
      // ConditionList
      // 
      this.ConditionList.Anchor = ((AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom)
                  | AnchorStyles.Left)
                  | AnchorStyles.Right)));
      this.ConditionList.FormattingEnabled = true;
      this.ConditionList.IntegralHeight = false;
      this.ConditionList.Location = new System.Drawing.Point(9, 32);
      this.ConditionList.Margin = new System.Windows.Forms.Padding(8, 8, 0, 8);
      this.ConditionList.Name = "ConditionList";
      this.ConditionList.Size = new System.Drawing.Size(144, 121);
      this.ConditionList.TabIndex = 3;
      this.ConditionList.SelectedIndexChanged += ConditionList_SelectedIndexChanged;
      // 
      // AddCondition
      // 
      this.AddCondition.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
      this.AddCondition.Location = new System.Drawing.Point(160, 82);
      this.AddCondition.Margin = new System.Windows.Forms.Padding(8);
      this.AddCondition.Name = "AddCondition";
      this.AddCondition.Size = new System.Drawing.Size(96, 32);
      this.AddCondition.TabIndex = 2;
      this.AddCondition.Text = "Add";
      this.AddCondition.UseVisualStyleBackColor = true;
      this.AddCondition.Click += new System.EventHandler(this.AddCondition_Click);
      // 
      // RemoveCondition
      // 
      this.RemoveCondition.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
      this.RemoveCondition.Enabled = false;
      this.RemoveCondition.Location = new System.Drawing.Point(160, 121);
      this.RemoveCondition.Margin = new System.Windows.Forms.Padding(8);
      this.RemoveCondition.Name = "RemoveCondition";
      this.RemoveCondition.Size = new System.Drawing.Size(96, 32);
      this.RemoveCondition.TabIndex = 0;
      this.RemoveCondition.Text = "Remove";
      this.RemoveCondition.UseVisualStyleBackColor = true;
      this.RemoveCondition.Click += new System.EventHandler(this.RemoveCondition_Click);
      // 
      // PasswordGroup
      // 
      this.PasswordGroup.Anchor = ((AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Left)
                  | AnchorStyles.Right)));
      this.PasswordGroup.Controls.Add(this.ChangePassword);
      this.PasswordGroup.Location = new System.Drawing.Point(420, 0);
      this.PasswordGroup.Margin = new System.Windows.Forms.Padding(8, 16, 8, 8);
      this.PasswordGroup.Name = "PasswordGroup";
      this.PasswordGroup.Padding = new System.Windows.Forms.Padding(0);
      this.PasswordGroup.Size = new System.Drawing.Size(112, 72);
      this.PasswordGroup.TabIndex = 13;
      this.PasswordGroup.TabStop = false;
      this.PasswordGroup.Text = "Password";
      // 
      // ChangePassword
      // 
      this.ChangePassword.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
      this.ChangePassword.Location = new System.Drawing.Point(8, 31);
      this.ChangePassword.Margin = new System.Windows.Forms.Padding(8);
      this.ChangePassword.Name = "ChangePassword";
      this.ChangePassword.Size = new System.Drawing.Size(96, 32);
      this.ChangePassword.TabIndex = 0;
      this.ChangePassword.Text = "Change";
      this.ChangePassword.UseVisualStyleBackColor = true;
      this.ChangePassword.Click += new System.EventHandler(this.ChangePassword_Click);
      // 
      // ActivationGroup
      // 
      this.ActivationGroup.Controls.Add(this.Serial);
      this.ActivationGroup.Controls.Add(this.ACode);
      this.ActivationGroup.Controls.Add(this.ActiveAxes);
      this.ActivationGroup.Location = new System.Drawing.Point(0, 0);
      this.ActivationGroup.Margin = new System.Windows.Forms.Padding(0);
      this.ActivationGroup.Name = "ActivationGroup";
      this.ActivationGroup.Padding = new System.Windows.Forms.Padding(0);
      this.ActivationGroup.Size = new System.Drawing.Size(412, 72);
      this.ActivationGroup.TabIndex = 12;
      this.ActivationGroup.TabStop = false;
      this.ActivationGroup.Text = "Activation Code";
      // 
      // Serial
      // 
      this.Serial.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Left)));
      this.Serial.AutoSize = true;
      this.Serial.Location = new System.Drawing.Point(8, 43);
      this.Serial.Margin = new System.Windows.Forms.Padding(0);
      this.Serial.Name = "Serial";
      this.Serial.Size = new System.Drawing.Size(33, 13);
      this.Serial.TabIndex = 11;
      this.Serial.Text = "Serial";
      // 
      // ACode
      // 
      this.ACode.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Left)));
      this.ACode.Font = new System.Drawing.Font("Courier New", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.ACode.Location = new System.Drawing.Point(113, 40);
      this.ACode.Margin = new System.Windows.Forms.Padding(8);
      this.ACode.MaxLength = 19;
      this.ACode.Name = "ACode";
      this.ACode.Size = new System.Drawing.Size(182, 24);
      this.ACode.TabIndex = 6;
      this.ACode.Text = "0000-0000-0000-0000";
      this.ACode.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.ACode_KeyPress);
      this.ACode.Validating += new System.ComponentModel.CancelEventHandler(this.ACode_Validating);
      // 
      // ActiveAxes
      // 
      this.ActiveAxes.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Left)));
      this.ActiveAxes.AutoSize = true;
      this.ActiveAxes.Location = new System.Drawing.Point(300, 43);
      this.ActiveAxes.Name = "ActiveAxes";
      this.ActiveAxes.Size = new System.Drawing.Size(63, 13);
      this.ActiveAxes.TabIndex = 7;
      this.ActiveAxes.Text = "Active Axes";
      // 
      // ClockTimer
      // 
      this.ClockTimer.Interval = 1000;
      this.ClockTimer.Tick += new System.EventHandler(this.ClockTimer_Tick);
      // 
      // Security
      // 
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
      this.Controls.Add(this.DateGroup);
      this.Controls.Add(this.SecurityGroup);
      this.Controls.Add(this.PasswordGroup);
      this.Controls.Add(this.ActivationGroup);
      this.Margin = new System.Windows.Forms.Padding(8);
      this.MinimumSize = new System.Drawing.Size(532, 250);
      this.Name = "Security";
      this.Size = new System.Drawing.Size(532, 250);
      this.DateGroup.ResumeLayout(false);
      this.DateGroup.PerformLayout();
      this.SecurityGroup.ResumeLayout(false);
      this.PasswordGroup.ResumeLayout(false);
      this.ActivationGroup.ResumeLayout(false);
      this.ActivationGroup.PerformLayout();
      this.ResumeLayout(false);
    }

    #endregion

    public Security()
    {
      InitializeComponent();
    }


    /// <summary>
    /// With a null Driver, TimeLock stays null and no subscription is made. CheckAccess then keeps
    /// the Conditions and clock groups disabled. With a null RootRegistry, SetACode does nothing.
    /// </summary>
    public void Initialize(RegistryKey RootRegistry, Driver Driver, string Password, AccessLevel AccessLevel)
    {
      myRootRegistry = RootRegistry;
      myAccessLevel = AccessLevel;
      this.Password = Password;

      if (Driver != null)
      {
        SolteZa = Driver;

        TimeLock = new TimeLock(Driver);

        SolteZa.OnlineChanged += SolteZa_OnlineChanged;

        // Now is read here so that the first CheckAccess measures day differences from device
        // time, not from the default DateTime.
        if (((int)SolteZa.Status.Control & 1) != 0)
        {
          Now = TimeLock.DateTime;
        }
      }

      SetACode();

      CheckAccess();

      ClockTimer.Enabled = true;
    }

    /// <summary>
    /// Reloads the stored code and recomputes enabled state whenever the driver reports an online
    /// change.
    /// </summary>
    private void SolteZa_OnlineChanged(bool Value)
    {
      SetACode();
      CheckAccess();
    }

    private void SetPasswordText()
    {
      ChangePassword.Text = Password.Length > 0 ? "Change" : "Add";
    }

    private void CheckAccess()
    {
      bool SolteZaOn = SolteZa != null && ((int)SolteZa.Status.Control & 1) != 0;
      bool WaitOn = SolteZa != null && ((int)SolteZa.Status.Control & 128) != 0;

      bool UserAccess = myAccessLevel >= AccessLevel.Technician;
      // TimeLock is created together with SolteZa in Initialize, so it is non-null whenever
      // SolteZa is.
      bool MemoryAccess = SolteZa != null & TimeLock != null && TimeLock.MemoryAccess;


      PasswordGroup.Enabled = UserAccess;
      SetPasswordText();


      // All four conditions must hold. The list is cleared either way, so a disabled group never
      // shows stale entries.
      SecurityGroup.Enabled = SolteZaOn & UserAccess & MemoryAccess & !WaitOn;
      ConditionList.Items.Clear();

      if (SecurityGroup.Enabled)
      {
        DateTime[] TimeLocks = TimeLock.GetTimeLocks();

        if (TimeLocks != null)
        {
          int i = 1;
          foreach (DateTime TimeLock in TimeLocks)
          {
            // Entries are numbered from 1. A lock ten days after Now shows as "1 - yyyy/MM/dd [ 10
            // ]", and a past lock shows a negative count.
            ConditionList.Items.Add(i++ + " - " + TimeLock.ToString("yyyy/MM/dd") + " [ " + (TimeLock.Date - Now.Date).Days + " ]");
          }
        }
      }

      // At most 24 conditions; Add is disabled once the list holds 24 or more.
      AddCondition.Enabled = ConditionList.Items.Count < 24;
      // Clear resets the selection to -1, so Remove is disabled after every refresh until an entry
      // is selected.
      RemoveCondition.Enabled = ConditionList.SelectedIndex >= 0;

      DateGroup.Enabled = SolteZaOn & !WaitOn;
      // The clock can be set only while no time locks exist.
      TimeUpdate.Enabled = UserAccess & TimeLock != null && !TimeLock.TimeLockExist;
    }

    /// <summary>
    /// Ignores sender and e and never cancels, which is why ACode_KeyPress can call it with nulls.
    /// </summary>
    private void ACode_Validating(object sender, CancelEventArgs e)
    {
      if (myRootRegistry != null)
      {
        SetACode(Function.ToACode(ACode.Text));
        CheckAccess();
      }
    }

    /// <summary>
    /// A null AC reloads the "ACode" registry value, with an empty string as the default. Clear,
    /// modify and register are tried in that order. The first two show a message and return early,
    /// leaving the labels and registry untouched. A positive axis count from Register stores
    /// SolteZa.RegisterKey, not the typed text.
    /// </summary>
    private void SetACode(string AC = null)
    {
      if (myRootRegistry == null) return;

      if (AC == null)
      {
        AC = (string)myRootRegistry.GetValue("ACode", "");
      }

      ACode.Text = AC;

      if (SolteZa != null && ((int)SolteZa.Status.Control & 1) != 0)
      {

        if (TimeLock.ClearTimeLocks(AC))
        {
          MessageBox.Show("Date conditions removed.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
          return;
        }

        if (TimeLock.ModifyTimeLock(AC))
        {
          MessageBox.Show("Date conditions modified.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
          return;
        }

        int Axes = SolteZa.Register(AC);
        if (Axes > 0)
        {
          myRootRegistry.SetValue("ACode", SolteZa.RegisterKey);
        }
        ActiveAxes.Text = Dic("Active Axes") + ": " + Axes;
        Serial.Text = Dic("Serial") + ": " + SolteZa.Serial;
      }
      else
      {
        ActiveAxes.Text = Dic("Active Axes");
        Serial.Text = Dic("Serial");
      }      
    }

    /// <summary>
    /// Returns its argument unchanged; every label caption in SetACode passes through it.
    /// </summary>
    private string Dic(string Text)
    {
      return Text;
    }


    /// <summary>
    /// The caption is reset first so the "( Updated )" suffix is never appended twice. Without
    /// memory access, a code is requested and registered. Cancelling, or still lacking access,
    /// returns without writing the clock.
    /// </summary>
    private void TimeUpdate_Click(object sender, EventArgs e)
    {
      DateGroup.Text = "Internal Clock";

      if (!TimeLock.MemoryAccess)
      {
        CodeForm Form = new CodeForm("Clock Activation Code", this.RightToLeft, null);

        if (Form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
        {
          SolteZa.Register(CodeForm.Code);

          if (!TimeLock.MemoryAccess)
          {
            MessageBox.Show("Wrong code");
            return;
          }
        }
        else
        {
          return;
        }

      }

      // Writes the computer's local time to the device.
      TimeLock.DateTime = System.DateTime.Now;

      DateGroup.Text += " - ( Updated )";

      CheckAccess();

    }

    /// <summary>
    /// Runs every 1000 ms, as set in InitializeComponent, and keeps Now current.
    /// </summary>
    private void ClockTimer_Tick(object sender, EventArgs e)
    {
      if (SolteZa != null && ((int)SolteZa.Status.Control & 1) != 0)
      {
        Now = TimeLock.DateTime;
        TimeL.Text = "Time: " + Now.ToString("HH:mm:ss");
        DateL.Text = "Date: " + Now.ToString("yyyy/MM/dd");
        Product.Text = "Product: " + TimeLock.ProductDate.ToString("yyyy/MM/dd");
        TagNumber.Text = "Tag Number: " + TimeLock.TagNumber;
      }
      else
      {
        TimeL.Text = "Time";
        DateL.Text = "Date";
        Product.Text = "Product";
        TagNumber.Text = "Tag Number";
      }
    }

    private void AddCondition_Click(object sender, EventArgs e)
    {
      TimeLockForm Form = new TimeLockForm();

      if (Form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
      {
        // Key and Date are read from static members of TimeLockForm after the dialog closes. A
        // negative index means the lock was not added, so nothing is refreshed.
        int Index = TimeLock.AddTimeLock(TimeLockForm.Key, TimeLockForm.Date);
        if (Index >= 0)
        {
          CheckAccess();
          // Selecting the new entry after the refresh fires SelectedIndexChanged, which enables
          // Remove.
          ConditionList.SelectedIndex = Index;
        }
      }
    }

    /// <summary>
    /// Held only in memory. It is set by Initialize and by the password dialogs.
    /// </summary>
    public string Password { get; private set; }

    private void ChangePassword_Click(object sender, EventArgs e)
    {
      // An existing password opens the change dialog; an empty one opens the enter dialog.
      // Cancelling either leaves Password unchanged.
      if (Password.Length > 0)
      {
        ChangePasswordForm Form = new ChangePasswordForm("Change Password", Password, 16, this.RightToLeft, null);

        if (Form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
        {
          Password = ChangePasswordForm.Password;
        }
      }
      else
      {
        PasswordForm Form = new PasswordForm("Enter Password", Password, 16, this.RightToLeft, null);

        if (Form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
        {
          Password = PasswordForm.Password;
        }
      }
      SetPasswordText();
    }

    private void RemoveCondition_Click(object sender, EventArgs e)
    {
      if (ConditionList.SelectedIndex >= 0)
      {
        PasswordForm Form = new PasswordForm("Key", null, 8, this.RightToLeft, this.Font);

        if (Form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
        {
          // The selected list index matches the order returned by GetTimeLocks, since the list is
          // built in that order.
          if (TimeLock.RemoveTimeLock(PasswordForm.Password, ConditionList.SelectedIndex) >= 0)
          {
            CheckAccess();
          }
        }
      }
    }

    private void ACode_KeyPress(object sender, KeyPressEventArgs e)
    {
      // Enter (13) applies the typed code as if the field lost focus; Escape (27) discards typing
      // by reloading the stored code.
      if (e.KeyChar == 13)
      {
        ACode_Validating(null, null);
      }
      else if (e.KeyChar == 27)
      {
        SetACode();
      }
    }

    private void ConditionList_SelectedIndexChanged(object sender, EventArgs e)
    {
      RemoveCondition.Enabled = ConditionList.SelectedIndex >= 0;
    }

  }
}
