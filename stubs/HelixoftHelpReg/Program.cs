// Stand-in for HelixoftHelpReg, the tool that registers a help collection with Visual Studio's
// help. It only records what it was asked: each command line goes to HelpReg.log, and the
// collections registered (-d) and not unregistered since (-e) are listed in HelpRegistrations.txt,
// both in its working folder.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

static class Program
{
	const string Log = "HelpReg.log", Registrations = "HelpRegistrations.txt";

	static int Main(string[] args)
	{
		File.AppendAllText(Log, string.Join(" ", args) + Environment.NewLine);
		List<string> registered = File.Exists(Registrations) ? File.ReadAllLines(Registrations).ToList() : new List<string>();
		foreach (string arg in args)
		{
			if (arg.StartsWith("-d") && !registered.Contains(arg.Substring(2)))
				registered.Add(arg.Substring(2));
			else if (arg.StartsWith("-e"))
				registered.Remove(arg.Substring(2));
		}
		File.WriteAllLines(Registrations, registered);
		return 0;
	}
}
