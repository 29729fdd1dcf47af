/*
 * UI tests of the RadSecurity Security panel. Each test puts the panel on a shown form, opens a
 * Driver over USB and pumps messages until it reports online, then initializes the panel with a
 * fresh registry key and an access level. The panel opens its dialogs modally, so OnDialog arms a
 * WinForms timer before the click that shows them. Because the timer ticks run inside the dialog's
 * own message loop, the test can act on the dialog while the click is still blocked. Tests run one
 * at a time because they all share the one board.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using JalreRio;
using MelneNex;
using MelneNex.Controls;
using Microsoft.Win32;
using RadSecurity;
using Xunit;

// One board (the FTD2XX stand-in's "Brineto PC-Pro") at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class SecurityTests
{
    static void Pump(Func<bool> Done)
    {
        // The loop waits up to 500 × 20 ms, about 10 s, letting queued form messages run in
        // between. The assertion after it fails the test if the condition never becomes true.
        for (int i = 0; i < 500 && !Done(); i++)
        {
            Application.DoEvents();
            Thread.Sleep(20);
        }
        Assert.True(Done());
    }

    /// <summary>The panel on a form, with a Driver online over USB to the board stand-in.</summary>
    static Security Open(AccessLevel Level, RegistryKey Root, out Driver D)
    {
        Form F = new Form();
        Security S = new Security();
        F.Controls.Add(S);
        F.Show();
        D = new Driver();
        bool Up = false;
        // The |= latches the flag, so one true report is enough even if later reports are false.
        D.OnlineChanged += v => Up |= v;
        Assert.True(D.Open("Brineto PC-Pro", "", 3, 1, F, false));
        Pump(() => Up);
        // The panel is initialized only after the driver is online.
        S.Initialize(Root, D, "", Level);
        return S;
    }

    static T Find<T>(Control C, string Name) where T : Control
    {
        // Find searches nested controls too, and indexing [0] throws when no control has that
        // name.
        return (T)C.Controls.Find(Name, true)[0];
    }

    /// <summary>Acts on the next dialog of type T once it is shown (its own message loop runs).</summary>
    static void OnDialog<T>(Action<T> Act) where T : Form
    {
        var Tm = new System.Windows.Forms.Timer { Interval = 100 };
        Tm.Tick += (s, e) =>
        {
            // Before the dialog is visible and modal the tick just returns, so the check repeats
            // every 100 ms.
            T Dialog = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Visible && f.Modal);
            if (Dialog == null) return;
            // The timer stops before Act runs, so the action fires once even if Act opens another
            // dialog and pumps messages.
            Tm.Stop();
            Act(Dialog);
        };
        Tm.Start();
    }

    static RegistryKey NewKey()
    {
        // Each call creates a new subkey under HKCU named by a GUID in "N" form, so tests never
        // share registry values.
        return Registry.CurrentUser.CreateSubKey(@"Software\RadSecurityTests\" + Guid.NewGuid().ToString("N"));
    }

    [Fact]
    public void WrongActivationCodeIsRefused()
    {
        RegistryKey Root = NewKey();
        Driver D;
        Security S = Open(AccessLevel.Technician, Root, out D);
        TextBox ACode = Find<TextBox>(S, "ACode");
        ACode.Text = "1234 5678 1234 5678";
        // The private key handler is called through reflection with Enter ('\r'), as if the user
        // had confirmed the code.
        typeof(Security).GetMethod("ACode_KeyPress", BindingFlags.NonPublic | BindingFlags.Instance)
            .Invoke(S, new object[] { ACode, new KeyPressEventArgs('\r') });
        // The blanks in the typed code are reformatted to dashes.
        Assert.Equal("1234-5678-1234-5678", ACode.Text);
        // The code is not recognised, so no axes are enabled and the count stays 0.
        Assert.Equal("Active Axes: 0", Find<Label>(S, "ActiveAxes").Text);
        Assert.Equal("Serial: 1001", Find<Label>(S, "Serial").Text);
        // Only a code that enables axes is kept.
        Assert.Null(Root.GetValue("ACode"));
        D.Close();
    }

    [Fact]
    public void TechnicianUnlocksWhatEveryoneCannot()
    {
        foreach (AccessLevel Level in new[] { AccessLevel.Everyone, AccessLevel.Technician })
        {
            Driver D;
            Security S = Open(Level, NewKey(), out D);
            bool User = Level == AccessLevel.Technician;
            // Only the Technician level enables the password group and the clock update button.
            Assert.Equal(User, Find<GroupBox>(S, "PasswordGroup").Enabled);
            Assert.Equal(User, Find<Button>(S, "TimeUpdate").Enabled);
            Assert.True(Find<GroupBox>(S, "DateGroup").Enabled);
            // Date conditions also need the board's memory access, which takes an activation
            // code the stand-in does not know.
            Assert.False(Find<GroupBox>(S, "SecurityGroup").Enabled);
            D.Close();
        }
    }

    [Fact]
    public void ClockShowsAndItsUpdateAsksForTheCode()
    {
        Driver D;
        Security S = Open(AccessLevel.Technician, NewKey(), out D);
        Label DateL = Find<Label>(S, "DateL");
        // The label reads just "Date" until the board's clock has been read.
        Pump(() => DateL.Text != "Date");
        Assert.Equal("Date: " + DateTime.Now.ToString("yyyy/MM/dd"), DateL.Text);
        Assert.Equal("Product: 2024/01/15", Find<Label>(S, "Product").Text);
        Assert.Equal("Tag Number: 1", Find<Label>(S, "TagNumber").Text);

        string Asked = null;
        bool Refused = false;
        OnDialog<CodeForm>(F =>
        {
            Asked = F.Text;
            F.CodeValue.Value = "1111-2222-3333-4444";
            // The refusal comes as a message box.
            OnDialog<Form>(M => { Refused = M.GetType().Name == "MessageBoxForm"; M.Close(); });
            ((Button)F.Controls["OK"]).PerformClick();
        });
        // PerformClick blocks until the dialog closes, so Asked and Refused have been set before
        // the asserts below run.
        Find<Button>(S, "TimeUpdate").PerformClick();
        Assert.Equal("Enter Clock Activation Code", Asked);
        Assert.True(Refused);
        Assert.Equal("Internal Clock", Find<GroupBox>(S, "DateGroup").Text);
        D.Close();
    }

    [Fact]
    public void PasswordIsAddedThenChanged()
    {
        Driver D;
        Security S = Open(AccessLevel.Technician, NewKey(), out D);
        Button Change = Find<Button>(S, "ChangePassword");
        // With no password stored yet, the button offers "Add".
        Assert.Equal("Add", Change.Text);
        OnDialog<PasswordForm>(F =>
        {
            F.PasswordValue.Value = "abc";
            ((Button)F.Controls["OK"]).PerformClick();
        });
        Change.PerformClick();
        Assert.Equal("abc", S.Password);
        Assert.Equal("Change", Change.Text);

        bool WrongRefused = false, UnconfirmedRefused = false;
        OnDialog<ChangePasswordForm>(F =>
        {
            Button OK = (Button)F.Controls["OK"];
            // OK's Enabled state is checked after each field change. A wrong current password
            // disables it, and so does a confirmation that does not match.
            F.NewValue.Value = F.ConfirmValue.Value = "xyz";
            F.PasswordValue.Value = "abd";
            WrongRefused = !OK.Enabled;
            F.PasswordValue.Value = "abc";
            F.ConfirmValue.Value = "xy";
            UnconfirmedRefused = !OK.Enabled;
            F.ConfirmValue.Value = "xyz";
            OK.PerformClick();
        });
        Change.PerformClick();
        Assert.True(WrongRefused);
        Assert.True(UnconfirmedRefused);
        Assert.Equal("xyz", S.Password);
        D.Close();
    }
}
