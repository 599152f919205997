/*
 * Drives a three-axis motion stage over a serial line using a text command and reply protocol:
 * each exchange writes one line, pauses 50 ms, reads one reply line, and treats a reply without
 * "OK" as failure. Connect opens the port, checks the identification reply, stores the axis count
 * in Module1.AxisCount and waits for idle. The motion and stop commands all end in Wait_Ready,
 * which polls positions into Module1's labels and per-axis status until every axis reports "0".
 * Stop_Flg and WR_Doing are shared between StopStage and Wait_Ready, so a stop requested during a
 * wait is sent from inside the polling loop. The public operations report failure by returning
 * false or an empty string rather than throwing.
 */
using System;
using System.IO.Ports;
using System.Threading;
using System.Windows.Forms;

namespace ZENVOVIK
{
    public class StageController
    {
        /// <summary>
        /// Public so other code can reach the same port; the command methods check IsOpen first and
        /// fail without an open port.
        /// </summary>
        public SerialPort SerialPort1 = new SerialPort();
        /// <summary>
        /// Set by StopStage while a wait is running; Wait_Ready reads it on each pass, sends the
        /// stop and returns, and its finally block clears it.
        /// </summary>
        public bool Stop_Flg;
        /// <summary>
        /// True only while Wait_Ready is polling; StopStage uses it to choose between flagging the
        /// loop and sending its own stop.
        /// </summary>
        public bool WR_Doing;

        /// <summary>
        /// Port settings are fixed here; NewLine is used both by WriteLine to end each command and
        /// by ReadLine to split replies.
        /// </summary>
        public StageController()
        {
            SerialPort1.PortName = "COM4";
            SerialPort1.BaudRate = 38400;
            SerialPort1.Parity = Parity.None;
            SerialPort1.DataBits = 8;
            SerialPort1.StopBits = StopBits.One;
            SerialPort1.Handshake = Handshake.None;
            SerialPort1.NewLine = "\r\n";
            // A reply that does not come within 3 s makes ReadLine throw, so the call fails.
            SerialPort1.ReadTimeout = 3000;
        }

        /// <summary>
        /// Returns true without any exchange if the port is already open. Otherwise the device must
        /// answer the identification query, report its axis count and reach idle. Any failure
        /// closes the port and returns false, including a read timeout or a reply with no comma,
        /// which makes the field index below throw.
        /// </summary>
        public bool Connect()
        {
            try
            {
                if (SerialPort1.IsOpen == false)
                {
                    SerialPort1.Open();

                    SerialPort1.WriteLine("*IDN?");

                    // Pause 50 ms after the command before reading its reply; every exchange below
                    // repeats this pattern.
                    Thread.Sleep(50);

                    string st = SerialPort1.ReadLine();
                    string[] Device_Name = st.Split(',');

                    // The second comma-separated field of the reply must equal the expected model
                    // string, or the connection is abandoned.
                    if (Device_Name[1] != "SHRC-203")
                    {
                        throw new Exception();
                    }

                    if (GetAxisCnt() == false)
                    {
                        throw new Exception();
                    }

                    // The connection counts as successful only after the stage reports all axes
                    // idle.
                    if (Wait_Ready() == false) { throw new Exception(); }
                }
            }
            catch
            {
                SerialPort1.Close();
                return false;
            }
            return true;
        }

        /// <summary>
        /// Returns false only if Close throws.
        /// </summary>
        public bool Disconnect()
        {
            try { SerialPort1.Close(); }
            catch { return false; }
            return true;
        }

        /// <summary>
        /// Only the first character of the reply is parsed, so a reply starting "3" gives AxisCount
        /// 3. A closed port, a timeout or a non-digit first character sets AxisCount to -1.
        /// </summary>
        public bool GetAxisCnt()
        {
            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    SerialPort1.WriteLine("?:AXIS");
                    Thread.Sleep(50);

                    string st = SerialPort1.ReadLine();
                    Module1.AxisCount = Convert.ToInt32(st.Substring(0, 1));
                }
                else
                {
                    throw new Exception();
                }
                
            }
            catch
            {
                Module1.AxisCount = -1;
                return false;
            }
            return true;
        }

        /// <summary>
        /// The raw reply line is passed back unparsed through Speed; on failure Speed keeps the
        /// caller's value.
        /// </summary>
        public bool GetSpeed(ref string Speed)
        {
            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    string CMD;
                    CMD = "?:D";
                    SerialPort1.WriteLine(CMD);
                    Thread.Sleep(50);

                    string st = SerialPort1.ReadLine();
                    Speed = st;
                }
                else { throw new Exception(); }
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Blocks the calling thread in a polling loop with no time limit of its own; only a stop
        /// request, all-idle status or a failed read ends it. Application.DoEvents lets queued UI
        /// messages run between exchanges, which keeps the labels repainting and lets a handler
        /// call StopStage, whose flag is checked at the top of the next pass.
        /// </summary>
        public bool Wait_Ready()
        {
            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    int i, Cnt;
                    string Select_Enable = "";
                    string CMD;
                    string[] RetStr = new string[3];

                    WR_Doing = true;

                    while (true)
                    {
                        Application.DoEvents();
                        //停止が呼ばれた
                        if (Stop_Flg == true)
                        {
                            // Received bytes are dropped so the next ReadLine returns the stop
                            // command's reply, not a leftover status line.
                            SerialPort1.DiscardInBuffer();
                            if (Module1.GetAxisEnable(ref Select_Enable) == false)
                            {
                                throw new Exception();
                            }

                            // The stop targets only the enabled axes; returning true here means
                            // the stop was accepted, not that motion has finished.
                            CMD = "L:" + Select_Enable;
                            SerialPort1.WriteLine(CMD);
                            Thread.Sleep(50);
                            string st = SerialPort1.ReadLine();

                            if (st.ToUpper().IndexOf("OK") < 0)
                            {
                                throw new Exception();
                            }
                            
                            return true;
                        }

                        // Cleared before each query so ReadLine pairs with this query's reply.
                        SerialPort1.DiscardInBuffer();

                        SerialPort1.WriteLine("Q:");
                        Thread.Sleep(50);
                        CMD = SerialPort1.ReadLine();

                        // The position reply needs at least three comma fields; with fewer, the
                        // index throws and the wait returns false.
                        RetStr = CMD.Split(',');

                        for (i = 0; i <= 2; i++)
                        {
                            // The three position labels are updated in axis order from the reply
                            // fields.
                            Module1.pLabel_Position[i].Text = RetStr[i];
                        }
                        Application.DoEvents();

                        // Status query: each of the three fields is compared with "0". For
                        // example, "0,1,0" gives Cnt 1 and the loop polls again.
                        SerialPort1.WriteLine("!:");
                        Thread.Sleep(50);
                        CMD = SerialPort1.ReadLine();

                        RetStr = CMD.Split(',');

                        Cnt = 0;
                        for (i = 0; i <= 2; i++)
                        {
                            if (RetStr[i] != "0")
                            {
                                Cnt++;
                            }
                        }

                        // The loop ends only when all three axes report "0" or a stop request is
                        // seen, or a reply fails.
                        if (Cnt == 0)
                        {
                            return true;
                        }
                    }
                }
                else { throw new Exception(); }
            }
            catch
            {
                return false;
            }
            finally
            {
                // Runs on every exit, including the stop path, so a stop request never outlives
                // the wait that saw it, and StopStage stops deferring to the loop.
                Stop_Flg = false;
                WR_Doing = false;
            }
        }

        /// <summary>
        /// Sends one D: command per checked axis, each with the same three Speed values. For axis 2
        /// and Speed {"100","2000","50"}, the line is "D:2,100,2000,50". The first reply without OK
        /// skips the remaining axes and returns false. With no axes checked, nothing is sent and
        /// the result is true. Fewer than three Speed entries throw and return false.
        /// </summary>
        public bool SetSpeed(string[] Speed)
        {
            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    string CMD = "D:";

                    for (int i = 0; i <= 2; i++)
                    {
                        if (Module1.pCheckBoxEnable[i].Checked == true)
                        {
                            CMD = CMD + (i + 1).ToString() + "," + Speed[0] + "," + Speed[1] + "," + Speed[2];

                            SerialPort1.WriteLine(CMD);
                            Thread.Sleep(50);

                            string st = SerialPort1.ReadLine();

                            if (st.ToUpper().IndexOf("OK") < 0)
                            {
                                throw new Exception();
                            }

                            Thread.Sleep(50);

                            // Reset so the next axis's command does not append to this one.
                            CMD = "D:";
                        }
                    }

                }
                else { throw new Exception(); }
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Sends H: with the enabled-axis string and, once accepted, blocks in Wait_Ready until the
        /// axes are idle.
        /// </summary>
        public bool ReturnOrigin()
        {
            string CMD;
            string Select_Enable = "";
            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    if (Module1.GetAxisEnable(ref Select_Enable) == false)
                    {
                        throw new Exception();
                    }

                    CMD = "H:" + Select_Enable;
                    SerialPort1.WriteLine(CMD);
                    Thread.Sleep(50);

                    string st = SerialPort1.ReadLine();
                    if (st.ToUpper().IndexOf("OK") < 0)
                    {
                        throw new Exception();
                    }

                    Thread.Sleep(50);

                    // A true result here also follows when a stop request ended the wait early,
                    // since Wait_Ready returns true on that path.
                    if (Wait_Ready() == false) { throw new Exception(); }
                }
                else { throw new Exception(); }
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// While Wait_Ready is running, only the flag is set and true is returned at once; the loop
        /// itself sends the stop. Otherwise L: is sent for the enabled axes and the call waits for
        /// idle.
        /// </summary>
        public bool StopStage()
        {
            string CMD;
            string Select_Enable = "";

            if (WR_Doing == true)
            {
                Stop_Flg = true;
                return true;
            }
            else
            {
                try
                {
                    if (SerialPort1.IsOpen == true)
                    {
                        if (Module1.GetAxisEnable(ref Select_Enable) == false)
                        {
                            throw new Exception();
                        }

                        CMD = "L:" + Select_Enable;
                        SerialPort1.WriteLine(CMD);
                        Thread.Sleep(50);

                        string st = SerialPort1.ReadLine();
                        if (st.ToUpper().IndexOf("OK") < 0)
                        {
                            throw new Exception();
                        }

                        Thread.Sleep(50);

                        if (Wait_Ready() == false) { throw new Exception(); }
                    }
                    else { throw new Exception(); }
                }
                catch
                {
                    return false;
                }
                return true;
            }
        }

        /// <summary>
        /// Uses the fixed argument E instead of the enabled-axis string, then waits for idle like
        /// the other stops.
        /// </summary>
        public bool StopStageEmergency()
        {

            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    string CMD;

                    CMD = "L:E";
                    SerialPort1.WriteLine(CMD);
                    Thread.Sleep(50);

                    string st = SerialPort1.ReadLine();
                    if (st.ToUpper().IndexOf("OK") < 0)
                    {
                        throw new Exception();
                    }

                    Thread.Sleep(50);

                    if (Wait_Ready() == false) { throw new Exception(); }
                }
                else { throw new Exception(); }
            }
            catch
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Sends R: with the enabled-axis string and, once accepted, waits for idle.
        /// </summary>
        public bool ResetPosition()
        {
            string CMD;
            string Select_Enable = "";
            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    if (Module1.GetAxisEnable(ref Select_Enable) == false)
                    {
                        throw new Exception();
                    }

                    CMD = "R:" + Select_Enable;

                    SerialPort1.WriteLine(CMD);
                    Thread.Sleep(50);

                    string st = SerialPort1.ReadLine();
                    if (st.ToUpper().IndexOf("OK") < 0)
                    {
                        throw new Exception();
                    }

                    Thread.Sleep(50);

                    if (Wait_Ready() == false) { throw new Exception(); }
                }
                else { throw new Exception(); }
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Dir true jogs the enabled axes with "+" and false with "-". The call then stays in
        /// Wait_Ready, so it returns only when the axes report idle, a stop is requested, or a read
        /// fails.
        /// </summary>
        public bool JOG(bool Dir)
        {
            string CMD;
            string Ret_Str;
            string Select_Enable = "";

            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    if (Module1.GetAxisEnable(ref Select_Enable) == false)
                    {
                        throw new Exception();
                    }

                    if (Dir == true)
                    {
                        Ret_Str = "+";
                    }
                    else
                    {
                        Ret_Str = "-";
                    }

                    // The enable string is turned into jog directions: each "1" becomes the chosen
                    // sign and each "0" is removed, for example "1,0,1" with Dir true gives "+,,+".
                    Select_Enable = Select_Enable.Replace("1", Ret_Str);
                    Select_Enable = Select_Enable.Replace("0", "");

                    CMD = "J:" + Select_Enable;

                    SerialPort1.WriteLine(CMD);
                    Thread.Sleep(50);

                    Ret_Str = "";
                    Ret_Str = SerialPort1.ReadLine();

                    if (Ret_Str.ToUpper().IndexOf("OK") < 0)
                    {
                        throw new Exception();
                    }

                    if (Wait_Ready() == false) { throw new Exception(); }
                }
                else { throw new Exception(); }
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Builds a three-field M: line where an unchecked axis gets an empty field but keeps its
        /// comma. With Value {100,200,300} and only axes 1 and 3 checked, the line is "M:100,,300".
        /// Value is read only at checked indices.
        /// </summary>
        public bool Move(int[] Value)
        {
            string CMD;
            string Ret_Str;

            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    CMD = "M:";
                    for (int i = 0; i <= 2; i++)
                    {
                        if (Module1.pCheckBoxEnable[i].Checked == true)
                        {
                            CMD = CMD + Value[i].ToString();
                        }

                        // Commas are added whether or not the axis is enabled, so each value stays
                        // in its own axis's field.
                        if (i < 2)
                        {
                            CMD = CMD + ",";
                        }
                    }

                    SerialPort1.WriteLine(CMD);
                    Thread.Sleep(50);

                    Ret_Str = "";
                    Ret_Str = SerialPort1.ReadLine();

                    if (Ret_Str.ToUpper().IndexOf("OK") < 0)
                    {
                        throw new Exception();
                    }

                    if (Wait_Ready() == false) { throw new Exception(); }
                }
                else { throw new Exception(); }
            }

            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Uses the same field layout as Move with the A: command, so {0,0,50} with all axes
        /// checked gives "A:0,0,50".
        /// </summary>
        public bool MoveAbs(int[] Value)
        {
            string CMD;
            string Ret_Str;

            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    CMD = "A:";
                    for (int i = 0; i <= 2; i++)
                    {
                        if (Module1.pCheckBoxEnable[i].Checked == true)
                        {
                            CMD = CMD + Value[i].ToString();
                        }

                        if (i < 2)
                        {
                            CMD = CMD + ",";
                        }
                    }

                    SerialPort1.WriteLine(CMD);
                    Thread.Sleep(50);

                    Ret_Str = "";
                    Ret_Str = SerialPort1.ReadLine();
                    if (Ret_Str.ToUpper().IndexOf("OK") < 0)
                    {
                        throw new Exception();
                    }

                    if (Wait_Ready() == false) { throw new Exception(); }
                }
                else { throw new Exception(); }
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Queries status for one axis number. A reply of exactly "0" maps to "R", any other reply
        /// to "B", and a closed port or a failed read to an empty string.
        /// </summary>
        public string GetBR(int Axis)
        {
            string Ret_Str = "";

            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    string CMD;

                    CMD = "!:" + Axis.ToString();

                    SerialPort1.WriteLine(CMD);
                    Thread.Sleep(50);

                    CMD = "";
                    CMD = SerialPort1.ReadLine();

                    if (CMD == "0")
                    {
                        Ret_Str = "R";
                    }
                    else
                    {
                        Ret_Str = "B";
                    }
                }
                else { throw new Exception(); }
            }
            catch
            {
                return "";
            }
            return Ret_Str;
        }

        /// <summary>
        /// Axis is 1-based: Axis 1 returns the first field of the Q: reply. An Axis outside the
        /// reply's field count, or a failed read, returns an empty string.
        /// </summary>
        public string GetPosition(int Axis)
        {
            string Ret_Str = "";
            string CMD;

            string[] RetStr = null;

            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    CMD = "Q:";
                    SerialPort1.WriteLine(CMD);

                    Thread.Sleep(50);

                    CMD = "";
                    CMD = SerialPort1.ReadLine();

                    RetStr = CMD.Split(',');

                    Ret_Str = RetStr[Axis - 1];
                }
                else { throw new Exception(); }
            }
            catch
            {
                return "";
            }

            return Ret_Str;
        }
    }
}
