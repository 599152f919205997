using System.Linq;
using System.Windows.Forms;
using Xunit;
using ZENVOVIK;

namespace CsTests
{
    /// <summary>003: the HIT mode program on COM4, its Form1 shown and clicked.</summary>
    public class HitProgramTests
    {
        static Form1 Shown()
        {
            var form = new Form1();
            form.Show();
            return form;
        }

        /// <summary>
        /// Fails the test unless Comm leaves the form at ON, so later steps always run against an
        /// open port.
        /// </summary>
        static Form1 Connected(StandInRun run)
        {
            var form = Shown();
            Ui.Click(form, "Button_Comm");
            Assert.Equal("ON", Ui.Text(form, "Label_Comm"));
            return form;
        }

        /// <summary>
        /// Joins the three position labels, e.g. 500,0,-200 after a relative move of 500, nothing
        /// and -200.
        /// </summary>
        static string Positions(Form form) => string.Join(",", Enumerable.Range(0, 3).Select(i => Ui.Text(form, "Label_Position_" + i)));

        /// <summary>
        /// Boxes past the given distances keep their text.
        /// </summary>
        static void Go(Form form, string mode, params string[] distances)
        {
            Ui.Get<RadioButton>(form, mode).Checked = true;
            for (int i = 0; i < distances.Length; i++)
                Ui.Type(form, "TextBox_Dist_" + i, distances[i]);
            Ui.Click(form, "ButtonMove");
        }

        [Fact]
        public void Start_opens_the_window_and_Exit_ends_the_program()
        {
            Assert.Equal(0, Ui.StartAndExit(typeof(Form1).Assembly.Location,
                "Form1", "Axis1", "Axis2", "Axis3", "Speed", "TravelMode", "Comm", "Set", "Go", "Stop", "Home", "Reset"));
        }

        [Fact]
        public void Comm_connects_and_shows_each_axis_speed()
        {
            using var run = new StandInRun("shrc-hit", "COM4", 6);
            using var form = Connected(run);
            Assert.Equal("S2000F20000R200", Ui.Text(form, "Label_Speed_2"));
            // Connecting first identifies the controller and then asks for its axis code.
            Assert.Equal(new[] { "*IDN?", "?:AXIS" }, run.Commands.Take(2));
        }

        [Fact]
        public void Comm_with_axis_code_4_enables_axes_1_and_3_and_shows_their_speeds()
        {
            using var run = new StandInRun("shrc-hit", "COM4", 4);
            using var form = Shown();
            // Disabling every group first makes the pattern checked below come from Comm alone.
            for (int i = 0; i < 3; i++)
                Ui.Get<GroupBox>(form, "GroupBox_" + i).Enabled = false;
            Ui.Click(form, "Button_Comm");
            Assert.Equal("ON", Ui.Text(form, "Label_Comm"));
            Assert.Equal(new[] { true, false, true }, Enumerable.Range(0, 3).Select(i => Ui.Get<GroupBox>(form, "GroupBox_" + i).Enabled));
            Assert.Equal("S2000F20000R200", Ui.Text(form, "Label_Speed_0"));
            Assert.Equal("S2000F200000R2000", Ui.Text(form, "Label_Speed_1"));
            Assert.Equal("S2000F20000R200", Ui.Text(form, "Label_Speed_2"));
        }

        [Fact]
        public void Comm_with_no_controller_shows_Error()
        {
            using var run = new StandInRun("shrc-hit", "COM9", 6);
            using var form = Shown();
            Ui.Click(form, "Button_Comm");
            Assert.Equal("Error", Ui.Text(form, "Label_Comm"));
            var stage = new StageController();
            Assert.False(stage.Connect());
            Assert.False(stage.SerialPort1.IsOpen);
        }

        [Fact]
        public void Connect_to_a_controller_that_is_off_returns_false_within_the_read_timeout()
        {
            using var run = new StandInRun("shrc-hit", "COM4", 6) { Off = true };
            var stage = new StageController();
            Assert.False(StandInRun.Within10s(stage.Connect));
            Assert.False(stage.SerialPort1.IsOpen);
        }

        [Fact]
        public void Set_sends_the_speed_to_each_checked_axis()
        {
            using var run = new StandInRun("shrc-hit", "COM4", 6);
            using var form = Connected(run);
            Ui.Check(form, "CheckBoxEnable_1", false);
            Ui.Type(form, "TextSpeed_S", "3000");
            Ui.Type(form, "TextSpeed_F", "30000");
            Ui.Type(form, "TextSpeed_R", "300");
            Assert.Null(Ui.ClickForMessage(form, "Button_SetSpeed"));
            // With axis 2 unchecked, D lines go only to axes 1 and 3; a null message means Set
            // showed no message box.
            Assert.Equal(new[] { "D:1,3000,30000,300", "D:3,3000,30000,300" }, run.Commands.Where(c => c.StartsWith("D")));
            // Connecting again rereads the speeds: axis 1 took the new values, axis 2 kept the
            // defaults.
            Ui.Click(form, "Button_Comm");
            Assert.Equal("S3000F30000R300", Ui.Text(form, "Label_Speed_0"));
            Assert.Equal("S2000F20000R200", Ui.Text(form, "Label_Speed_1"));
        }

        [Fact]
        public void Go_Relative_moves_the_checked_axes_by_their_distance()
        {
            using var run = new StandInRun("shrc-hit", "COM4", 6);
            using var form = Connected(run);
            Ui.Check(form, "CheckBoxEnable_1", false);
            Go(form, "RadioButton_Rel", "500", "7", "-200");
            Assert.Contains("M:500,,-200", run.Commands);
            // The labels are expected to hold the end points as soon as Go returns; 500 pulses at
            // 20000 per second take 25 ms here.
            Assert.Equal("500,0,-200", Positions(form));
        }

        [Fact]
        public void Go_Absolutely_moves_the_checked_axes_to_their_distance()
        {
            using var run = new StandInRun("shrc-hit", "COM4", 6);
            using var form = Connected(run);
            // Starting from 300 on each axis shows that A sets targets outright: 300 goes to 100,
            // stays 300 and goes to -100.
            Go(form, "RadioButton_Rel", "300", "300", "300");
            Go(form, "RadioButton_Abs", "100", "300", "-100");
            Assert.Contains("A:100,300,-100", run.Commands);
            Assert.Equal("100,300,-100", Positions(form));
        }

        [Fact]
        public void Go_Jog_runs_the_checked_axes_until_Stop()
        {
            using var run = new StandInRun("shrc-hit", "COM4", 6);
            using var form = Connected(run);
            Ui.Check(form, "CheckBoxEnable_1", false);
            Ui.Get<RadioButton>(form, "RadioButton_Jog_P").Checked = true;
            Ui.Click(form, "ButtonMove", 700, "Button_Stop");
            int forward = int.Parse(Ui.Text(form, "Label_Position_0"));
            Assert.True(forward > 0);
            Ui.Get<RadioButton>(form, "RadioButton_Jog_M").Checked = true;
            Ui.Click(form, "ButtonMove", 700, "Button_Stop");
            // Axis 3 went forward as far as axis 1 before jogging back, so ending below forward
            // proves the minus jog ran.
            Assert.True(int.Parse(Ui.Text(form, "Label_Position_2")) < forward);
            Assert.Equal("0", Ui.Text(form, "Label_Position_1"));
            Assert.Equal(new[] { "J:+,,+", "L:1,0,1", "J:-,,-", "L:1,0,1" }, run.Commands.Where(c => c.StartsWith("J") || c.StartsWith("L")));
        }

        [Fact]
        public void Stop_when_idle_sends_the_stop_for_the_checked_axes()
        {
            using var run = new StandInRun("shrc-hit", "COM4", 6);
            using var form = Connected(run);
            Ui.Check(form, "CheckBoxEnable_0", false);
            // Stop is sent even with no motion running, with 0 for the unchecked axis 1.
            Assert.Null(Ui.ClickForMessage(form, "Button_Stop"));
            Assert.Contains("L:0,1,1", run.Commands);
        }

        [Fact]
        public void Home_returns_the_checked_axes_to_origin()
        {
            using var run = new StandInRun("shrc-hit", "COM4", 6);
            using var form = Connected(run);
            Go(form, "RadioButton_Rel", "500", "500", "500");
            Ui.Check(form, "CheckBoxEnable_2", false);
            Ui.Click(form, "Button_Origin");
            Assert.Contains("H:1,1,0", run.Commands);
            // Axes 1 and 2 return to 0; unchecked axis 3 keeps 500.
            Assert.Equal("0,0,500", Positions(form));
        }

        [Fact]
        public void Reset_zeroes_the_counters_of_the_checked_axes()
        {
            using var run = new StandInRun("shrc-hit", "COM4", 6);
            using var form = Connected(run);
            Go(form, "RadioButton_Rel", "500", "500", "500");
            Ui.Check(form, "CheckBoxEnable_1", false);
            Ui.Click(form, "Button_ReSet");
            Assert.Contains("R:1,0,1", run.Commands);
            Assert.Equal("0,500,0", Positions(form));
        }

        [Fact]
        public void Go_with_a_distance_that_is_not_a_number_shows_Error_and_sends_no_move()
        {
            using var run = new StandInRun("shrc-hit", "COM4", 6);
            using var form = Connected(run);
            Ui.Type(form, "TextBox_Dist_1", "12x");
            // 12x in axis 2's box makes Go show Error instead of sending M.
            Assert.Equal("Error", Ui.ClickForMessage(form, "ButtonMove"));
            Assert.DoesNotContain(run.Commands, c => c.StartsWith("M"));
        }

        [Fact]
        public void StageController_calls_that_no_button_uses_work()
        {
            using var run = new StandInRun("shrc-hit", "COM4", 6);
            using var form = Shown();
            var stage = new StageController();
            Assert.True(stage.Connect());
            // This raw HIT line jogs only axis 2; ReadLine takes its OK so later calls read their
            // own replies.
            stage.SerialPort1.WriteLine("J:,+,");
            stage.SerialPort1.ReadLine();
            Assert.Equal("B", stage.GetBR(2));
            Assert.Equal("R", stage.GetBR(1));
            // After the emergency stop axis 2 is ready again and keeps the distance it jogged,
            // while axis 1 never left 0.
            Assert.True(stage.StopStageEmergency());
            Assert.Equal("R", stage.GetBR(2));
            Assert.True(int.Parse(stage.GetPosition(2)) > 0);
            Assert.Equal("0", stage.GetPosition(1));
            Assert.True(stage.Disconnect());
            Assert.False(stage.SerialPort1.IsOpen);
        }
    }
}
