/*
 * Exercises the SBIS library's StageController against a StandInRun of kind "sbis" on a named port
 * with a set device count, checking both what the library returns and the commands the run records
 * in Commands. Every test first fills Module1's shared checkbox and label arrays, because the
 * library reads which devices are checked and writes positions into those labels. Connected then
 * connects and asserts success, so each later call starts on an open port. Send writes a raw
 * command behind the library's back and reads one reply line, keeping requests and replies in
 * step.
 */
using System.Linq;
using System.Threading;
using Timer = System.Windows.Forms.Timer;
using System.Windows.Forms;
using SG_SDK_SBIS_CS;
using Xunit;
using Module1 = SG_SDK_SBIS_VB.Module1;

namespace CsTests
{
    /// <summary>001: the SBIS-01 library on COM1 as a caller uses it (see its example).</summary>
    public class SbisLibraryTests
    {
        /// <summary>
        /// Replaces all three entries of Module1's shared arrays with fresh controls, so no
        /// checkbox or label state carries over from an earlier test; boxes must hold at least
        /// three values or indexing throws.
        /// </summary>
        static void Fill(params bool[] boxes)
        {
            for (int i = 0; i < 3; i++)
            {
                Module1.pCheckBoxEnable[i] = new CheckBox { Checked = boxes[i] };
                Module1.pLabel_Position[i] = new Label { Text = "-" };
            }
        }

        /// <summary>
        /// Fill has to run before Connect, since Connect writes the starting positions into the
        /// labels, as the first test's "0,0,-" shows.
        /// </summary>
        static StageController Connected(params bool[] boxes)
        {
            Fill(boxes);
            var stage = new StageController();
            Assert.True(stage.Connect());
            return stage;
        }

        /// <summary>
        /// Joins all three label texts, so labels "0", "0" and "-" give "0,0,-" and one assertion
        /// covers every device.
        /// </summary>
        static string Labels => string.Join(",", Module1.pLabel_Position.Select(l => l.Text));

        /// <summary>
        /// Reading the reply here stops it from staying in the port buffer, where the next library
        /// call would read it in place of its own reply.
        /// </summary>
        static void Send(StageController stage, string command)
        {
            stage.SerialPort1.WriteLine(command);
            stage.SerialPort1.ReadLine();
        }

        [Fact]
        public void Connect_learns_the_device_count_and_shows_the_positions()
        {
            // Only two devices exist, so the third label is never written and stays "-".
            using var run = new StandInRun("sbis", "COM1", 2);
            var stage = Connected(true, true, false);
            Assert.Equal(2, Module1.DeviceCount);
            Assert.Equal("0,0,-", Labels);
            Assert.True(stage.SerialPort1.IsOpen);
        }

        [Fact]
        public void Connect_without_a_port_returns_false_and_leaves_it_closed()
        {
            // The run serves COM9 while the library uses COM1, so there is no port to open and
            // Connect must fail without leaving it open.
            using var run = new StandInRun("sbis", "COM9", 3);
            Fill(true, true, true);
            var stage = new StageController();
            Assert.False(stage.Connect());
            Assert.False(stage.SerialPort1.IsOpen);
        }

        [Fact]
        public void Connect_to_a_controller_that_is_off_returns_false_within_the_read_timeout()
        {
            // With Off set, the run gives no reply; per the test name, Connect must give up after
            // its read timeout, and Within10s bounds that wait.
            using var run = new StandInRun("sbis", "COM1", 3) { Off = true };
            Fill(true, true, true);
            var stage = new StageController();
            Assert.False(StandInRun.Within10s(stage.Connect));
            Assert.False(stage.SerialPort1.IsOpen);
        }

        [Fact]
        public void GetSpeed_shows_what_SetSpeed_set_on_the_checked_devices()
        {
            using var run = new StandInRun("sbis", "COM1", 3);
            var stage = Connected(true, false, true);
            string speed = "";
            // Before any SetSpeed, device 1 reports the default S2000F20000R200.
            Assert.True(stage.GetSpeed(1, ref speed));
            Assert.Equal("S2000F20000R200", speed);
            // With boxes 1 and 3 checked, a single D:D command names devices 1 and 3, each
            // followed by its three values.
            Assert.True(stage.SetSpeed(new[] { "3000", "30000", "300" }));
            Assert.Contains("D:D,1,3000,30000,300,3,3000,30000,300", run.Commands);
            stage.GetSpeed(1, ref speed);
            Assert.Equal("S3000F30000R300", speed);
            // Device 2 was unchecked, so it keeps the default speed.
            stage.GetSpeed(2, ref speed);
            Assert.Equal("S2000F20000R200", speed);
        }

        [Fact]
        public void GetSpeed_of_a_missing_device_is_false_and_empty()
        {
            using var run = new StandInRun("sbis", "COM1", 1);
            var stage = Connected(true, false, false);
            string speed = "x";
            // Only one device exists, so asking for device 2 returns false and also clears the ref
            // string from "x" to "".
            Assert.False(stage.GetSpeed(2, ref speed));
            Assert.Equal("", speed);
        }

        [Fact]
        public void Move_moves_the_checked_devices_and_each_label_follows_its_own_device()
        {
            // Two devices put the reply's "OK" at 4 + 2 * (2 - 1) = 6: "M:1,2,OK".
            using var run = new StandInRun("sbis", "COM1", 2);
            // Only box 2 is checked, so the 100 for device 1 is ignored: label 1 stays "-" and
            // device 1 stays at 0.
            var stage = Connected(false, true, false);
            Assert.True(stage.Move(new[] { 100, 500, 0 }));
            Assert.Contains("M:D,2,500", run.Commands);
            Assert.Equal("-,500,-", Labels);
            Assert.Equal("0", stage.GetPosition(1));
            Assert.Equal("500", stage.GetPosition(2));
        }

        [Fact]
        public void MoveAbs_moves_the_checked_devices_to_their_targets()
        {
            using var run = new StandInRun("sbis", "COM1", 3);
            var stage = Connected(true, true, true);
            stage.Move(new[] { 300, 300, 300 });
            // From 300 on every device, MoveAbs takes the values as targets, so the labels show
            // 100, -100 and 300 rather than amounts added to 300.
            Assert.True(stage.MoveAbs(new[] { 100, -100, 300 }));
            Assert.Equal("100,-100,300", Labels);
        }

        [Fact]
        public void JOG_runs_until_StopStage_during_the_wait()
        {
            using var run = new StandInRun("sbis", "COM1", 3);
            var stage = Connected(true, false, false);
            // JOG blocks until stopped, so the stop has to come from a Windows Forms Timer tick,
            // which fires only if JOG keeps processing messages while it waits.
            using var timer = new Timer { Interval = 1000 };
            timer.Tick += (s, e) => { timer.Stop(); Assert.True(stage.StopStage()); };
            timer.Start();
            Assert.True(stage.JOG(true));
            int forward = int.Parse(stage.GetPosition(1));
            Assert.True(forward > 0);
            // Reading the same position after 200 ms shows the device really stopped, not just
            // that JOG returned.
            Thread.Sleep(200);
            Assert.Equal(forward, int.Parse(stage.GetPosition(1)));
            // Restarted because the tick handler stopped the timer after its first tick.
            timer.Start();
            Assert.True(stage.JOG(false));
            Assert.True(int.Parse(stage.GetPosition(1)) < forward);
            Assert.Equal(new[] { "J:D,1,+", "LE:A", "J:D,1,-", "LE:A" }, run.Commands.Where(c => c.StartsWith("J") || c.StartsWith("LE")));
        }

        [Fact]
        public void StopStage_when_idle_stops_the_checked_devices()
        {
            using var run = new StandInRun("sbis", "COM1", 3);
            var stage = Connected(true, false, true);
            // The raw jog sets devices 1 and 3 moving without the library knowing, so StopStage
            // runs while the library thinks it is idle.
            Send(stage, "J:D,1,+,3,-");
            Assert.Equal("B", stage.GetBR(3));
            Assert.True(stage.StopStage());
            // L:D,1,3 names only the checked devices 1 and 3.
            Assert.Contains("L:D,1,3", run.Commands);
            Assert.Equal("R", stage.GetBR(1));
            Assert.Equal("R", stage.GetBR(3));
        }

        [Fact]
        public void ReturnOrigin_brings_the_checked_devices_home()
        {
            using var run = new StandInRun("sbis", "COM1", 3);
            var stage = Connected(true, true, true);
            stage.Move(new[] { 500, 500, 500 });
            // Unchecking box 3 after the move leaves device 3 at 500, and the H:D command names
            // only devices 1 and 2.
            Module1.pCheckBoxEnable[2].Checked = false;
            Assert.True(stage.ReturnOrigin());
            Assert.Contains("H:D,1,2", run.Commands);
            Assert.Equal("0", stage.GetPosition(1));
            Assert.Equal("500", stage.GetPosition(3));
        }

        [Fact]
        public void ReturnOrigin_with_no_device_checked_is_false_and_sends_nothing()
        {
            using var run = new StandInRun("sbis", "COM1", 3);
            // With no box checked, ReturnOrigin returns false and sends no H command at all.
            var stage = Connected(false, false, false);
            Assert.False(stage.ReturnOrigin());
            Assert.DoesNotContain(run.Commands, c => c.StartsWith("H"));
        }

        [Fact]
        public void ResetPosition_zeroes_the_checked_counters()
        {
            using var run = new StandInRun("sbis", "COM1", 3);
            var stage = Connected(true, true, true);
            stage.Move(new[] { 500, 500, 500 });
            // Unchecking box 2 keeps device 2's counter at 500 while devices 1 and 3 go to 0.
            Module1.pCheckBoxEnable[1].Checked = false;
            Assert.True(stage.ResetPosition());
            Assert.Equal("0", stage.GetPosition(1));
            Assert.Equal("500", stage.GetPosition(2));
            Assert.Equal("0", stage.GetPosition(3));
        }

        [Fact]
        public void GetBR_tells_busy_from_ready_and_StopStageEmergency_stops_every_device()
        {
            using var run = new StandInRun("sbis", "COM1", 3);
            // Device 2 is jogged although only box 1 is checked, so the emergency stop (EL:A) is
            // seen to stop a device regardless of the checkboxes.
            var stage = Connected(true, false, false);
            Send(stage, "J:D,2,+");
            Assert.Equal("B", stage.GetBR(2));
            Assert.True(stage.StopStageEmergency());
            Assert.Contains("EL:A", run.Commands);
            Assert.Equal("R", stage.GetBR(2));
        }

        [Fact]
        public void Wait_Ready_with_a_stop_flagged_sends_the_quick_stop_and_ends()
        {
            using var run = new StandInRun("sbis", "COM1", 3);
            var stage = Connected(true, true, true);
            Send(stage, "J:D,1,+");
            // With Stop_Flg set beforehand, Wait_Ready sends LE:A as its last command and clears
            // the flag, so a later wait does not stop at once.
            stage.Stop_Flg = true;
            Assert.True(stage.Wait_Ready());
            Assert.Equal("LE:A", run.Commands.Last());
            Assert.False(stage.Stop_Flg);
            Assert.Equal("R", stage.GetBR(1));
        }

        [Fact]
        public void Disconnect_closes_the_port()
        {
            using var run = new StandInRun("sbis", "COM1", 3);
            var stage = Connected(true, true, true);
            // After Disconnect the port is closed and GetPosition returns "".
            Assert.True(stage.Disconnect());
            Assert.False(stage.SerialPort1.IsOpen);
            Assert.Equal("", stage.GetPosition(1));
        }
    }
}
