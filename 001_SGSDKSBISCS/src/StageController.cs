/*
 * Drives a multi-axis stage controller over a serial port with line-based text commands. Each
 * operation writes one command line, sleeps briefly, reads one or more reply lines and checks or
 * extracts comma-separated fields, returning false or "" instead of throwing. Connect must succeed
 * first: it opens the port and stores the device count in Module1.DeviceCount, which the reply
 * parsing in later calls depends on. Motion commands then call Wait_Ready, which polls position
 * and busy status, updating Module1 labels for checked axes, until every device answers "R".
 * Stop_Flg and WR_Doing let StopStage, when it is called during that polling, have the stop sent
 * from inside the loop.
 */
using System;
using System.IO.Ports;

namespace SG_SDK_SBIS_CS
{
    public class StageController
    {
        /// <summary>
        /// Port settings are fixed in the constructor, and every command method checks IsOpen
        /// before writing, so Connect has to be called first.
        /// </summary>
        public SerialPort SerialPort1 = new SerialPort();
        /// <summary>
        /// Set by StopStage only while WR_Doing is true; Wait_Ready checks it on each pass and
        /// clears it when it exits.
        /// </summary>
        public bool Stop_Flg = false;  //緊急停止ボタン押下状態
        /// <summary>
        /// True while Wait_Ready is looping. StopStage reads it to choose between sending its own
        /// command and just raising Stop_Flg.
        /// </summary>
        public bool WR_Doing = false;

        /// <summary>
        /// Fixed link settings: COM1, 38400 baud, 8 data bits, no parity, one stop bit and no
        /// handshake.
        /// </summary>
        public StageController()
        {
            SerialPort1.PortName = "COM1";
            SerialPort1.BaudRate = 38400;
            SerialPort1.Parity = Parity.None;
            SerialPort1.DataBits = 8;
            SerialPort1.StopBits = StopBits.One;
            SerialPort1.Handshake = Handshake.None;
            // CRLF is appended by every WriteLine and is also the terminator ReadLine waits for,
            // so replies must end with it.
            SerialPort1.NewLine = "\r\n";
            // A reply that does not come within 3 s makes ReadLine throw, so the call fails.
            SerialPort1.ReadTimeout = 3000;
        }

        /// <summary>
        /// 6k-Mac ScanCompact／SciScanCompact (SBIS-01) との通信を開始する
        /// </summary>
        /// <returns>標準モード</returns>
        public bool Connect()
        {
            try
            {
                // If the port is already open, the handshake is skipped and true is returned
                // without reading the device count again.
                if (!SerialPort1.IsOpen)
                {
                    SerialPort1.Open();
                    SerialPort1.WriteLine("#CONNECT:");
                    System.Threading.Thread.Sleep(50);
                    string str = SerialPort1.ReadLine();
                    // A reply such as "OK,3" sets DeviceCount to 3; a first field other than "OK",
                    // a missing second field or a non-numeric count all land in the catch block.
                    string[] splitstatus = str.Split(',');
                    if (splitstatus[0] != "OK")
                        throw new Exception();
                    else
                        Module1.DeviceCount = Convert.ToInt32(splitstatus[1]);
                    // Wait_Ready's result is not checked, so Connect's result depends only on the
                    // handshake.
                    Wait_Ready();
                }
            }
            catch
            {
                // Closing on failure means the next Connect opens the port and runs the handshake
                // again.
                SerialPort1.Close();
                return false;
            }
            return true;
        }

        /// <summary>
        /// 6k-Mac ScanCompact／SciScanCompact (SBIS-01) との通信を終了する
        /// </summary>
        /// <returns>標準モード</returns>
        public bool Disconnect()
        {
            try
            {
                // The result is false only when Close throws.
                SerialPort1.Close();
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// 現在の速度パラメータを取得する
        /// </summary>
        /// <param name="DevNo">デバイスナンバー</param>
        /// <param name="Speed">応答文字列（標準モード）</param>
        /// <returns>成功時 true</returns>
        public bool GetSpeed(int DevNo, ref string Speed)
        {
            //通信の状態（受信時）：#、応答コード、デバイスナンバー、受信データ、操作コード、アトリビュート
            //通信の状態（送信時）：制御コード、操作コード、デバイスナンバー、アトリビュート
            try
            {
                if (SerialPort1.IsOpen)
                {
                    //送信処理
                    string str = "?:D,"+DevNo.ToString()+",D";  //Device
                    // Queries a single device; the reply is parsed from its first three comma
                    // fields, not through Get_Value.
                    SerialPort1.WriteLine(str);
                    //受信処理
                    System.Threading.Thread.Sleep(50);  // ここの値はスペックによって調整
                    string buff = SerialPort1.ReadLine();
                    string[] splitstatus = buff.Split(',');  //Deviceなので配列[0]が加速度
                    // A reply "100,10,50" yields "S100F10R50"; a reply with fewer than three
                    // fields throws, and Speed is set to "".
                    str = "S" + splitstatus[0] +"F" + splitstatus[1] +"R" + splitstatus[2];
                    Speed = str;
                }
                else
                    throw new Exception();
            }
            catch
            {
                Speed = "";
                return false;
            }
            return true;
        }

        /// <summary>
        /// 標準モード、デバイスモード共通
        /// 受信処理
        ///  受信文字列を分離しカンマ区切りの受信データを返す
        /// </summary>
        /// <param name="Num">受信行数</param>
        /// <returns>受信データ</returns>
        private string Get_Value(int Num)      
        {
            string str = "";
            string[] splitstatus;
            string ReceiveMessage = "";
            try
            {
                if (SerialPort1.IsOpen)
                {
                    for (int i = 1; i <= Num; i++)
                    {
                        //次の文字をリードするまでループ待機
                        System.Windows.Forms.Application.DoEvents();
                        //受信データを読み込み
                        ReceiveMessage = SerialPort1.ReadLine();
                        //行末の空白を削除
                        ReceiveMessage = ReceiveMessage.TrimEnd();
                        //読み込んだ行を受信データとして取得
                        splitstatus = ReceiveMessage.Split(',');
                        str += splitstatus[2];
                        //受信復数行対応
                        if (Num != 1 && i != Num)
                            str += ",";
                        System.Threading.Thread.Sleep(50);  // ここの値はスペックによって調整
                    }
                }
                else
                    throw new Exception();
            }
            catch
            {
                return "";
            }
            return str;
        }

        /// <summary>
        /// ステージが待機状態になるまで処理を戻さない
        /// </summary>
        /// <returns>標準モード</returns>
        public bool Wait_Ready()
        {
            string Status, buff;  //送信データ、受信データ
            string[] splitstatus = null;
            try
            {
                if (SerialPort1.IsOpen)
                {
                    //待機状態になるまで継続
                    while (true)
                    {
                        // Set on every pass so StopStage sees the wait as active while UI messages
                        // are processed.
                        WR_Doing = true;
                        // Any UI handler that calls StopStage during the wait runs here, and it
                        // can raise Stop_Flg before the check below.
                        System.Windows.Forms.Application.DoEvents();
                        //緊急停止ボタン確認
                        if (Stop_Flg)
                        {
                            // Stale input is discarded so Get_Value reads the reply to this
                            // command and not leftovers from earlier traffic.
                            SerialPort1.DiscardInBuffer();
                            Status = "LE:A"; //急停止
                            SerialPort1.WriteLine(Status);
                            System.Threading.Thread.Sleep(50);  // ここの値はスペックによって調整
                            buff = Get_Value(Module1.DeviceCount);
                            // After the stop command the loop ends without a busy check, and the
                            // method returns true.
                            break;
                        }
                        else//動作中の場合
                        {
                            //動作位置表示
                            SerialPort1.DiscardInBuffer();
                            Status = "Q:A";  //Position
                            SerialPort1.WriteLine(Status);  //送信
                            System.Threading.Thread.Sleep(50);  // ここの値はスペックによって調整
                            buff = Get_Value(Module1.DeviceCount);  //受信処理
                            // Each checked axis takes the reply entry of its own device. A
                            // checked axis beyond the entries throws, and the wait ends with false.
                            splitstatus = buff.Split(',');  //パルス数なので配列[0]が位置のパルス数
                            int i;
                            // Exactly three axes are handled here, with checkbox index i matching
                            // reply entry i.
                            for (i = 0; i <= 2; i++)
                            {
                                if (Module1.pCheckBoxEnable[i].Checked)
                                {
                                    Module1.pLabel_Position[i].Text = splitstatus[i];
                                }
                            }
                            System.Windows.Forms.Application.DoEvents();
                        }
                        // The busy query is sent on every pass that did not stop.
                        SerialPort1.DiscardInBuffer();
                        Status = "!:A";  //BusyRunning
                        SerialPort1.WriteLine(Status);
                        System.Threading.Thread.Sleep(50);  // ここの値はスペックによって調整

                        buff = Get_Value(Module1.DeviceCount);
                        splitstatus = buff.Split(',');

                        // Counts "R" entries among the first DeviceCount replies. With DeviceCount
                        // 2, one "R" keeps polling, while "R,R" ends the wait. A failed read gives
                        // "": with DeviceCount 1 it only repeats the loop, and with 2 or more the
                        // index throws and false is returned.
                        int Run_Check = 0;
                        int n = 0;

                        //ステージの状態に応じて戻り値を変更する
                        for (n = 0; n <= Module1.DeviceCount - 1; n++)  
                        {
                            if (splitstatus[n] == "R")
                                Run_Check += 1;
                        }
                        // With DeviceCount 0 the count stays at 0 and the loop exits on the first
                        // pass.
                        if (Run_Check == Module1.DeviceCount)  //Ready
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
                // Runs on every exit, including failures, so a stop request does not carry over
                // into the next wait.
                Stop_Flg = false;
                WR_Doing = false;
            }
            return true;
        }

        /// <summary>
        /// 6k-Mac ScanCompact へ原点復帰動作を指示
        /// </summary>
        /// <returns>標準モード</returns>
        public bool ReturnOrigin()
        {
            try
            {
                if (SerialPort1.IsOpen)
                {
                    string Status = "H:D";  //Home
                    // An empty device string counts as a failure before anything is sent.
                    string tmp = Module1.DeviceString();
                    if (tmp == "")
                        throw new Exception();
                    Status += tmp;
                    SerialPort1.WriteLine(Status);
                    System.Threading.Thread.Sleep(50);  // ここの値はスペックによって調整
                    tmp = "";  //string の初期化処理
                    //受信処理　受信データ受信wait処理
                    tmp = SerialPort1.ReadLine();
                    // Offset of a two-character result code in the reply. With DeviceCount 3, i is
                    // 8 and characters 8 and 9 are compared with "OK". A shorter reply makes
                    // Substring throw, and the method returns false.
                    int i = 4 + 2 * (Module1.DeviceCount - 1);
                    Status = tmp.Substring(i, 2);
                    if (Status != "OK")
                        throw new Exception();
                    // Fixed delay before polling starts. Wait_Ready's result is not checked, so a
                    // failed wait still returns true.
                    System.Threading.Thread.Sleep(2500);  // ここの値はスペックによって調整
                    Wait_Ready();  //WaitReady　処理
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
        /// 速度パラメータを設定する
        /// </summary>
        /// <param name="Speed">0:加速度[rps/s]
        /// 1:初速度[rps],
        /// 2:最高速度[rps]</param>
        /// <returns>成功時 true</returns>
        public bool SetSpeed(string[] Speed)
        {
            //通信の状態（受信時）：#、応答コード、デバイスナンバー、受信データ、操作コード、アトリビュート
            //通信の状態（送信時）：制御コード、操作コード、デバイスナンバー、アトリビュート
            try
            {
                if (SerialPort1.IsOpen)
                {
                    //送信処理
                    //デバイスナンバー順で加減速パラメータを作る
                    //1,2,3 デバイスナンバーは + 1スタート

                    int i;

                    // The same three values go to every checked axis. With axes 1 and 3 checked
                    // and Speed {"10","5","50"}, the line is "D:D,1,10,5,50,3,10,5,50". If any
                    // axis is checked, Speed needs at least three entries.
                    string str = "D:D";

                    for (i = 0; i <= 2; i++)
                    {
                        if (Module1.pCheckBoxEnable[i].Checked)
                            str += "," + (i + 1).ToString() + "," + Speed[0] + "," + Speed[1] + "," + Speed[2];
                    }

                    SerialPort1.WriteLine(str);
                    System.Threading.Thread.Sleep(50);  // ここの値はスペックによって調整
                    //受信処理　受信データ受信wait処理
                    string buff = Get_Value(Module1.DeviceCount);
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
        /// 6k-Mac ScanCompact へ動作停止要求を指示
        /// </summary>
        /// <returns>標準モード</returns>
        public bool StopStage()
        {
            // During a wait only the flag is raised, and Wait_Ready sends its own stop command.
            // This returns true at once without waiting for the stage.
            if (WR_Doing)
            {
                Stop_Flg = true;
                return true;
            }
            try
            {
                if (SerialPort1.IsOpen)
                {
                    // With axes 1 and 2 checked, the line is "L:D,1,2"; with none checked, only
                    // "L:D" is sent.
                    string str = "L:D";  //LImit
                    int i;
                    for (i = 0; i <= 2; i++)
                    {
                        if (Module1.pCheckBoxEnable[i].Checked)
                            str += "," + (i + 1).ToString();
                    }
                    SerialPort1.WriteLine(str);
                    System.Threading.Thread.Sleep(50);  // ここの値はスペックによって調整
                    //受信処理　受信データ受信wait処理
                    string buff = Get_Value(Module1.DeviceCount);
                    System.Threading.Thread.Sleep(1500);  // ここの値はスペックによって調整
                    Wait_Ready();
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
        /// Addresses all devices, does not look at the checkboxes or WR_Doing, and then waits
        /// through Wait_Ready without checking its result.
        /// </summary>
        public bool StopStageEmergency()
        {
            try
            {
                if (SerialPort1.IsOpen)
                {
                    string Status = "EL:A";  //EmergencyLImit
                    SerialPort1.WriteLine(Status);
                    System.Threading.Thread.Sleep(50);  // ここの値はスペックによって調整
                    string buff = Get_Value(Module1.DeviceCount);
                    System.Threading.Thread.Sleep(2500);  // ここの値はスペックによって調整
                    Wait_Ready();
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
        /// 6k-Mac ScanCompact へ位置カウンタのリセットを指示
        /// </summary>
        /// <returns>標準モード</returns>
        public bool ResetPosition()
        {
            try
            {
                if (SerialPort1.IsOpen)
                {
                    //送信処理
                    string str = "R:D";  // Reset

                    int i;
                    for (i = 0; i <= 2; i++)
                    {
                        if (Module1.pCheckBoxEnable[i].Checked)
                            str += "," + (i + 1).ToString();
                    }
                    SerialPort1.WriteLine(str);
                    System.Threading.Thread.Sleep(50);  // ここの値はスペックによって調整
                    //受信処理　受信データ受信wait処理
                    string buff = Get_Value(Module1.DeviceCount);
                    System.Threading.Thread.Sleep(1000);  // ここの値はスペックによって調整
                    Wait_Ready();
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
        /// 6k-Mac ScanCompact 寸動送り動作を指示
        /// </summary>
        /// <param name="Dir">移動方向　上限側：true 下限側：false</param>
        /// <returns>標準モード</returns>
        public bool JOG(bool Dir)
        {
            try
            {
                if (SerialPort1.IsOpen)
                {
                    //送信処理
                    string str = "J:D";
                    string tmp, Status;

                    // One sign goes to every checked axis. Dir true with axes 1 and 2 checked
                    // gives "J:D,1,+,2,+".
                    if (Dir)
                        Status = "+";
                    else
                        Status = "-";
                    int i;
                    for (i = 0; i <= 2; i++)
                    {
                        if (Module1.pCheckBoxEnable[i].Checked)
                            str += "," + (i + 1).ToString() + "," + Status;

                    }
                    SerialPort1.WriteLine(str);
                    //受信処理　受信データ受信wait処理
                    System.Threading.Thread.Sleep(50);  // ここの値はスペックによって調整
                    tmp = "";
                    tmp = SerialPort1.ReadLine();
                    // Same result-code offset as in ReturnOrigin, so the reply layout must match
                    // DeviceCount.
                    i = 4 + 2 * (Module1.DeviceCount - 1);
                    Status = tmp.Substring(i, 2);
                    if (Status != "OK")
                        throw new Exception();
                    System.Threading.Thread.Sleep(500);  // ここの値はスペックによって調整
                    Wait_Ready();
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
        /// ステージを指定した量と方向に移動させる
        /// </summary>
        /// <param name="Value">ステージ移動量【パルス】</param>
        /// <returns>標準モード</returns>
        public bool Move(int[] Value)
        {
            try
            {
                if (SerialPort1.IsOpen)
                {
                    //送信処理
                    string str = "M:D";
                    int i;
                    // Value is indexed by checkbox position, so it needs an entry for every
                    // checked axis. Axis 3 checked requires Value.Length of at least 3; a shorter
                    // array throws and the method returns false.
                    for (i = 0; i <= 2; i++)
                    {
                        if (Module1.pCheckBoxEnable[i].Checked)
                            str += "," + (i + 1).ToString() + "," + Value[i].ToString();

                    }
                    SerialPort1.WriteLine(str);
                    System.Threading.Thread.Sleep(50);  // ここの値はスペックによって調整
                    //受信処理　受信データ受信wait処理
                    string tmp = "";
                    tmp = SerialPort1.ReadLine();
                    // Same result-code offset as in ReturnOrigin, so the reply layout must match
                    // DeviceCount.
                    i = 4 + 2 * (Module1.DeviceCount - 1);
                    str = tmp.Substring(i, 2);
                    if (str != "OK")
                        throw new Exception();
                    System.Threading.Thread.Sleep(1000);  // ここの値はスペックによって調整
                    Wait_Ready();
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
        /// ステージを指定した目標位置に移動させる
        /// </summary>
        /// <param name="Value">座標</param>
        /// <returns>通常モード</returns>
        public bool MoveAbs(int[] Value)
        {
            try
            {
                if (SerialPort1.IsOpen)
                {
                    //送信処理
                    string str = "A:D";
                    int i;
                    // Same command layout as Move but with "A:D"; Value[i] is sent unchanged for
                    // axis i + 1.
                    for (i = 0; i <= 2; i++)
                    {
                        if (Module1.pCheckBoxEnable[i].Checked)
                            str += "," + (i + 1).ToString() + "," + Value[i].ToString();
                    }
                    SerialPort1.WriteLine(str);
                    System.Threading.Thread.Sleep(50);  // ここの値はスペックによって調整
                    //受信処理　受信データ受信wait処理
                    string tmp = "";
                    tmp = SerialPort1.ReadLine();
                    i = 4 + 2 * (Module1.DeviceCount - 1);
                    str = tmp.Substring(i, 2);
                    if (str != "OK")
                        throw new Exception();
                    System.Threading.Thread.Sleep(1000);  // ここの値はスペックによって調整
                    Wait_Ready();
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
        /// 現在のブリッジ値を取得する
        /// </summary>
        /// <param name="Axis">軸番号</param>
        /// <returns>受信データ</returns>
        //int型だったらintは0~2
        public string GetBR(int Axis)
        {
            string Status, buff, rt;
            string[] splitstatus = null;

            try
            {
                if (SerialPort1.IsOpen)
                {
                    // Axis is sent unchanged, while the checkbox loops elsewhere send i + 1 as the
                    // device number.
                    Status = "!:D," + Axis.ToString();
                    SerialPort1.WriteLine(Status);
                    System.Threading.Thread.Sleep(50);  // ここの値はスペックによって調整
                    buff = SerialPort1.ReadLine();
                    splitstatus = buff.Split(',');
                    // Returns the third reply field; a timeout or shorter reply returns ""
                    // instead.
                    rt = splitstatus[2];
                }
                else
                    throw new Exception();
            }
            catch
            {
                return "";
            }
            return rt;  //標準モード
        }

        /// <summary>
        /// 現在の位置を取得する
        /// </summary>
        /// <param name="Axis">軸番号</param>
        /// <returns>受信データ</returns>
        public string GetPosition(int Axis)
        {
            string Status, buff, rt;
            string[] splitstatus = null;

            try
            {
                if (SerialPort1.IsOpen)
                {
                    // Single-device position query; the result is the third reply field, or "" on
                    // any failure.
                    Status = "Q:D," + Axis.ToString();
                    SerialPort1.WriteLine(Status);
                    System.Threading.Thread.Sleep(50);  // ここの値はスペックによって調整
                    buff = SerialPort1.ReadLine();
                    splitstatus = buff.Split(',');
                    rt = splitstatus[2];
                }
                else
                    throw new Exception();
            }
            catch
            {
                return "";
            }
            return rt;  //標準モード
        }
    }
}
