// Example: a caller of the SBIS-01 library (COM1). It fills Module1's check boxes and position
// labels, as a form does, and prints what each StageController call gives back.
using System;
using System.Windows.Forms;
using SG_SDK_SBIS_CS;

static class Program
{
    static string Labels() => " positions " + Module1.pLabel_Position[0].Text + "," + Module1.pLabel_Position[1].Text + "," + Module1.pLabel_Position[2].Text;

    static void Main()
    {
        for (int i = 0; i < 3; i++)
        {
            Module1.pCheckBoxEnable[i] = new CheckBox { Checked = true };
            Module1.pLabel_Position[i] = new Label();
        }
        var stage = new StageController();
        string speed = "";
        Console.WriteLine("Connect: " + stage.Connect() + ", devices " + Module1.DeviceCount);
        Console.WriteLine("GetSpeed(1): " + stage.GetSpeed(1, ref speed) + " " + speed);
        Console.WriteLine("SetSpeed(3000, 30000, 300): " + stage.SetSpeed(new[] { "3000", "30000", "300" }));
        Console.WriteLine("GetSpeed(1): " + stage.GetSpeed(1, ref speed) + " " + speed);
        Console.WriteLine("Move(500, -200, 0): " + stage.Move(new[] { 500, -200, 0 }) + Labels());
        Console.WriteLine("MoveAbs(1000, 0, 0): " + stage.MoveAbs(new[] { 1000, 0, 0 }) + Labels());
        // JOG waits until the stages stop, so StopStage comes from a timer while it waits.
        var timer = new Timer { Interval = 1000 };
        timer.Tick += (s, e) => { timer.Stop(); Console.WriteLine("StopStage: " + stage.StopStage()); };
        timer.Start();
        Console.WriteLine("JOG(true): " + stage.JOG(true) + Labels());
        Console.WriteLine("StopStage: " + stage.StopStage() + Labels());
        Console.WriteLine("ReturnOrigin: " + stage.ReturnOrigin() + Labels());
        Console.WriteLine("Move(700, 0, 0): " + stage.Move(new[] { 700, 0, 0 }) + Labels());
        Console.WriteLine("ResetPosition: " + stage.ResetPosition() + Labels());
        Console.WriteLine("StopStageEmergency: " + stage.StopStageEmergency());
        Console.WriteLine("GetBR(1): " + stage.GetBR(1));
        Console.WriteLine("GetPosition(1): " + stage.GetPosition(1));
        Console.WriteLine("Wait_Ready: " + stage.Wait_Ready());
        Console.WriteLine("Disconnect: " + stage.Disconnect());
    }
}
