// Stands in for the DigiGen program's COM classes (NtnDigiGen and ObmezaDigiGen): found by ProgId through
// CreateObject, they take files into DigiGen's inbox folder and name its folder of unprocessed files.
// DigiGen's folders are under DIGIGEN_DIR, or under the temp folder when that is not set.
using System;
using System.Collections;
using System.IO;
using System.Runtime.InteropServices;

namespace DigiGen
{
    public static class Carpetas
    {
        public static string Raiz => Environment.GetEnvironmentVariable("DIGIGEN_DIR") ?? Path.Combine(Path.GetTempPath(), "DigiGen");
        public static string Entrada => Directory.CreateDirectory(Path.Combine(Raiz, "Entrada")).FullName;
        public static string SinProcesar => Directory.CreateDirectory(Path.Combine(Raiz, "SinProcesar")).FullName + Path.DirectorySeparatorChar;

        // Takes a file path, or a collection of mail attachments (each saved by its SaveAsFile), into the inbox.
        public static void Procesar(object archivo)
        {
            if (archivo is string ruta)
            {
                File.Copy(ruta, Path.Combine(Entrada, Path.GetFileName(ruta)), true);
                return;
            }
            foreach (dynamic adjunto in (IEnumerable)archivo)
                adjunto.SaveAsFile(Path.Combine(Entrada, Path.GetFileName((string)adjunto.FileName)));
        }
    }
}

namespace NtnDigiGen
{
    [ProgId("NtnDigiGen.ClsEscanDigiGen")]
    public class ClsEscanDigiGen
    {
        public void ProcesarArchivoDigiGen(object archivo, bool copiar, bool opcion3, bool opcion4) => DigiGen.Carpetas.Procesar(archivo);
    }

    [ProgId("NtnDigiGen.ClsOpcDigiGen")]
    public class ClsOpcDigiGen
    {
        public string GetCarpetaSinProcesarNtn() => DigiGen.Carpetas.SinProcesar;
    }
}

namespace ObmezaDigiGen
{
    [ProgId("ObmezaDigiGen.ClsEscanDigiGen")]
    public class ClsEscanDigiGen
    {
        public void ProcesarArchivoDigiGen(string archivo, bool copiar, bool opcion3, bool opcion4, bool opcion5) => DigiGen.Carpetas.Procesar(archivo);
    }

    [ProgId("ObmezaDigiGen.ClsOpcDigiGen")]
    public class ClsOpcDigiGen
    {
        public string GetCarpetaSinProcesarObmeza() => DigiGen.Carpetas.SinProcesar;
    }
}
