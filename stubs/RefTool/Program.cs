// Build tool for the OleDb stand-in (stubs/OleDb), not part of the program: writes a copy of a
// System.Data reference assembly in which the types of namespace System.Data.OleDb are not public,
// so that a part compiled against the copy binds its OleDb calls to the stand-in assembly.
// Usage: RefTool <System.Data.dll in> <System.Data.dll out>
using System;
using System.IO;
using Mono.Cecil;

static class Program
{
    static int Main(string[] args)
    {
        if (args.Length != 2)
        {
            Console.Error.WriteLine("usage: RefTool <System.Data.dll in> <System.Data.dll out>");
            return 2;
        }
        string szOut = Path.GetFullPath(args[1]);
        // Several builds may ask at once: each writes its own file and moves it into place.
        string szTemp = szOut + "." + Environment.ProcessId + ".tmp";
        Directory.CreateDirectory(Path.GetDirectoryName(szOut));

        int nHidden = 0;
        using (ModuleDefinition objModule = ModuleDefinition.ReadModule(args[0]))
        {
            foreach (TypeDefinition objType in objModule.Types)
            {
                // Removing the types fails (other members refer to them); hiding them is enough.
                if (objType.Namespace == "System.Data.OleDb" && objType.IsPublic)
                {
                    objType.IsPublic = false;
                    nHidden++;
                }
            }
            objModule.Write(szTemp);
        }
        File.Move(szTemp, szOut, true);
        Console.WriteLine("RefTool: " + nHidden + " System.Data.OleDb types hidden in " + szOut);
        return 0;
    }
}
