using System;
using System.Diagnostics;
using System.IO;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;
using System.Threading;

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

        // Otra instancia de la TSA de prueba en el puerto dado, con las variables de entorno dadas (nombre, valor, ...)
        public static Process IniciarTsa(int puerto, params string[] entorno)
        {
            var inicio = new ProcessStartInfo("/usr/bin/python3", Path.Combine(Raiz, "stubs", "tsa", "tsa.py")) { UseShellExecute = false, RedirectStandardError = true };
            inicio.EnvironmentVariables["TSA_PORT"] = puerto.ToString();
            for (int i = 0; i < entorno.Length; i += 2) inicio.EnvironmentVariables[entorno[i]] = entorno[i + 1];
            Process tsa = Process.Start(inicio);
            for (int i = 0; i < 50; i++)
            {
                try { new TcpClient("127.0.0.1", puerto).Close(); break; }
                catch (SocketException) { Thread.Sleep(100); }
            }
            return tsa;
        }
    }
}
