using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using System.Windows.Forms;
using StageStandIn;
using Xunit;

// Every test changes the working folder, where the ports are linked, so they run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CsTests
{
    /// <summary>The controller stand-in on a port linked in a new working folder of its own.</summary>
    sealed class StandInRun : IDisposable
    {
        readonly string home = Directory.GetCurrentDirectory();
        readonly string folder = Path.Combine(Path.GetTempPath(), "stand-in-" + Guid.NewGuid().ToString("N"));
        readonly StringWriter log = new StringWriter();
        readonly StandIn standIn;

        public StandInRun(string dialect, string port, int n)
        {
            Directory.CreateDirectory(folder);
            standIn = new StandIn(dialect, n, log);
            standIn.Open(Path.Combine(folder, port));
            Directory.SetCurrentDirectory(folder);
        }

        /// <summary>The commands the stand-in got so far, one a line.</summary>
        public string[] Commands => log.ToString().Split(new[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);

        /// <summary>Switches the controller off (it then answers nothing) or on.</summary>
        public bool Off { set => standIn.Off = value; }

        /// <summary>Makes a call on another thread and gives its result, failing the test if none comes in 10 s.</summary>
        public static T Within10s<T>(Func<T> call)
        {
            var task = Task.Run(call);
            Assert.True(task.Wait(10000), "no result in 10 s");
            return task.Result;
        }

        public void Dispose()
        {
            Directory.SetCurrentDirectory(home);
            standIn.Dispose();
            Directory.Delete(folder, true);
        }
    }

    /// <summary>Drives a shown form by its controls' names, as a user's clicks would.</summary>
    static class Ui
    {
        public static T Get<T>(Form form, string name) where T : Control => (T)form.Controls.Find(name, true).Single();

        public static string Text(Form form, string name) => Get<Control>(form, name).Text;

        public static void Type(Form form, string name, string text) => Get<Control>(form, name).Text = text;

        public static void Check(Form form, string name, bool value) => Get<CheckBox>(form, name).Checked = value;

        public static void Click(Form form, string name) => Get<Button>(form, name).PerformClick();

        /// <summary>Clicks one button, and another once the first has waited for ms.</summary>
        public static void Click(Form form, string name, int ms, string then)
        {
            using var timer = new Timer { Interval = ms };
            timer.Tick += (s, e) => { timer.Stop(); Click(form, then); };
            timer.Start();
            Click(form, name);
        }

        /// <summary>Clicks a button and returns the text of the message box it shows (closing it), or null.</summary>
        public static string ClickForMessage(Form form, string name)
        {
            string message = null;
            using var timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                var box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.GetType().DeclaringType == typeof(MessageBox));
                if (box == null) return;
                message = (string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box);
                box.Close();
            };
            timer.Start();
            Click(form, name);
            return message;
        }

        /// <summary>
        /// Starts a program as its users do, checks that its window shows the given controls, clicks
        /// Exit with the X server's pointer and returns the program's exit code.
        /// </summary>
        public static int StartAndExit(string exe, params string[] shown)
        {
            // Windows this test process closed may linger until it handles its messages.
            Application.DoEvents();
            using var program = Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\"") { UseShellExecute = false });
            try
            {
                foreach (string name in shown)
                    Assert.NotEqual("", Xdotool("search --sync --onlyvisible --name ^" + name + "$"));
                // A window that has just appeared may still move, so a click that missed is repeated.
                for (int attempt = 0; attempt < 5; attempt++)
                {
                    Xdotool("mousemove --window " + Xdotool("search --sync --onlyvisible --name ^Exit$") + " 8 8 click 1");
                    if (program.WaitForExit(3000)) return program.ExitCode;
                }
                return -1;
            }
            finally
            {
                if (!program.HasExited) program.Kill();
            }
        }

        static string Xdotool(string arguments)
        {
            using var xdotool = Process.Start(new ProcessStartInfo("timeout", "20 xdotool " + arguments) { UseShellExecute = false, RedirectStandardOutput = true });
            string output = xdotool.StandardOutput.ReadToEnd();
            xdotool.WaitForExit();
            return output.Split('\n')[0];
        }
    }
}
