// Stand-in, not the device: a plain replacement for the stage controllers (an SBIS-01 bus of up
// to three devices, an SHRC-203 three-axis controller in HIT mode and in SHOT mode), written from
// the parts' StageController classes so that their code can run here. It serves a pseudo-terminal
// linked under the port's name, keeps positions, speeds and busy state for three axes, and works
// every reply out from the commands it got. Runs need stubs/ptyshim in LD_PRELOAD.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace StageStandIn
{
    /// <summary>One axis (an SBIS device); its position is worked out from the clock when asked.</summary>
    class Axis
    {
        static readonly Stopwatch Clock = Stopwatch.StartNew();
        public int S = 2000, F = 20000, R = 200;
        long from, target;
        int speed;
        double start;

        public long Position
        {
            get
            {
                if (from == target) return from;
                // Positions advance at the one speed given to MoveTo from the moment of the
                // command, so the start speed S and the ramp R set by a D command are stored but
                // never used here; a real controller ramps the speed between S and F.
                double run = speed * (Clock.Elapsed.TotalSeconds - start);
                if (run >= Math.Abs(target - from)) from = target;
                return from == target ? from : from + Math.Sign(target - from) * (long)run;
            }
        }

        public bool Busy => Position != target;

        public void MoveTo(long to, int pulsesPerSecond)
        {
            from = Position;
            target = to;
            speed = pulsesPerSecond;
            start = Clock.Elapsed.TotalSeconds;
        }

        /// <summary>
        /// Jog here is a move to the absolute position +100000 or -100000 at speed S, so it ends on
        /// its own there; a real jog runs on until a stop command or a limit.
        /// </summary>
        public void Jog(int sign) => MoveTo(sign * 100000L, S);

        public void Stop() => target = from = Position;

        public void Reset() => target = from = 0;
    }

    public class StandIn : IDisposable
    {
        const int O_RDWR = 2, O_NOCTTY = 0x100;
        static readonly string Selectors = "123ABCW";
        static readonly int[][] SelectorAxes = { new[] { 0 }, new[] { 1 }, new[] { 2 }, new[] { 0, 1 }, new[] { 0, 2 }, new[] { 1, 2 }, new[] { 0, 1, 2 } };

        readonly string dialect;
        readonly int n;
        readonly TextWriter log;
        readonly Axis[] axes = { new Axis(), new Axis(), new Axis() };
        Action pending;
        int master = -1, slave = -1;
        string link;
        volatile bool closed;

        /// <summary>While true the controller is switched off: commands reach it and get no answer.</summary>
        public bool Off { get; set; }

        /// <param name="dialect">sbis, shrc-hit or shrc-shot</param>
        /// <param name="n">the SBIS device count (1 to 3) or the SHRC axis code (0 to 6)</param>
        /// <param name="log">gets each command as it comes</param>
        public StandIn(string dialect, int n, TextWriter log)
        {
            bool known = dialect == "sbis" ? n >= 1 && n <= 3 : (dialect == "shrc-hit" || dialect == "shrc-shot") && n >= 0 && n <= 6;
            if (!known)
                throw new ArgumentException("unknown dialect or count: " + dialect + " " + n);
            this.dialect = dialect;
            this.n = n;
            this.log = TextWriter.Synchronized(log);
        }

        /// <summary>Makes a pseudo-terminal, links it as linkPath and answers on it from a thread of its own.</summary>
        public void Open(string linkPath)
        {
            master = posix_openpt(O_RDWR | O_NOCTTY);
            if (master < 0 || grantpt(master) != 0 || unlockpt(master) != 0)
                throw new IOException("no pseudo-terminal");
            string name = Marshal.PtrToStringAnsi(ptsname(master));
            // Holding the slave side open lets a program close the port and open it again.
            slave = open(name, O_RDWR | O_NOCTTY);
            var termios = new byte[256];
            tcgetattr(slave, termios);
            cfmakeraw(termios);
            tcsetattr(slave, 0, termios);
            unlink(linkPath);
            if (symlink(name, linkPath) != 0)
                throw new IOException("cannot link " + linkPath);
            link = linkPath;
            new Thread(Serve) { IsBackground = true }.Start();
        }

        /// <summary>Removes the link; the serving thread closes the pseudo-terminal once no program holds it.</summary>
        public void Dispose()
        {
            closed = true;
            if (link != null) unlink(link);
            close(slave);
        }

        void Serve()
        {
            var buffer = new byte[256];
            var line = new StringBuilder();
            // Only this thread uses the master side, and closes it, so no later pseudo-terminal
            // that gets the same descriptor number is ever read here.
            while (true)
            {
                long got = (long)read(master, buffer, (IntPtr)buffer.Length);
                if (closed) break;
                if (got <= 0)
                {
                    Thread.Sleep(10);
                    continue;
                }
                for (int i = 0; i < got; i++)
                {
                    if (buffer[i] != '\n')
                    {
                        line.Append((char)buffer[i]);
                        continue;
                    }
                    string command = line.ToString().TrimEnd('\r');
                    line.Clear();
                    if (Off) continue;
                    log.WriteLine(command);
                    string reply;
                    try { reply = Reply(command); }
                    catch (Exception) { reply = "NG"; }
                    byte[] bytes = Encoding.ASCII.GetBytes(reply + "\r\n");
                    write(master, bytes, (IntPtr)bytes.Length);
                }
            }
            close(master);
        }

        /// <summary>The reply lines to one command, joined by CR LF.</summary>
        string Reply(string command)
        {
            int colon = command.IndexOf(':');
            string head = colon < 0 ? command : command.Substring(0, colon);
            string body = colon < 0 ? "" : command.Substring(colon + 1);
            if (dialect == "sbis") return Sbis(head, body.Split(','));
            // A fixed identity answer here; a real controller reports its own maker, model and
            // firmware version.
            if (command == "*IDN?") return "STAND-IN,SHRC-203,0,1.00";
            if (command == "?:AXIS") return n.ToString();
            if (head == "L" && body == "E")
            {
                foreach (var a in axes) a.Stop();
                return "OK";
            }
            return dialect == "shrc-hit" ? Hit(head, body.Split(',')) : Shot(head, body);
        }

        Axis Device(string number)
        {
            int k = int.Parse(number);
            if (k < 1 || k > n) throw new ArgumentOutOfRangeException(nameof(number));
            return axes[k - 1];
        }

        static int Sign(string direction) => direction == "+" ? 1 : direction == "-" ? -1 : throw new FormatException(direction);

        /// <summary>One line per device k = 1..N: letter, k, value.</summary>
        string Each(string letter, Func<Axis, string> value) =>
            string.Join("\r\n", Enumerable.Range(1, n).Select(k => letter + "," + k + "," + value(axes[k - 1])));

        string Sbis(string head, string[] f)
        {
            switch (head)
            {
                case "#CONNECT":
                    return "OK," + n;
                case "?":
                    if (f.Length != 3 || f[0] != "D" || f[2] != "D") break;
                    var d = Device(f[1]);
                    return d.S + "," + d.F + "," + d.R;
                case "Q":
                case "!":
                    Func<Axis, string> state = head == "Q" ? a => a.Position.ToString() : a => a.Busy ? "B" : "R";
                    if (f.Length == 1 && f[0] == "A") return Each(head, state);
                    if (f.Length == 2 && f[0] == "D") return head + "," + f[1] + "," + state(Device(f[1]));
                    break;
                case "LE":
                case "EL":
                    if (f.Length != 1 || f[0] != "A") break;
                    foreach (var a in axes) a.Stop();
                    return Each("L", a => "OK");
                case "D":
                    if (f[0] != "D" || f.Length % 4 != 1) break;
                    var speeds = Enumerable.Range(0, f.Length / 4)
                        .Select(i => (a: Device(f[4 * i + 1]), s: int.Parse(f[4 * i + 2]), f: int.Parse(f[4 * i + 3]), r: int.Parse(f[4 * i + 4]))).ToList();
                    foreach (var (a, s, top, r) in speeds)
                    {
                        a.S = s;
                        a.F = top;
                        a.R = r;
                    }
                    return Each("D", a => "OK");
                case "L":
                case "R":
                case "H":
                    if (f[0] != "D") break;
                    // H here is a plain move to position 0 at speed F; a real return to origin
                    // drives the stage to its origin sensor.
                    foreach (var a in f.Skip(1).Select(Device).ToList())
                        if (head == "L") a.Stop();
                        else if (head == "R") a.Reset();
                        else a.MoveTo(0, a.F);
                    return head == "H" ? Accepted(head) : Each(head, a => "OK");
                case "M":
                case "A":
                case "J":
                    if (f[0] != "D" || f.Length % 2 != 1) break;
                    var moves = Enumerable.Range(0, f.Length / 2)
                        .Select(i => (a: Device(f[2 * i + 1]), v: head == "J" ? Sign(f[2 * i + 2]) : long.Parse(f[2 * i + 2]))).ToList();
                    foreach (var (a, v) in moves)
                        if (head == "J") a.Jog((int)v);
                        else a.MoveTo((head == "M" ? a.Position : 0) + v, a.F);
                    return Accepted(head);
            }
            return "NG";
        }

        /// <summary>The letter, ":", "k," for every device k = 1..N, then "OK", e.g. "H:1,2,3,OK".</summary>
        string Accepted(string letter) => letter + ":" + string.Concat(Enumerable.Range(1, n).Select(k => k + ",")) + "OK";

        bool Present(int axis) => SelectorAxes[n].Contains(axis);

        string Hit(string head, string[] f)
        {
            switch (head)
            {
                case "?":
                    if (f.Length != 1 || f[0] != "D") break;
                    return string.Join(",", Enumerable.Range(0, 3).Select(i => Present(i) ? axes[i].S + "," + axes[i].F + "," + axes[i].R : ",,"));
                case "Q":
                    if (f.Length != 1 || f[0] != "") break;
                    return string.Join(",", axes.Select(a => a.Position));
                case "!":
                    if (f.Length != 1) break;
                    return f[0] == "" ? string.Join(",", axes.Select(a => a.Busy ? "1" : "0")) : axes[int.Parse(f[0]) - 1].Busy ? "1" : "0";
                case "D":
                    if (f.Length != 4) break;
                    var d = axes[int.Parse(f[0]) - 1];
                    d.S = int.Parse(f[1]);
                    d.F = int.Parse(f[2]);
                    d.R = int.Parse(f[3]);
                    return "OK";
                case "H":
                case "L":
                case "R":
                case "J":
                case "M":
                case "A":
                    if (f.Length != 3) break;
                    var work = new List<Action>();
                    for (int i = 0; i < 3; i++)
                    {
                        var a = axes[i];
                        string v = f[i];
                        Action act = null;
                        if ("HLR".Contains(head))
                        {
                            if (v != "0" && v != "1") return "NG";
                            if (v == "1" && head == "H") act = () => a.MoveTo(0, a.F);
                            if (v == "1" && head == "L") act = a.Stop;
                            if (v == "1" && head == "R") act = a.Reset;
                        }
                        else if (v != "" && head == "J")
                        {
                            int sign = Sign(v);
                            act = () => a.Jog(sign);
                        }
                        else if (v != "")
                        {
                            long x = long.Parse(v);
                            act = () => a.MoveTo((head == "M" ? a.Position : 0) + x, a.F);
                        }
                        if (act != null && Present(i)) work.Add(act);
                    }
                    work.ForEach(w => w());
                    return "OK";
            }
            return "NG";
        }

        string Shot(string head, string body)
        {
            switch (head)
            {
                case "?":
                    if (body != "D") break;
                    return string.Join(",", Enumerable.Range(0, 3).Where(Present).Select(i => "S" + axes[i].S + "F" + axes[i].F + "R" + axes[i].R));
                case "Q":
                    if (body != "") break;
                    return string.Join(",", axes.Select(a => a.Position)) + ",K,K," + (axes.Any(a => a.Busy) ? "B" : "R");
                case "G":
                    if (body != "") break;
                    pending?.Invoke();
                    pending = null;
                    return "OK";
                case "H":
                case "L":
                case "R":
                case "D":
                case "M":
                case "A":
                case "J":
                    int[] selector = SelectorAxes[Selectors.IndexOf(body[0])];
                    string rest = body.Substring(1);
                    string pattern = head == "D" ? @"S(\d+)F(\d+)R(\d+)" : head == "J" ? "([+-])" : head == "M" || head == "A" ? @"([+-])P(\d+)" : null;
                    var fields = pattern == null ? new List<Match>() : Regex.Matches(rest, pattern).Cast<Match>().ToList();
                    if (fields.Count != (pattern == null ? 0 : selector.Length) || string.Concat(fields.Select(m => m.Value)) != rest) break;
                    var work = selector.Select((i, k) => (a: axes[i], g: pattern == null ? null : fields[k].Groups, present: Present(i)))
                        .Where(w => w.present).ToList();
                    switch (head)
                    {
                        case "H": work.ForEach(w => w.a.MoveTo(0, w.a.F)); break;
                        case "L": work.ForEach(w => w.a.Stop()); break;
                        case "R": work.ForEach(w => w.a.Reset()); break;
                        case "D":
                            work.ForEach(w =>
                            {
                                w.a.S = int.Parse(w.g[1].Value);
                                w.a.F = int.Parse(w.g[2].Value);
                                w.a.R = int.Parse(w.g[3].Value);
                            });
                            break;
                        case "J":
                            pending = () => work.ForEach(w => w.a.Jog(Sign(w.g[1].Value)));
                            break;
                        default:
                            pending = () => work.ForEach(w => w.a.MoveTo((head == "M" ? w.a.Position : 0) + Sign(w.g[1].Value) * long.Parse(w.g[2].Value), w.a.F));
                            break;
                    }
                    return "OK";
            }
            return "NG";
        }

        [DllImport("libc")] static extern int posix_openpt(int flags);
        [DllImport("libc")] static extern int grantpt(int fd);
        [DllImport("libc")] static extern int unlockpt(int fd);
        [DllImport("libc")] static extern IntPtr ptsname(int fd);
        [DllImport("libc")] static extern int open(string path, int flags);
        [DllImport("libc")] static extern int close(int fd);
        [DllImport("libc")] static extern IntPtr read(int fd, byte[] buffer, IntPtr count);
        [DllImport("libc")] static extern IntPtr write(int fd, byte[] buffer, IntPtr count);
        [DllImport("libc")] static extern int tcgetattr(int fd, byte[] termios);
        [DllImport("libc")] static extern void cfmakeraw(byte[] termios);
        [DllImport("libc")] static extern int tcsetattr(int fd, int when, byte[] termios);
        [DllImport("libc")] static extern int symlink(string target, string linkPath);
        [DllImport("libc")] static extern int unlink(string path);
    }
}
