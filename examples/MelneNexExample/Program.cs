using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using MelneNex;
using MelneNex.Controls;
using MelneNex.Parameter;

// One window with MelneNex's controls on small input: the settings under
// HKCU\Software\MelneNexExample in a ParameterView (access level chosen above it), SelectMachine
// over two machines, the password (1234) and code dialogs, units, a SignalArray, the DXF file
// named on the command line in a DXFView, a path in LinesView and JewelView, an image in ImageView.
static class Program
{
    static Control At(Control Parent, Control C, int X, int Y, int W, int H)
    {
        C.SetBounds(X, Y, W, H);
        Parent.Controls.Add(C);
        return C;
    }

    static Button Button(Control Parent, string Text, int X, int Y, Action Click)
    {
        Button B = (Button)At(Parent, new Button { Text = Text }, X, Y, 96, 26);
        B.Click += (s, e) => Click();
        return B;
    }

    [STAThread]
    static void Main(string[] Args)
    {
        RegistryKey Base = Registry.CurrentUser.CreateSubKey(@"Software\MelneNexExample");
        Manager M = new Manager("Settings", Base, false);
        M.AddNode(null, "Keyboard", NodeType.Everyone);
        M.AddNode(null, "Service", NodeType.Admin);
        Key Step = M.AddKey("Axis", "Step", "Double", 0.0125);
        M.AddKey("Axis", "Steps", "Int", 200);
        M.AddKey("Axis", "Enabled", "Bool", true);
        M.AddKey("Axis", "Name", "String", "X");
        M.AddKey("Service", "Load", "Percent", 50);
        RegistryKey Machines = Base.CreateSubKey("Machines");
        foreach (string N in new[] { "Mill", "Lathe" })
        {
            RegistryKey R = Machines.CreateSubKey(N);
            R.SetValue("Enabled", "True");
            R.SetValue("Text", N);
        }

        Form F = new Form { Text = "MelneNex example", ClientSize = new Size(1000, 600) };
        Label Status = (Label)At(F, new Label { Text = "Ready." }, 8, 572, 980, 20);
        ParameterView PV = (ParameterView)At(F, new ParameterView { Manager = M }, 8, 40, 500, 220);
        ComboBox Level = (ComboBox)At(F, new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList }, 8, 8, 120, 24);
        Level.Items.AddRange(Enum.GetNames(typeof(AccessLevel)));
        Level.SelectedIndexChanged += (s, e) => PV.Update((AccessLevel)Enum.Parse(typeof(AccessLevel), (string)Level.SelectedItem));
        Level.SelectedIndex = 0;
        Button(F, "Save", 136, 6, () => { M.Save(); Status.Text = "Saved: " + M.ExportRegistry(null, false).Split('\n').Length + " lines exported."; });

        Button(F, "Machine...", 8, 270, () =>
            Status.Text = new SelectMachine(Machines).ShowDialog() == DialogResult.OK ? "Machine: " + SelectMachine.MachineText + " (" + SelectMachine.MachineName + ")" : "No machine chosen.");
        Button(F, "Password...", 112, 270, () =>
            Status.Text = new PasswordForm("Password", "1234", 8, RightToLeft.No, null).ShowDialog() == DialogResult.OK ? "Password accepted." : "Password refused.");
        Button(F, "Code...", 216, 270, () =>
            Status.Text = new CodeForm("Code", RightToLeft.No, null).ShowDialog() == DialogResult.OK ? "Code: " + CodeForm.Code : "Code cancelled.");
        Units U = new Units();
        U.AddUnit("mm", "mm", 1000, "0.00", null);
        U.AddUnit("in", "in", 1000 / 25.4, "0.0000", null);
        U.SelectUnit("mm");
        Label UnitText = (Label)At(F, new Label { Text = "Step " + U.GetText(Step.ToDouble() / 1000) }, 424, 274, 90, 20);
        Button(F, "Units", 320, 270, () => { U.SelectNextUnit(); UnitText.Text = "Step " + U.GetText(Step.ToDouble() / 1000); });

        SignalArray SA = (SignalArray)At(F, new SignalArray { Text = "Inputs" }, 8, 304, 160, 170);
        SA.AddSignals(new[] { "X home", "Y home", "Z home", "Alarm" });
        SA.Value = 5;
        Button(F, "Inputs +1", 8, 480, () => { SA.Value = (SA.Value + 1) & 15; Status.Text = "Inputs " + Convert.ToString(SA.Value, 2).PadLeft(4, '0'); });

        DXFView DV = (DXFView)At(F, new DXFView(), 520, 8, 470, 300);
        if (Args.Length > 0)
        {
            MidaRo.Interpreter DXF = new MidaRo.Interpreter();
            if (DXF.Open(Args[0]))
            {
                DXF.Weld();
                DV.Part = DXF.Objects.Select(O => new DXFView.Parts(O.Points)).ToArray();
                DV.EditMode = DXFView.EditModes.None;
            }
        }
        Button(F, "Flip H", 520, 316, DV.FlipHorizontal);
        Button(F, "Flip V", 620, 316, DV.FlipVertical);
        Button(F, "Rotate", 720, 316, DV.RotateCW);
        Button(F, "Arrange", 820, 316, () =>
        {
            DV.EditMode = DV.EditMode == DXFView.EditModes.ManualArrange ? DXFView.EditModes.None : DXFView.EditModes.ManualArrange;
            DV.SetLimit();
        });

        PointF[][][] Path = { new[] { new[] { new PointF(-8, 10), new PointF(8, 10), new PointF(8, 40), new PointF(-8, 40), new PointF(-8, 10) } },
                              new[] { new[] { new PointF(0, 25) }, new[] { new PointF(-4, 20), new PointF(4, 30) } } };
        LinesView LV = (LinesView)At(F, new LinesView { TableSize = new SizeF(20, 50), Path = Path, SelectedPath = 1, Active = true, BackColor = Color.Black, ForeColor = Color.White }, 180, 304, 160, 260);
        LV.SetLocation(4, 30, 0, 30);
        At(F, new JewelView { RealSize = new SizeF(20, 50), Path = Path, RunningIndex = 0, RunningMinorIndex = 0, BackColor = Color.White }, 350, 304, 160, 260);
        Bitmap B = new Bitmap(64, 48);
        using (Graphics G = Graphics.FromImage(B))
        {
            G.Clear(Color.LightYellow);
            G.FillEllipse(Brushes.SteelBlue, 8, 8, 48, 32);
        }
        ImageView IV = (ImageView)At(F, new ImageView { Image = B }, 520, 350, 470, 214);
        Application.Run(F);
    }
}
