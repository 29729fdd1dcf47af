using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.Win32;
using RadTPro;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace RadTPro.Tests
{
    /// <summary>
    /// Each test gets a fresh Software\RadTPro key in Mono's file registry, under the HOME that
    /// test.runsettings gives the test host, and the Interface as Program makes it.
    /// </summary>
    static class Env
    {
        /// <summary>HOME, as test.runsettings gives it to the test host.</summary>
        public static readonly string Home = Environment.GetEnvironmentVariable("HOME");

        const BindingFlags All = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;

        static Env()
        {
            Directory.CreateDirectory(Home);
        }

        public static RegistryKey Fresh()
        {
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software").DeleteSubKeyTree("RadTPro", false);
            RadTPro.Registry.Types.Clear();
            Interface.Admin = false;
            RegistryKey B = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\\RadTPro");
            Interface.BrinetoLength = B.Name.Length;
            return B;
        }

        /// <summary>A fresh registry, prepared by Prepare (given the Machine key), then the Interface.</summary>
        public static Interface Start(Action<RegistryKey> Prepare = null)
        {
            if (Interface.Platform != null) Interface.Platform.Dispose();
            RegistryKey B = Fresh();
            B.SetValue("Simulation", "True");
            if (Prepare != null) Prepare(B.CreateSubKey("Machine"));
            return new Interface();
        }

        public static RegistryKey Element(RegistryKey Parent, string Name, params string[] Values)
        {
            RegistryKey K = Parent.CreateSubKey(Name);
            for (int i = 0; i + 1 < Values.Length; i += 2) K.SetValue(Values[i], Values[i + 1]);
            return K;
        }

        public static object Call(object O, string Name, params object[] Args)
        {
            Type T = O as Type ?? O.GetType();
            MethodInfo M = T.GetMethods(All).First(m => m.Name == Name && m.GetParameters().Length == Args.Length);
            return M.Invoke(O is Type ? null : O, Args);
        }

        public static T Get<T>(object O, string Name)
        {
            Type Ty = O.GetType();
            FieldInfo F = Ty.GetField(Name, All);
            return (T)(F != null ? F.GetValue(O) : Ty.GetProperty(Name, All).GetValue(O));
        }

        public static IEnumerable<Control> Controls(Control C)
        {
            foreach (Control c in C.Controls)
            {
                yield return c;
                foreach (Control d in Controls(c)) yield return d;
            }
        }

        public static string File(string Name, string Text)
        {
            string P = Path.Combine(Home, Name);
            System.IO.File.WriteAllText(P, Text);
            return P;
        }

        /// <summary>Runs Act on the next modal dialog of type T, from a timer, while Show runs.</summary>
        public static void OnDialog<T>(Action<T> Act, Action Show) where T : Form
        {
            Timer Tm = new Timer { Interval = 50 };
            Tm.Tick += delegate
            {
                T F = Application.OpenForms.OfType<T>().FirstOrDefault();
                if (F == null) return;
                Tm.Stop();
                Act(F);
            };
            Tm.Start();
            Show();
            Tm.Stop();
        }
    }
}
