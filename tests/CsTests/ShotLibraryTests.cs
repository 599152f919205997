/*
 * Exercises the SHRC-203 SHOT-mode library's StageController against a StandInRun of kind
 * "shrc-shot" on COM4, where the third argument is the axis code that Connect learns. Connect
 * first sends *IDN? and then ?:AXIS, and refuses a controller of another kind. Commands pick the
 * checked axes with a single letter, so boxes 1 and 3 give B, and moves or raw jogs are started by
 * a separate G: command. Fill, Connected and Labels prepare and read Module1's shared checkbox and
 * label arrays the same way as in the SBIS tests, while Send can pass several raw commands,
 * reading one reply after each.
 */
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using SG_SDK_SHRC_SHOT_CS;
using Xunit;
using Module1 = SG_SDKSHRC_SHOT_VB.Module1;
using Timer = System.Windows.Forms.Timer;

namespace CsTests
{
    /// <summary>005: the SHRC-203 SHOT mode library on COM4 as a caller uses it (see its example).</summary>
    public class ShotLibraryTests
    {
        /// <summary>
        /// Fresh controls for all three entries keep checkbox and label state from leaking between
        /// tests; boxes needs at least three values.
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
        /// Fill comes first because Connect writes the starting positions into the labels.
        /// </summary>
        static StageController Connected(params bool[] boxes)
        {
            Fill(boxes);
            var stage = new StageController();
            Assert.True(stage.Connect());
            return stage;
        }

        /// <summary>
        /// Joins the three label texts, so "500", "0" and "-200" give "500,0,-200".
        /// </summary>
        static string Labels => string.Join(",", Module1.pLabel_Position.Select(l => l.Text));

        /// <summary>
        /// Each command's reply is read before the next one is written, so no reply is left for the
        /// library to read.
        /// </summary>
        static void Send(StageController stage, params string[] commands)
        {
            foreach (string command in commands)
            {
                stage.SerialPort1.WriteLine(command);
                stage.SerialPort1.ReadLine();
            }
        }

        [Fact]
        public void Connect_checks_the_model_and_learns_the_axis_code()
        {
            // An axis code of 4 yields AxisCount 4, while all three labels still read "0".
            using var run = new StandInRun("shrc-shot", "COM4", 4);
            var stage = Connected(true, true, true);
            Assert.Equal(4, Module1.AxisCount);
            Assert.Equal("0,0,0", Labels);
            Assert.Equal(new[] { "*IDN?", "?:AXIS" }, run.Commands.Take(2));
            Assert.True(stage.GetAxisCnt());
        }

        [Fact]
        public void Connect_refuses_a_controller_of_another_kind_and_closes_the_port()
        {
            // The port opens, but the run answers as an "sbis" controller, so the model check
            // fails and Connect closes the port it opened.
            using var run = new StandInRun("sbis", "COM4", 3);
            Fill(true, true, true);
            var stage = new StageController();
            Assert.False(stage.Connect());
            Assert.False(stage.SerialPort1.IsOpen);
        }

        [Fact]
        public void Connect_without_a_port_returns_false_and_leaves_it_closed()
        {
            // The run serves COM9, not the COM4 the library opens.
            using var run = new StandInRun("shrc-shot", "COM9", 6);
            Fill(true, true, true);
            var stage = new StageController();
            Assert.False(stage.Connect());
            Assert.False(stage.SerialPort1.IsOpen);
        }

        [Fact]
        public void Connect_to_a_controller_that_is_off_returns_false_within_the_read_timeout()
        {
            // With Off set nothing answers, and Within10s bounds how long Connect may wait before
            // returning false.
            using var run = new StandInRun("shrc-shot", "COM4", 6) { Off = true };
            Fill(true, true, true);
            var stage = new StageController();
            Assert.False(StandInRun.Within10s(stage.Connect));
            Assert.False(stage.SerialPort1.IsOpen);
        }

        [Fact]
        public void GetSpeed_shows_what_SetSpeed_set_on_the_checked_axes()
        {
            using var run = new StandInRun("shrc-shot", "COM4", 6);
            var stage = Connected(true, false, true);
            string speed = "";
            // This GetSpeed has no axis argument and reports every axis, joined with commas,
            // whether or not it is checked.
            Assert.True(stage.GetSpeed(ref speed));
            Assert.Equal("S2000F20000R200,S2000F20000R200,S2000F20000R200", speed);
            // One D: command carries the letter B for axes 1 and 3, followed by one S/F/R group
            // for each of them.
            Assert.True(stage.SetSpeed(new[] { "3000", "30000", "300" }));
            Assert.Contains("D:BS3000F30000R300S3000F30000R300", run.Commands);
            stage.GetSpeed(ref speed);
            Assert.Equal("S3000F30000R300,S2000F20000R200,S3000F30000R300", speed);
        }

        [Fact]
        public void Move_sends_the_axis_letter_and_signed_pulses_then_starts_them()
        {
            using var run = new StandInRun("shrc-shot", "COM4", 6);
            var stage = Connected(true, false, true);
            // The 9 for unchecked axis 2 is ignored; M: carries the letter and then signed pulses
            // per checked axis, and G: starts the move.
            Assert.True(stage.Move(new[] { 500, 9, -200 }));
            Assert.Equal(new[] { "M:B+P500-P200", "G:" }, run.Commands.Where(c => c == "G:" || c.StartsWith("M")));
            Assert.Equal("500,0,-200", Labels);
            // GetPosition counts axes from 1, so 3 reads the last axis.
            Assert.Equal("-200", stage.GetPosition(3));
        }

        [Fact]
        public void MoveAbs_moves_the_checked_axes_to_their_targets()
        {
            using var run = new StandInRun("shrc-shot", "COM4", 6);
            var stage = Connected(false, true, false);
            stage.Move(new[] { 0, 300, 0 });
            // From 300, MoveAbs to 100 sends the target A:2+P100, not the difference, with a digit
            // for the single axis 2.
            Assert.True(stage.MoveAbs(new[] { 0, 100, 0 }));
            Assert.Contains("A:2+P100", run.Commands);
            Assert.Equal("0,100,0", Labels);
        }

        [Fact]
        public void Jog_runs_until_StopStage_during_the_wait()
        {
            using var run = new StandInRun("shrc-shot", "COM4", 6);
            var stage = Connected(false, true, true);
            // Jog blocks until stopped, so the Windows Forms Timer tick can call StopStage only if
            // Jog processes messages while it waits.
            using var timer = new Timer { Interval = 700 };
            timer.Tick += (s, e) => { timer.Stop(); Assert.True(stage.StopStage()); };
            timer.Start();
            Assert.True(stage.Jog(true));
            int forward = int.Parse(stage.GetPosition(2));
            Assert.True(forward > 0);
            Thread.Sleep(200);
            Assert.Equal(forward, int.Parse(stage.GetPosition(2)));
            // Restarted because the first tick stopped it.
            timer.Start();
            Assert.True(stage.Jog(false));
            Assert.True(int.Parse(stage.GetPosition(2)) < forward);
            // Boxes 2 and 3 give the letter C with one sign per axis, and each timed stop sends
            // L:W.
            Assert.Equal(new[] { "J:C++", "L:W", "J:C--", "L:W" }, run.Commands.Where(c => c.StartsWith("J") || c.StartsWith("L")));
        }

        [Fact]
        public void StopStage_when_idle_stops_the_checked_axes()
        {
            using var run = new StandInRun("shrc-shot", "COM4", 6);
            var stage = Connected(true, true, false);
            // The raw jog is started by its own G:, behind the library's back; GetBR takes no axis
            // here and reports one letter.
            Send(stage, "J:A+-", "G:");
            Assert.Equal("B", stage.GetBR());
            Assert.True(stage.StopStage());
            Assert.Contains("L:A", run.Commands);
            Assert.Equal("R", stage.GetBR());
        }

        [Fact]
        public void ReturnOrigin_brings_the_checked_axes_home()
        {
            using var run = new StandInRun("shrc-shot", "COM4", 6);
            var stage = Connected(true, true, true);
            stage.Move(new[] { 500, 500, 500 });
            // Axis 2 is unchecked after the move, so it stays at 500 and H:B homes axes 1 and 3.
            Module1.pCheckBoxEnable[1].Checked = false;
            Assert.True(stage.ReturnOrigin());
            Assert.Contains("H:B", run.Commands);
            Assert.Equal("0,500,0", Labels);
        }

        [Fact]
        public void ResetPosition_zeroes_the_checked_counters()
        {
            using var run = new StandInRun("shrc-shot", "COM4", 6);
            var stage = Connected(true, true, true);
            stage.Move(new[] { 500, 500, 500 });
            // With box 1 unchecked, R:C zeroes axes 2 and 3 and axis 1 keeps 500.
            Module1.pCheckBoxEnable[0].Checked = false;
            Assert.True(stage.ResetPosition());
            Assert.Contains("R:C", run.Commands);
            Assert.Equal("500,0,0", Labels);
        }

        [Fact]
        public void GetBR_reads_the_ready_letter_and_StopStageEmergency_stops_every_axis()
        {
            using var run = new StandInRun("shrc-shot", "COM4", 6);
            var stage = Connected(true, false, false);
            // The raw jog moves every axis although only box 1 is checked; L:E still stops them
            // all.
            Send(stage, "J:W+++", "G:");
            Assert.Equal("B", stage.GetBR());
            Assert.True(stage.StopStageEmergency());
            Assert.Contains("L:E", run.Commands);
            Assert.Equal("R", stage.GetBR());
        }

        [Fact]
        public void Wait_Ready_with_a_stop_flagged_stops_all_axes_and_ends()
        {
            using var run = new StandInRun("shrc-shot", "COM4", 6);
            var stage = Connected(true, true, true);
            Send(stage, "J:1+", "G:");
            // With Stop_Flg set, Wait_Ready sends L:W as its last command and clears the flag.
            stage.Stop_Flg = true;
            Assert.True(stage.Wait_Ready());
            Assert.Equal("L:W", run.Commands.Last());
            Assert.False(stage.Stop_Flg);
            Assert.Equal("R", stage.GetBR());
        }

        [Fact]
        public void Disconnect_closes_the_port()
        {
            using var run = new StandInRun("shrc-shot", "COM4", 6);
            var stage = Connected(true, true, true);
            // After Disconnect the port is closed and GetPosition returns "".
            Assert.True(stage.Disconnect());
            Assert.False(stage.SerialPort1.IsOpen);
            Assert.Equal("", stage.GetPosition(1));
        }
    }
}
