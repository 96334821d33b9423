// Build tool for the Jet OLE DB stand-in: the program's assemblies are compiled against
// System.Data's System.Data.OleDb classes; this re-points those type references to JetOleDb.dll.
// Usage: JetRepoint.exe <JetOleDb.dll> <assembly>...
using System;
using System.IO;
using System.Linq;
using Mono.Cecil;

static class Program
{
    static int Main(string[] args)
    {
        var jet = ModuleDefinition.ReadModule(args[0]).Assembly.Name;
        foreach (var file in args.Skip(1).Where(File.Exists))
        {
            var resolver = new DefaultAssemblyResolver();
            resolver.AddSearchDirectory(Path.GetDirectoryName(Path.GetFullPath(file)));
            var withSymbols = File.Exists(Path.ChangeExtension(file, ".pdb"));
            using (var m = ModuleDefinition.ReadModule(file, new ReaderParameters { ReadWrite = true, ReadSymbols = withSymbols, AssemblyResolver = resolver }))
            {
                var refs = m.GetTypeReferences().Where(t => t.Namespace == "System.Data.OleDb"
                    && t.Scope is AssemblyNameReference a && a.Name == "System.Data").ToList();
                if (refs.Count == 0) continue;
                var jetRef = m.AssemblyReferences.FirstOrDefault(a => a.Name == jet.Name);
                if (jetRef == null)
                {
                    jetRef = new AssemblyNameReference(jet.Name, jet.Version);
                    m.AssemblyReferences.Add(jetRef);
                }
                foreach (var t in refs) t.Scope = jetRef;
                foreach (var member in m.GetMemberReferences().Where(r => refs.Contains(r.DeclaringType)))
                    if (member.Resolve() == null)
                        Console.WriteLine(file + ": warning JET1: " + jet.Name + " has no " + member.FullName);
                m.Write(new WriterParameters { WriteSymbols = withSymbols });
                Console.WriteLine("JetRepoint: " + file + ": " + refs.Count + " System.Data.OleDb type(s) -> " + jet.Name);
            }
        }
        return 0;
    }
}
