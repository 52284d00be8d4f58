using System.Reflection;
using System.Runtime.InteropServices;

[assembly: AssemblyTitle("QuaneNoStandalone")]
[assembly: AssemblyDescription("Displays and allows to modify some properties inside DraveTra Binary Files (*.bin)")]
[assembly: AssemblyConfiguration("")]
[assembly: AssemblyCompany("VelbeVik")]
[assembly: AssemblyProduct("QuaneNoStandalone")]
[assembly: AssemblyCopyright("Copyright ©  2014-2025")]
[assembly: AssemblyTrademark("")]
[assembly: AssemblyCulture("")]
[assembly: ComVisible(false)]
[assembly: AssemblyVersion("26.0.0.8213")]
[assembly: AssemblyFileVersion("1.2.0.0")]
