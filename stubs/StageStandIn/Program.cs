// Stand-in, not a part: starts the stage controller stand-in (StandIn.cs) on a port in this folder.
using System;
using System.Threading;

namespace StageStandIn
{
    static class Program
    {
        static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.Error.WriteLine("usage: mono StageStandIn.exe <sbis|shrc-hit|shrc-shot> <PORT> [n]");
                return 2;
            }
            int n = args.Length > 2 ? int.Parse(args[2]) : args[0] == "sbis" ? 3 : 6;
            var standIn = new StandIn(args[0], n, Console.Out);
            standIn.Open(args[1]);
            Console.WriteLine("stand-in " + args[0] + " " + n + " on " + args[1] + " (type off or on to switch the controller)");
            // An input line "off" switches the controller off, so that it answers nothing, and "on" switches it on again.
            string line;
            while ((line = Console.ReadLine()) != null)
                if (line == "off" || line == "on") standIn.Off = line == "off";
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }
    }
}
