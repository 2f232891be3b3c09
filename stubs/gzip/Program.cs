// Stands in for gzip.exe, which the grid editor (XMLEditor) runs from its own folder:
// `gzip -d "x.gz"` unpacks to x and removes x.gz; `gzip "x"` packs to x.gz and removes x.
using System.IO;
using System.IO.Compression;

static class Gzip
{
    static int Main(string[] args)
    {
        bool unpack = args[0] == "-d";
        string source = args[args.Length - 1];
        string target = unpack ? source.Substring(0, source.Length - 3) : source + ".gz";
        using (FileStream input = File.OpenRead(source))
        using (FileStream output = File.Create(target))
        {
            if (unpack)
                using (GZipStream gz = new GZipStream(input, CompressionMode.Decompress))
                    gz.CopyTo(output);
            else
                using (GZipStream gz = new GZipStream(output, CompressionMode.Compress))
                    input.CopyTo(gz);
        }
        File.Delete(source);
        return 0;
    }
}
