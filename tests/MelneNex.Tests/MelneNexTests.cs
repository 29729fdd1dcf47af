/*
 * Tests for the MelneNex library: the registry-backed parameter Manager and its Keys, the
 * ParameterView tree, the machine, password and code dialogs, Units, the SignalArray lamps, the
 * Function registry getters, and DXFView part ordering and flips. Registry tests each work in a
 * fresh key of their own, so no stored values leak between tests or runs. The assembly attribute
 * runs the tests one at a time, and the static constructor fixes the invariant culture, so
 * expected texts such as "0.5" or "3.0" match on any machine.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using MelneNex;
using MelneNex.Controls;
using MelneNex.Parameter;
using Microsoft.Win32;
using Xunit;
using static MidaRo.Interpreter;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class MelneNexTests
{
    /// <summary>
    /// Both the default for new threads and the current thread's culture are set, so UI and
    /// registry code running on either sees a period as the decimal point.
    /// </summary>
    static MelneNexTests()
    {
        CultureInfo.DefaultThreadCurrentCulture = CultureInfo.InvariantCulture;
        CultureInfo.CurrentCulture = CultureInfo.InvariantCulture;
    }

    /// <summary>
    /// The GUID in "N" format is 32 hex digits with no dashes, so each call gives an empty key.
    /// Nothing here deletes it afterwards.
    /// </summary>
    static RegistryKey NewKey()
    {
        return Registry.CurrentUser.CreateSubKey(@"Software\MelneNexTests\" + Guid.NewGuid().ToString("N"));
    }

    [Fact]
    public void ManagerStoresReadsExportsAndImportsEachBaseType()
    {
        // Lower-case names: Mono's registry gives key names back in lower case, and import
        // builds the nodes from them.
        RegistryKey Base = NewKey();
        // Values land under Base\settings followed by the node path, as the OpenSubKey path below
        // shows.
        Manager M = new Manager("settings", Base, false);
        Key Step = M.AddKey(@"axis\x", "Step", "Double", 0.5);
        Key Steps = M.AddKey(@"axis\x", "Steps", "Int", 200);
        Key On = M.AddKey(@"axis\x", "Enabled", "Bool", true);
        Key Name = M.AddKey(@"axis\x", "Name", "String", "X");
        Key Load = M.AddKey(@"axis\x", "Load", "Percent", 10);
        RegistryKey X = Base.OpenSubKey(@"settings\axis\x", true);
        // A new key writes its default at once.
        Assert.Equal(new[] { "0.5", "200", "True", "X" }, new[] { "Step", "Steps", "Enabled", "Name" }.Select(N => (string)X.GetValue(N)));

        // SetValue takes text and parses it by the key's type: lower-case "false" still reads back
        // as false, and "150" for a Percent key ends up as 100.
        Step.SetValue("2.25");
        Steps.SetValue("-7");
        On.SetValue("false");
        Name.SetValue("Y");
        Load.SetValue("150");
        Assert.True(Step.Changed);
        Assert.Equal(100, Load.Value);
        // A Double type registered with int bounds clamps as a double.
        M.AddKey(@"axis\x", "Far", "Double", 0).SetValue("-3e9");
        Assert.Equal(-1e9, M.GetKey(@"axis\x", "Far").Value);
        // Saved on a comma-decimal culture, a double is still written in the format that loading reads.
        System.Globalization.CultureInfo Culture = System.Threading.Thread.CurrentThread.CurrentCulture;
        // With de-DE, 2.25 would print as "2,25". The culture is put back right after Save, so the
        // rest of the test uses the invariant one.
        System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
        M.Save();
        System.Threading.Thread.CurrentThread.CurrentCulture = Culture;
        // Save resets the Changed flag that the SetValue calls above had raised.
        Assert.False(M.Root.Changed);

        // A second Manager on the same base finds the saved values, so AddKey returns them instead
        // of the defaults passed here.
        Manager M2 = new Manager("settings", Base, false);
        Assert.Equal(2.25, M2.AddKey(@"axis\x", "Step", "Double", 0.5).Value);
        Assert.Equal(-7, M2.AddKey(@"axis\x", "Steps", "Int", 200).Value);
        Assert.Equal(false, M2.AddKey(@"axis\x", "Enabled", "Bool", true).Value);
        Assert.Equal("Y", M2.AddKey(@"axis\x", "Name", "String", "X").Value);

        // X.Name is the full key path, starting with HKEY_CURRENT_USER, so the export names each
        // section by its full path. Values are written as quoted strings.
        string Reg = M2.ExportRegistry(null, false);
        Assert.StartsWith("Windows Registry Editor Version 5.00", Reg);
        Assert.Contains("[" + X.Name + "]", Reg);
        Assert.Contains("\"Step\"=\"2.25\"", Reg);
        Assert.Contains("\"Enabled\"=\"False\"", Reg);

        // "Extra" is written straight into the registry, bypassing the Manager. Importing the axis
        // node's key then creates a Key for it, and that Key's ToString gives the stored text.
        X.SetValue("Extra", "7");
        M2.ImportRegistry(M2.GetNode("axis").Registry);
        Assert.Equal("7", M2.GetKey(@"axis\x", "Extra").ToString());
    }

    [Fact]
    public void ParameterViewShowsNodesByAccessLevel()
    {
        Manager M = new Manager("settings", NewKey(), false);
        M.AddNode(null, "service", NodeType.Admin);
        M.AddNode(null, "locked", NodeType.Readonly);
        M.AddKey(null, "Root", "Int", 1);
        ParameterView V = new ParameterView { Manager = M };
        // Rebuilds the view for one level and joins the texts of the top-level tree nodes. The
        // root key only shows, as "Root = 1", at God level.
        Func<AccessLevel, string> Shown = L =>
        {
            V.Update(L);
            return string.Join(",", V.TreeView.Nodes.Cast<TreeNode>().Select(N => N.Text));
        };
        // Readonly nodes always show (gray below their level); a Technician stays below Admin.
        Assert.Equal("locked", Shown(AccessLevel.Everyone));
        Assert.Equal("locked", Shown(AccessLevel.Technician));
        Assert.Equal("locked,service", Shown(AccessLevel.Admin));
        Assert.Equal("Root = 1,locked,service", Shown(AccessLevel.God));
    }

    [Fact]
    public void SelectMachinePicksAMachine()
    {
        RegistryKey Base = NewKey();
        // "True" and "1" both count as enabled, so two of the three machines get a button. Buttons
        // are sorted before comparing, because their order is not what is tested.
        foreach (string[] S in new[] { new[] { "M1", "Mill", "True" }, new[] { "M2", "Lathe", "1" }, new[] { "M3", "Laser", "False" } })
        {
            RegistryKey R = Base.CreateSubKey(S[0]);
            R.SetValue("Text", S[1]);
            R.SetValue("Enabled", S[2]);
        }
        using (SelectMachine F = new SelectMachine(Base))
        {
            Button[] B = F.Controls.OfType<Button>().ToArray();
            Assert.Equal(new[] { "Lathe", "Mill" }, B.Select(b => b.Text).OrderBy(t => t));
            // The form is shown first because WinForms' PerformClick does nothing on a button that
            // cannot be selected, which includes one on a hidden form.
            F.Show();
            B.First(b => b.Text == "Lathe").PerformClick();
            Assert.Equal(DialogResult.OK, F.DialogResult);
            // MachineName and MachineText are static, so they keep their values after the form is
            // disposed. The case is ignored because the registry may return key names in another
            // case.
            Assert.Equal("M2", SelectMachine.MachineName, ignoreCase: true);
            Assert.Equal("Lathe", SelectMachine.MachineText);
        }
        // With one enabled machine it is chosen without asking, and the dialog says OK.
        Base.CreateSubKey("M2").SetValue("Enabled", "False");
        using (SelectMachine F = new SelectMachine(Base))
            Assert.Equal(DialogResult.OK, F.ShowDialog());
        Assert.Equal("M1", SelectMachine.MachineName, ignoreCase: true);
    }

    [Fact]
    public void PasswordAndCodeFormsAcceptAndRefuse()
    {
        // OK stays disabled until the entry equals the given password: "12" is refused and "1234"
        // is accepted.
        using (PasswordForm F = new PasswordForm("Password", "1234", 8, RightToLeft.No, null))
        {
            Button OK = (Button)F.Controls["OK"];
            F.Show();
            F.PasswordValue.Value = "12";
            Assert.False(OK.Enabled);
            F.PasswordValue.Value = "1234";
            Assert.True(OK.Enabled);
            OK.PerformClick();
            Assert.Equal(DialogResult.OK, F.DialogResult);
            Assert.Equal("1234", PasswordForm.Password);
        }
        // With no password set, any entry but an empty one is accepted.
        using (PasswordForm F = new PasswordForm("Password", "", 8, RightToLeft.No, null))
        {
            F.PasswordValue.Value = "x";
            Assert.True(F.Controls["OK"].Enabled);
            F.PasswordValue.Value = "";
            Assert.False(F.Controls["OK"].Enabled);
        }
        // CodeForm.Code is static. After OK it holds the entry, and the Cancel case below shows
        // that cancelling leaves the earlier code in place.
        using (CodeForm F = new CodeForm("Code", RightToLeft.No, null))
        {
            F.Show();
            F.CodeValue.Value = "1111-2222-3333-4444";
            ((Button)F.Controls["OK"]).PerformClick();
            Assert.Equal("1111-2222-3333-4444", CodeForm.Code);
        }
        using (CodeForm F = new CodeForm("Code", RightToLeft.No, null))
        {
            F.Show();
            F.CodeValue.Value = "9";
            ((Button)F.Controls["Cancel"]).PerformClick();
            Assert.Equal(DialogResult.Cancel, F.DialogResult);
            Assert.Equal("1111-2222-3333-4444", CodeForm.Code);
        }
        // Four groups separated by spaces come back joined by dashes. For "1-2-3" the dashes are
        // dropped, giving "123".
        Assert.Equal("1234-5678-9012-3456", Function.ToACode("1234 5678 9012 3456"));
        Assert.Equal("123", Function.ToACode("1-2-3"));
    }

    [Fact]
    public void UnitsConvertAndCycle()
    {
        // The factor converts a base value into the unit: 0.0125 × 1000 = 12.5, formatted "0.0" as
        // "12.5mm". For inches, 0.0254 × (1000 / 25.4) = 1, formatted "1.000in".
        Units U = new Units();
        U.AddUnit("mm", "mm", 1000, "0.0", null);
        U.AddUnit("in", "in", 1000 / 25.4, "0.000", null);
        string Changes = "";
        // The old unit is null on the first selection, written "-". Only three changes are
        // recorded: SelectNextUnit wraps from in back to mm, and SelectUnit(0) then fires nothing
        // because mm is already selected.
        U.UnitChanged += (O, N) => Changes += (O == null ? "-" : O.Name) + ">" + N.Name + " ";
        U.SelectUnit("mm");
        Assert.Equal("12.5mm", U.GetText(0.0125));
        U.SelectNextUnit();
        Assert.Equal("1.000in", U.GetText(0.0254f));
        U.SelectNextUnit();
        U.SelectUnit(0);
        Assert.Equal("->mm mm>in in>mm ", Changes);
        // IFactor is the inverse of the factor: 1 / 1000.
        Assert.Equal(0.001, U.GetUnit("mm").IFactor, 9);
    }

    [Fact]
    public void SignalArrayLampsShowWhichBitsAreOn()
    {
        SignalArray SA = new SignalArray();
        SA.AddSignals(new[] { "A", "B" });
        // Value 1 sets only bit 0, so only signal A's lamp is on.
        SA.Value = 1;
        PictureBox PB = SA.Controls.OfType<PictureBox>().Single();
        Bitmap B = new Bitmap(PB.Width, PB.Height);
        PB.DrawToBitmap(B, new Rectangle(0, 0, B.Width, B.Height));
        // Rows are 30 pixels high with the lamp centred: row 0 (bit 0, on) and row 1 (off).
        Assert.NotEqual(B.GetPixel(8, 15), B.GetPixel(8, 45));
    }

    [Fact]
    public void FunctionGettersWriteTheirDefaultBack()
    {
        RegistryKey R = NewKey();
        Assert.Equal(5, Function.GetInt(R, "I", 5));
        Assert.Equal(7u, Function.GetUInt(R, "U", 7));
        Assert.Equal(3.0, Function.GetDbl(R, "D", 3));
        Assert.Equal(1.5f, Function.GetFloat(R, "F", 1.5f));
        Assert.True(Function.GetBool(R, "B", true));
        Assert.Equal("abc", Function.GetStr(R, "S", "abc"));
        Assert.Equal(9, Function.GetInt(R, "N", 9, true));
        // Defaults are written back as text: 3 as "3.0", true as "True". GetInt with true as its
        // fourth argument stores "" instead of 9.
        Assert.Equal(new object[] { "5", "7", "3.0", "1.5", "True", "abc", "" },
            new[] { "I", "U", "D", "F", "B", "S", "N" }.Select(N => R.GetValue(N)));
        // Stored values win; an unparsable one gives the default and stays as it is.
        R.SetValue("D", "2,5");
        R.SetValue("I", "2.5");
        // "2,5" still reads as 2.5 under the invariant culture, while "2.5" is no int, so GetInt
        // gives the default 4 and leaves the stored text alone.
        Assert.Equal(2.5, Function.GetDbl(R, "D", 3));
        Assert.Equal(4, Function.GetInt(R, "I", 4));
        Assert.Equal("2.5", R.GetValue("I"));
        // The "" stored for N counts as no value, so GetStr gives its default.
        Assert.Equal("abc", Function.GetStr(R, "N", "abc"));
        Assert.Equal(new Rectangle(1, 2, 30, 40), Function.GetRec(Function.GetRecString(new Rectangle(1, 2, 30, 40)), Rectangle.Empty));
    }

    class View : DXFView
    {
        // Pixel of a drawing point: the 216 x 116 client fits a 100 x 50 drawing at 2 pixels a unit.
        public void ClickAt(double X, double Y)
        {
            // There is an 8-pixel margin on each side (216 = 2 × 100 + 16), and the drawing's Y
            // runs upward. For example, ClickAt(50, 50) presses at pixel (108, 8).
            MouseEventArgs E = new MouseEventArgs(MouseButtons.Left, 1, (int)(8 + 2 * X), (int)(116 - 8 - 2 * Y), 0);
            OnMouseDown(E);
            OnMouseUp(E);
        }
    }

    [Fact]
    public void DXFViewOrdersPartsAndFlips()
    {
        using (View V = new View())
        {
            V.ClientSize = new Size(216, 116);
            // Three horizontal lines from x 5 to 105, at y 5, 30 and 55. Moved to the origin, they
            // lie at y 0, 25 and 50.
            DXFView.Parts[] P = new DXFView.Parts[3];
            for (int I = 0; I < 3; I++)
                P[I] = new DXFView.Parts(new[] { new PointD(5, 5 + 25 * I), new PointD(105, 5 + 25 * I) });
            V.Part = P;
            // The drawing is moved to the origin, points and drawn points alike.
            Assert.Equal(100, V.Border.X);
            Assert.Equal(50, V.Border.Y);
            Assert.Equal(new PointF(100, 25), P[1].DrawPoints[1]);
            Assert.Equal(25, P[1].BasePoints[1].Y);

            V.EditMode = DXFView.EditModes.ManualArrange;
            // The first click hits the top line (part 2), the second the bottom one (part 0).
            // Picked parts move to the front in click order, and the unpicked part 1 is disabled.
            V.ClickAt(50, 50);
            V.ClickAt(50, 0);
            Assert.Equal(new[] { 2, 0, 1 }, V.Part.Select(p => p.DefaultIndex));
            Assert.Equal(new[] { true, true, false }, V.Part.Select(p => p.Enabled));
            // Only the last enabled part can be taken back.
            V.ClickAt(50, 50);
            Assert.True(V.Part[0].Enabled);
            V.ClickAt(50, 0);
            Assert.False(V.Part[1].Enabled);
            V.EditMode = DXFView.EditModes.None;
            // Leaving the edit mode restores the default order and enables every part. P keeps the
            // original part objects whatever order V.Part is in.
            Assert.Equal(new[] { 0, 1, 2 }, V.Part.Select(p => p.DefaultIndex));
            Assert.True(V.Part.All(p => p.Enabled));

            V.FlipHorizontal();
            // The first point (0, 0) is mirrored in Y within the 50-unit height, to (0, 50).
            // FlipVertical then mirrors X within 100, giving (100, 50).
            Assert.Equal(50, P[0].BasePoints[0].Y);
            Assert.Equal(50f, P[0].DrawPoints[0].Y);
            V.FlipVertical();
            Assert.Equal(100, P[0].BasePoints[0].X);
            // Rotating swaps the border sides (100 × 50 becomes 50 × 100) and moves (100, 50) to
            // (50, 0).
            V.RotateCW();
            Assert.Equal(50, V.Border.X);
            Assert.Equal(new PointD(50, 0), P[0].BasePoints[0]);
        }
    }
}
