// Stands in for DigiGen's viewer DigiPreview.exe: it shows nothing and records each file it was started
// with, one a line, in DigiPreview.txt in DigiGen's folder (DIGIGEN_DIR, or DigiGen under the temp folder).
using System;
using System.IO;

static class Program
{
    static void Main(string[] args)
    {
        string raiz = Environment.GetEnvironmentVariable("DIGIGEN_DIR") ?? Path.Combine(Path.GetTempPath(), "DigiGen");
        Directory.CreateDirectory(raiz);
        File.AppendAllLines(Path.Combine(raiz, "DigiPreview.txt"), args);
    }
}
