// Stand-in for the native batch engine's file absdb.dll: it carries only the product's version, which the suite reads from it.
using System.Reflection;

[assembly: AssemblyVersion("11.1.0.0")]
[assembly: AssemblyFileVersion("11.1.0.0")]
[assembly: AssemblyInformationalVersion("11.1.0.0")]
