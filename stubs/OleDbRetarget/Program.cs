// Build tool for the System.Data.OleDb stand-in: rewrites the type references of the given
// assembly that name namespace System.Data.OleDb (in System.Data, where .NET Framework keeps
// OleDb) so that they point at the assembly System.Data.OleDb. The file is written only when
// something changed, so running it again is harmless.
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
            if (args.Length != 1)
            {
                Console.Error.WriteLine("usage: OleDbRetarget ASSEMBLY");
                return 2;
            }
            string path = Path.GetFullPath(args[0]);
            bool symbols = File.Exists(Path.ChangeExtension(path, ".pdb"));
            var resolver = new DefaultAssemblyResolver();
            resolver.AddSearchDirectory(Path.GetDirectoryName(path));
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
