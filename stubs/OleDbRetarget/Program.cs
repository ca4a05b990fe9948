// Build tool for the System.Data.OleDb stand-in: rewrites the type references of the given
// assembly that name namespace System.Data.OleDb (in System.Data, where .NET Framework keeps
// OleDb) so that they point at the assembly System.Data.OleDb. The file is written only when
// something changed, so running it again is harmless. Given the stand-in's folder, it also warns
// of each OleDb member the assembly uses that the stand-in lacks.
using System;
using System.IO;
using System.Linq;
using Mono.Cecil;

namespace OleDbRetarget
{
    internal static class Program
    {
        private const string Namespace = "System.Data.OleDb";
        private const string StandIn = "System.Data.OleDb";

        private static int Main(string[] args)
        {
            if (args.Length < 1 || args.Length > 2)
            {
                Console.Error.WriteLine("usage: OleDbRetarget ASSEMBLY [STAND-IN-FOLDER]");
                return 2;
            }
            string path = Path.GetFullPath(args[0]);
            bool symbols = File.Exists(Path.ChangeExtension(path, ".pdb"));
            var resolver = new DefaultAssemblyResolver();
            resolver.AddSearchDirectory(Path.GetDirectoryName(path));
            if (args.Length == 2)
                resolver.AddSearchDirectory(Path.GetFullPath(args[1]));
            var parameters = new ReaderParameters { ReadWrite = true, ReadSymbols = symbols, AssemblyResolver = resolver };
            using (var module = ModuleDefinition.ReadModule(path, parameters))
            {
                var target = module.AssemblyReferences.FirstOrDefault(r => r.Name == StandIn)
                             ?? new AssemblyNameReference(StandIn, new Version(4, 0, 0, 0));
                int changed = 0;
                foreach (var type in module.GetTypeReferences())
                {
                    if (type.DeclaringType != null || type.Namespace != Namespace)
                        continue;
                    var scope = type.Scope as AssemblyNameReference;
                    if (scope == null || scope.Name == StandIn)
                        continue;
                    type.Scope = target;
                    changed++;
                }
                if (args.Length == 2)
                    foreach (var member in module.GetMemberReferences())
                        if (member.DeclaringType.Namespace == Namespace && member.DeclaringType.Scope == target && member.Resolve() == null)
                            Console.WriteLine(Path.GetFileName(path) + ": warning OLEDB01: the System.Data.OleDb stand-in has no " + member.FullName);
                if (changed == 0)
                    return 0;
                if (!module.AssemblyReferences.Contains(target))
                    module.AssemblyReferences.Add(target);
                module.Write(new WriterParameters { WriteSymbols = symbols });
                Console.WriteLine("OleDbRetarget: " + changed + " type reference(s) of " + Path.GetFileName(path) + " now point at " + StandIn + ".");
            }
            return 0;
        }
    }
}
