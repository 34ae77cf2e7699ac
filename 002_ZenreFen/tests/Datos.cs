using System;
using System.IO;
using System.Security.Cryptography.X509Certificates;

// Tests share the stand-in services and CMS's static proxy, so they run one at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace ZenreFen.Tests
{
    // Rutas del repositorio y certificados de la PKI de prueba (stubs/pki).
    static class Datos
    {
        public static readonly string Raiz = BuscarRaiz();

        static string BuscarRaiz()
        {
            var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!Directory.Exists(Path.Combine(dir.FullName, "stubs"))) dir = dir.Parent;
            return dir.FullName;
        }

        public static string Pki(string nombre) => Path.Combine(Raiz, "stubs", "pki", nombre);

        public static X509Certificate2 Certificado(string nombre) => new X509Certificate2(Pki(nombre + ".crt"));

        public static X509Certificate2 ConClave(string nombre) =>
            new X509Certificate2(Pki(nombre + ".p12"), "1234", X509KeyStorageFlags.Exportable);
    }
}
