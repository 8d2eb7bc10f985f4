// Stand-in for the EF4 schema resources missing from Debian's Mono build of System.Data.Entity.
// Mono 6.8 on Debian ships System.Data.Entity without its embedded System.Data.Resources.* files (the CSDL/SSDL/MSL
// XSDs and the SQL Server provider manifest), so every EntityConnection fails while reading metadata. This tool copies
// Mono's assembly and adds those files, taken from the EntityFramework 6 package, which holds them under the same names.
// Usage: EntityFrameworkResources <Mono System.Data.Entity.dll> <output dll> <assembly with the resources>...
using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Mono.Cecil;

static class Program
{
    static int Main(string[] args)
    {
        if (args.Length < 3)
        {
            Console.Error.WriteLine("usage: EntityFrameworkResources <System.Data.Entity.dll> <output.dll> <source assemblies>...");
            return 2;
        }
        var resolver = new DefaultAssemblyResolver();
        resolver.AddSearchDirectory(Path.GetDirectoryName(args[0]));
        var target = AssemblyDefinition.ReadAssembly(args[0], new ReaderParameters { AssemblyResolver = resolver });
        var names = target.MainModule.Resources.Select(r => r.Name).ToList();
        foreach (var source in args.Skip(2))
        {
            foreach (var res in AssemblyDefinition.ReadAssembly(source).MainModule.Resources.OfType<EmbeddedResource>())
            {
                if (!res.Name.StartsWith("System.Data.Resources.") || names.Contains(res.Name)) continue;
                var data = res.Name.EndsWith(".ProviderManifest.xml") ? WithoutHierarchyId(res.GetResourceData()) : res.GetResourceData();
                target.MainModule.Resources.Add(new EmbeddedResource(res.Name, ManifestResourceAttributes.Public, data));
                names.Add(res.Name);
            }
        }
        target.Write(args[1]);
        Console.WriteLine("{0}: {1} resources", args[1], names.Count);
        return 0;
    }

    // The EF6 SQL Server manifest adds the hierarchyid type, which the EF4 runtime does not know.
    static byte[] WithoutHierarchyId(byte[] data)
    {
        var doc = XDocument.Load(new MemoryStream(data));
        doc.Descendants().Where(e => e.Name.LocalName == "Type" && (string)e.Attribute("PrimitiveTypeKind") == "HierarchyId").Remove();
        doc.Descendants().Where(e => e.Name.LocalName == "Function" && e.Descendants().Any(d => (string)d.Attribute("Type") == "HierarchyId")).Remove();
        var ms = new MemoryStream();
        doc.Save(ms);
        return ms.ToArray();
    }
}
