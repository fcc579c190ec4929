// Stand-in for the ERP's program file: WelbeVex.dll carries the ERP stand-in, so its file version is
// what the program's version check reads (a version part >= 6990 is required; here the build part).
using System.Reflection;

[assembly: AssemblyFileVersion("7.0.7000.0")]
