/*
 * Returns exit code 0, first printing the working directory and raw command line when that line
 * contains " /v" in any case.
 */
namespace DummyService
{
    using System;
    using System.Text.RegularExpressions;

    internal class Program
    {
        private static int Main(string[] args)
        {
            // Searches the whole command line string, not args, so longer switches such as "
            // /verbose" also match.
            if (Regex.IsMatch(Environment.CommandLine, " /v", RegexOptions.IgnoreCase))
            {
                Console.WriteLine("Current directory: '{0}'", Environment.CurrentDirectory);
                Console.WriteLine("{0}", Environment.CommandLine);
            }
            return 0;
        }
    }
}
