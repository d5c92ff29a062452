// Stands in for Hisgraph.exe, the history-graph viewer that 004_ELLETRO and 006_TORLATO start with
// Shell as "<folder>\Hisgraph.exe $<file>". It is not here; this one records what it was given:
// one line per start in Hisgraph.log beside it, with the argument, the file named after "$",
// whether that file exists and how many lines it holds.
using System;
using System.IO;
using System.Reflection;

static class Hisgraph
{
	static int Main(string[] args)
	{
		string given = string.Join(" ", args);
		// Started from Windows paths, the names may hold "\" for the folder separator.
		string file = (given.StartsWith("$") ? given.Substring(1) : given).Replace('\\', Path.DirectorySeparatorChar);
		string state = File.Exists(file) ? File.ReadAllLines(file).Length + " lines" : "missing";
		string me = Assembly.GetEntryAssembly().Location.Replace('\\', Path.DirectorySeparatorChar);
		string log = Path.Combine(Path.GetDirectoryName(me), "Hisgraph.log");
		File.AppendAllText(log, given + "\t" + file + "\t" + state + Environment.NewLine);
		return File.Exists(file) ? 0 : 1;
	}
}
