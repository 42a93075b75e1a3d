// Writes a product's VDI 3805 records (a text file, one record a line, "<sheet>-<name>.110.txt")
// as the .110 file that VdiGenerator.LoadVdi110 reads: the record 110 with the records below it,
// read by 058's own VDI100 classes and stored gzip-compressed with the BinaryFormatter.
using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Runtime.Serialization.Formatters;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;

namespace VDI.MakeVdiFiles
{
    static class Program
    {
        // Arguments: one <.110 file>|<record file> pair for each file to write.
        static int Main(string[] args)
        {
            foreach (var arg in args)
            {
                var target = arg.Split('|')[0];
                var source = arg.Split('|')[1];
                var sheet = int.Parse(Path.GetFileName(source).Split('-')[0]).ToString(); // the sheet's number: "05-..." is sheet 5
                VDI100 product = null;
                foreach (var line in File.ReadAllLines(source, Encoding.GetEncoding(1252)).Where(l => l.Trim().Length > 0))
                {
                    if (line.StartsWith("100;")) product = new VDI100(line, sheet);
                    else product.Add(line);
                }
                Directory.CreateDirectory(Path.GetDirectoryName(target));
                using (var file = File.Create(target))
                using (var zip = new GZipStream(file, CompressionMode.Compress))
                    new BinaryFormatter { AssemblyFormat = FormatterAssemblyStyle.Simple }.Serialize(zip, product.V110.Last(v => v != null));
            }
            return 0;
        }
    }
}
