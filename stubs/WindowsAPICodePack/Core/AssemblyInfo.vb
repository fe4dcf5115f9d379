' Stand-in for the Windows API Code Pack's core library (Microsoft.WindowsAPICodePack.dll). The program folder
' holds it beside the shell library, and the setup copies both from there; the parts call none of its members.
<Assembly: System.Reflection.AssemblyTitle("Microsoft.WindowsAPICodePack")>
