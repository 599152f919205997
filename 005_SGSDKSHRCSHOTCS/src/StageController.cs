/*
 * Drives a three-axis motion stage over a serial port using a line-based text protocol. Each
 * exchange writes one CRLF-terminated command, pauses 50 ms, then reads one reply line, and most
 * commands count as done only when that reply contains "OK". Connect opens the port, checks the
 * identity reply, reads the axis count and waits for the stage to report ready. Motion commands
 * prefix the value of Module1.GetAxisEnable(), send it, send "G:" where a move must be started,
 * then block in Wait_Ready. Wait_Ready polls status, fills the position labels and pumps UI
 * messages so that StopStage can end the wait.
 */
using System;
using System.IO.Ports;
using System.Threading;
using System.Windows.Forms;

namespace SG_SDK_SHRC_SHOT_CS
{
    public class StageController
    {
        /// <summary>
        /// Every exchange expects exactly one reply line per command written, so any unread line
        /// left in the input buffer would be taken as the next command's reply. The field is
        /// public, so settings can still be changed before Connect opens it.
        /// </summary>
        public SerialPort SerialPort1 = new SerialPort();

        /// <summary>
        /// Stop_Flg asks a running Wait_Ready to send its stop command and return. WR_Doing is true
        /// only while Wait_Ready is inside its loop. StopStage reads WR_Doing to decide between
        /// raising the flag and sending its own stop. Wait_Ready clears both flags in its finally
        /// block.
        /// </summary>
        public bool Stop_Flg = false, WR_Doing =false;

        public StageController()
        {
            // The port name is fixed here. Using another port means changing this line, or setting
            // the public field, before Connect opens it.
            SerialPort1.PortName = "COM4";
            SerialPort1.BaudRate = 38400;
            SerialPort1.Parity = Parity.None;
            SerialPort1.DataBits = 8;
            SerialPort1.StopBits = StopBits.One;
            SerialPort1.Handshake = Handshake.None;
            // Both WriteLine and ReadLine use this terminator. Each command is sent with CRLF, and
            // each reply is read up to CRLF with the terminator removed.
            SerialPort1.NewLine = "\r\n";
            // A reply that does not come within 3 s makes ReadLine throw, so the call fails.
            SerialPort1.ReadTimeout = 3000;
        }

        public bool Connect()
        {
            try
            {
                // If the port is already open, nothing is sent and Connect returns true without
                // checking the device again.
                if (SerialPort1.IsOpen == false)
                {
                    SerialPort1.Open();

                    //Serial port 통신 규격에 맞춰서 통신
                    SerialPort1.WriteLine("*IDN?");
                    Thread.Sleep(50);
                    
                    string st = SerialPort1.ReadLine();
                    // The identity reply is split on commas, and its second field must equal the
                    // expected model string. A reply with no comma makes fields[1] throw, which
                    // also ends in failure.
                    string[] fields = st.Split(',');

                    if (fields[1] != "SHRC-203")
                        throw new Exception();

                    // The axis count is read first, then Wait_Ready polls until the stage reports
                    // ready, so Connect blocks for as long as the stage is still busy.
                    if (GetAxisCnt() == false)
                        throw new Exception();
                    else if (Wait_Ready() == false)
                        throw new Exception();
                }
            }
            catch
            {
                // Any failure closes the port again, so the next Connect starts from a closed port
                // and repeats the whole handshake.
                SerialPort1.Close();
                return false;
            }
            return true;
        }

        public bool Disconnect()
        {
            try
            {
                SerialPort1.Close();
            }
            catch
            {
                return false;
            }
            return true;
        }

        public bool GetAxisCnt()
        {
            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    SerialPort1.WriteLine("?:AXIS");
                    Thread.Sleep(50);
                    string st = SerialPort1.ReadLine();
                    // Only the first character of the reply is used as the count. For example, a
                    // reply starting "3" gives 3, while a non-digit there throws and leaves
                    // AxisCount at -1.
                    Module1.AxisCount = Convert.ToInt32(st.Substring(0, 1));
                }
                else
                    throw new Exception();
            }
            catch
            {
                // -1 is stored on any failure, including when the port is closed.
                Module1.AxisCount = -1;
                return false;
            }
            return true;
        }

        //Speed 레퍼런스로 가져온다고 함.
        public bool GetSpeed(ref string Speed)
        {
            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    string st;

                    st = "?:D"; //acc default
                    SerialPort1.WriteLine(st);
                    Thread.Sleep(50);
                    string st2 = SerialPort1.ReadLine();

                    // The raw reply line is passed back unparsed. On failure, Speed keeps whatever
                    // value the caller passed in.
                    Speed = st2;
                }
                else
                    throw new Exception();

            }
            catch
            {
                return false;
            }
            return true;
        }

        public bool Wait_Ready()
        {
            int i;
            string st, st2;
            string[] fields = null;

            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    WR_Doing = true;
                    // Each pass checks for a stop request first, then queries status. The loop
                    // ends when the stage reports ready or when a stop is acknowledged. Any
                    // exception, such as a 3 s ReadLine timeout, also ends it and makes the method
                    // return false.
                    while (true)
                    {
                        // Pumping messages lets UI events run inside this loop. That is how an
                        // event handler can call StopStage and set Stop_Flg while a move is
                        // waiting here.
                        Application.DoEvents();
                        if (Stop_Flg)
                        {
                            // Replies still in the buffer are dropped before each command, so the
                            // following ReadLine gets this command's reply.
                            SerialPort1.DiscardInBuffer();
                            SerialPort1.WriteLine("L:W");
                            Thread.Sleep(50);

                            st2 = SerialPort1.ReadLine();

                            if (st2.ToUpper().IndexOf("OK") < 0)
                                throw new Exception();

                            break;
                        }
                        // The status reply needs at least six comma-separated fields. A shorter
                        // reply throws on fields[5] (or earlier) and the wait fails.
                        SerialPort1.DiscardInBuffer();
                        SerialPort1.WriteLine("Q:");
                        Thread.Sleep(50);

                        st2 = SerialPort1.ReadLine();
                        fields = st2.Split(',');
                        // Fields 0 to 2 are copied as raw text into the three position labels.
                        // Field 5's first letter, upper-cased, decides the exit: "R" or "r" ends
                        // the wait, and any other letter polls again after another 50 ms exchange.
                        for (i = 0; i <= 2; i++)
                            Module1.pLabel_Position[i].Text = fields[i];  //여기서 좌표 출력
                        Application.DoEvents();

                        st = fields[5].Substring(0, 1).ToUpper();
                        if (st == "R")// Ready 확인
                            break;
                    }
                }
                else
                    throw new Exception();
            }
            catch
            {
                return false;
            }
            finally
            {
                // Both flags are reset even on failure, so a stop request cannot carry over into
                // the next wait.
                Stop_Flg = false;
                WR_Doing = false;
            }

            return true;
        }

        public bool SetSpeed(string[] Speed)
        {
            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    int i;
                    string st;

                    // One S/F/R group is appended for each checked axis, all using Speed[0] to
                    // Speed[2]. For example, two checked axes with "100", "1000" and "200" append
                    // "S100F1000R200" twice.
                    st = "D:" + Module1.GetAxisEnable();
                    for (i = 0; i <= 2; i++)
                    {
                        if (Module1.pCheckBoxEnable[i].Checked)
                            st = st + "S" + Speed[0] + "F" + Speed[1] + "R" + Speed[2];
                    }
                    SerialPort1.WriteLine(st);
                    Thread.Sleep(50);
                    string st2 = SerialPort1.ReadLine();

                    if (st2.ToUpper().IndexOf("OK") < 0)
                        throw new Exception();
                }
                else
                    throw new Exception();
            }
            catch
            {
                return false;
            }
            return true;
        }

        public bool ReturnOrigin()
        {
            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    string st;

                    // Origin return, stop and reset follow one pattern: send a command built from
                    // the enabled axes, require OK, then block in Wait_Ready until the stage
                    // reports ready.
                    st = "H:" + Module1.GetAxisEnable(); 
                    SerialPort1.WriteLine(st);
                    Thread.Sleep(50);
                    string st2 = SerialPort1.ReadLine();

                    if (st2.ToUpper().IndexOf("OK") < 0)
                        throw new Exception();
                    Thread.Sleep(50);

                    if (Wait_Ready() == false)
                        throw new Exception();
                }
                else
                    throw new Exception();
            }
            catch
            {
                return false;
            }
            return true;
        }

        public bool StopStage()
        {
            // While Wait_Ready is looping, for example when this runs from a UI event pumped by
            // its DoEvents, only the flag is set. The true result then means the request was
            // passed on, not that the stage has stopped, because Wait_Ready sends "L:W" itself.
            if (WR_Doing)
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
                        string st;

                        // When no wait is in progress, the stop is sent for the enabled axes and
                        // this call then waits for ready itself.
                        st = "L:" + Module1.GetAxisEnable();
                        SerialPort1.WriteLine(st);
                        Thread.Sleep(50);
                        string st2 = SerialPort1.ReadLine();

                        if (st2.ToUpper().IndexOf("OK") < 0)
                            throw new Exception();
                        Thread.Sleep(50);
                        
                        if (Wait_Ready() == false)
                            throw new Exception();
                    }
                    else
                        throw new Exception();
                }
                catch
                {
                    return false;
                }
                return true;
            }
        }

        public bool StopStageEmergency()
        {
            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    string st;
                    // The command does not use the enabled-axis string, and it is sent whether or
                    // not Wait_Ready is looping.
                    st = "L:E";

                    SerialPort1.WriteLine(st);
                    Thread.Sleep(50);
                    string st2 = SerialPort1.ReadLine();

                    if (st2.ToUpper().IndexOf("OK") < 0)
                        throw new Exception();
                    Thread.Sleep(50);
                    
                    if (Wait_Ready() == false)
                        throw new Exception();
                }
                else
                    throw new Exception();
            }
            catch
            {
                return false;
            }
            return true;
        }

        public bool ResetPosition()
        {
            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    string st;

                    // The method returns only after the stage reports ready, so the caller sees
                    // the reset as finished.
                    st = "R:" + Module1.GetAxisEnable();
                    SerialPort1.WriteLine(st);
                    Thread.Sleep(50);
                    string st2 = SerialPort1.ReadLine();

                    if (st2.ToUpper().IndexOf("OK") < 0)
                        throw new Exception();
                    Thread.Sleep(50);
                    
                    if (Wait_Ready() == false)
                        throw new Exception();
                }
                else
                    throw new Exception();
            }
            catch
            {
                return false;
            }
            return true;
        }

        public bool Jog(bool Dir)
        {
            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    int i;
                    string st = "J:" + Module1.GetAxisEnable();
                    string st2, sign;

                    if (Dir)
                        sign = "+";
                    else
                        sign = "-";

                    st2 = "";
                    // One sign is appended per checked axis, all the same. With two checked axes
                    // and Dir false, the command ends in "--".
                    for (i = 0; i <= 2; i++)
                    {
                        if (Module1.pCheckBoxEnable[i].Checked)
                            st2 += sign;
                    }

                    st += st2;

                    SerialPort1.WriteLine(st);
                    Thread.Sleep(50);
                    st2 = "";
                    st2 = SerialPort1.ReadLine();

                    if (st2.ToUpper().IndexOf("OK") < 0)
                        throw new Exception();
                    Thread.Sleep(50);
                    
                    // The first exchange only sets up the jog. "G:" is then sent to start the
                    // motion, and both replies must contain OK.
                    st = "G:";
                    SerialPort1.WriteLine(st);
                    Thread.Sleep(50);
                    st2 = "";
                    st2 = SerialPort1.ReadLine();

                    if (st2.ToUpper().IndexOf("OK") < 0)
                        throw new Exception();
                    Thread.Sleep(50);
                    
                    // Jog returns only when status reads ready or when a stop request ends the
                    // wait.
                    if (Wait_Ready() == false)
                        throw new Exception();
                }
                else
                    throw new Exception();
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Value needs at least three elements, one per axis in checkbox order, even when some axes
        /// are unchecked. A shorter array throws and the move fails.
        /// </summary>
        public bool Move(int[] Value)
        {
            int i;
            string st, st2;
            string[] sign = new string[3];

            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    //Rel 이동
                    st = "M:" + Module1.GetAxisEnable();
                    st2 = "";
                    // A sign is worked out for all three axes, but only checked axes are added to
                    // the command. For example, with only the first axis checked, values -124, 50
                    // and 7 give "-P124". The signs are dropped from a copy, so the caller's array
                    // keeps its values.
                    Value = (int[])Value.Clone();
                    for (i = 0; i <= 2; i++)
                    {
                        if (Value[i] < 0)
                            sign[i] = "-";
                        else
                            sign[i] = "+";

                        Value[i] = Math.Abs(Value[i]);
                        if (Module1.pCheckBoxEnable[i].Checked)
                            st2 = st2 + sign[i] + "P" + Value[i].ToString(); //문자열 연산의 결과 = ex) ""+"+"+"P"+"345" => "+P345"
                    }

                    st += st2; //"M:A+P124-P982"
                    SerialPort1.WriteLine(st); 
                    Thread.Sleep(50);

                    st2 = "";
                    st2 = SerialPort1.ReadLine(); //"OKM:ABC+P432-P322"

                    if (st2.ToUpper().IndexOf("OK") < 0) //ok여부 확인, 
                        throw new Exception(); //IndexOf -> "A"를 찾는데 "B"가 나오면 -1을 출력함.
                    Thread.Sleep(50);

                    // As in Jog, the move is only queued by the first exchange and starts once
                    // "G:" is acknowledged.
                    st = "G:";
                    SerialPort1.WriteLine(st);
                    Thread.Sleep(50);
                    st2 = "";
                    st2 = SerialPort1.ReadLine();
                    
                    if (st2.ToUpper().IndexOf("OK") < 0)
                        throw new Exception();

                    Thread.Sleep(50);

                    // Move blocks here until the stage reports ready, so it returns after the
                    // motion is over, not when it starts.
                    if (Wait_Ready() == false)
                        throw new Exception();
                }
                else
                    throw new Exception();
            }
            catch
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Built the same way as Move, with the "A:" prefix instead of "M:". It has the same
        /// three-element requirement and the same start-then-wait sequence.
        /// </summary>
        public bool MoveAbs(int[] Value)
        {
            int i;
            string st, st2;
            string[] sign = new string[3];

            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    // Abs Dir Value
                    st = "A:" + Module1.GetAxisEnable();
                    st2 = "";
                    // As in Move, the caller's array keeps its values.
                    Value = (int[])Value.Clone();
                    for (i = 0; i <= 2; i++)
                    {
                        if (Value[i] < 0)
                            sign[i] = "-";
                        else
                            sign[i] = "+";

                        Value[i] = Math.Abs(Value[i]);
                        if (Module1.pCheckBoxEnable[i].Checked)
                            st2 = st2 + sign[i] + "P" + Value[i].ToString(); //문자열 연산의 결과 = ex) ""+"+"+"P"+"345" => "+P345"
                    }

                    st += st2;
                    SerialPort1.WriteLine(st);
                    Thread.Sleep(50);
                    
                    st2 = "";
                    st2 = SerialPort1.ReadLine();

                    if (st2.ToUpper().IndexOf("OK") < 0)
                        throw new Exception();
                    Thread.Sleep(50);

                    st = "G:";
                    SerialPort1.WriteLine(st);
                    Thread.Sleep(50);
                    st2 = "";
                    st2 = SerialPort1.ReadLine();

                    if (st2.ToUpper().IndexOf("OK") < 0)
                        throw new Exception();
                    Thread.Sleep(50);

                    if (Wait_Ready() == false)
                        throw new Exception();
                }
                else
                    throw new Exception();
            }
            catch
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Returns the upper-cased first letter of field 5 from one status query, the same letter
        /// Wait_Ready compares with "R". An empty string stands for any failure: a closed port, a
        /// timeout or a reply with fewer than six fields.
        /// </summary>
        public string GetBR()
        {
            string st;
            string[] fields = null;

            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    SerialPort1.WriteLine("Q:");
                    Thread.Sleep(50);
                    string st3 = SerialPort1.ReadLine();
                    fields = st3.Split(',');
                    st = fields[5].Substring(0, 1).ToUpper();
                }
                else
                    throw new Exception();
            }
            catch
            {
                return "";
            }
            return st;
        }

        public string GetPosition(int Axis)
        {
            string st;
            string[] fields = null;

            try
            {
                if (SerialPort1.IsOpen == true)
                {
                    SerialPort1.WriteLine("Q:");
                    Thread.Sleep(50);
                    string st3 = SerialPort1.ReadLine();
                    
                    fields = st3.Split(',');
                    // Axis is 1-based, so Axis 1 returns fields[0]. Zero, a negative value or an
                    // index past the reply's field count throws and gives an empty string.
                    st = fields[Axis - 1];
                }
                else
                    throw new Exception();
            }
            catch
            {
                return "";
            }
            return st;
        }
    }
}
