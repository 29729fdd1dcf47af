using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.Win32;
using JalreRio;
using MelneNex;
using RadSecurity;

// A window hosting the Security panel for the access level given (Technician when none), with a
// JalreRio.Driver on the board: the FTD2XX stand-in's "Brineto PC-Pro" over USB, or with "lan"
// the board stand-in over LAN. The activation code is kept under HKCU\Software\RadSecurityExample.
static class Program
{
    [STAThread]
    static void Main(string[] Args)
    {
        AccessLevel Level = Args.Length > 0 ? (AccessLevel)Enum.Parse(typeof(AccessLevel), Args[0], true) : AccessLevel.Technician;
        bool LAN = Args.Length > 1 && Args[1] == "lan";
        RegistryKey Root = Registry.CurrentUser.CreateSubKey(@"Software\RadSecurityExample");
        Form F = new Form { Text = "RadSecurity example - " + Level, ClientSize = new Size(548, 266) };
        Security S = new Security { Location = new Point(8, 8) };
        F.Controls.Add(S);
        Driver D = new Driver();
        F.Load += (s, e) =>
        {
            D.Open(LAN ? "192.168.11.100" : "Brineto PC-Pro", "", 3, 1, F, false);
            S.Initialize(Root, D, "", Level);
        };
        F.FormClosed += (s, e) => D.Close();
        Application.Run(F);
    }
}
