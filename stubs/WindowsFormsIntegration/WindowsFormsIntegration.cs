// Stand-in for WPF's WindowsFormsIntegration under Mono, for the tests only (WPF does not load there): the WindowsFormsHost type that windows of the VB parts hold in fields, as an empty class, so those classes and their Shared state load. It hosts nothing; on Windows the real assembly is used.
using System.Reflection;

[assembly: AssemblyVersion("4.0.0.0")]

namespace System.Windows.Forms.Integration
{
    public class WindowsFormsHost { }
}
