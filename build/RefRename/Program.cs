// Renames the System.Data.OleDb namespace in a copy of the framework's reference System.Data.dll,
// so that OleDb names in the code bind to the replacement in stubs/OleDb.
using Mono.Cecil;

var source = args[0];
var target = args[1];
Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(target)));
using var assembly = AssemblyDefinition.ReadAssembly(source);
foreach (var type in assembly.MainModule.Types)
    if (type.Namespace == "System.Data.OleDb")
        type.Namespace = "System.Data.OleDb.FrameworkProvider";
var temp = target + "." + Guid.NewGuid().ToString("N") + ".tmp";
assembly.Write(temp);
File.Move(temp, target, true);
