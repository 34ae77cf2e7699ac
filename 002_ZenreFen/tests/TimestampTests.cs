/*
 * Runs CMS's timestamp calls against TSA processes on local ports and parses the results with
 * BouncyCastle. The file test hashes its own bytes and compares them with the imprint in the
 * stored token. The credentials test starts a second TSA on port 3183 through Datos.IniciarTsa and
 * kills it in a finally block. The proxy test points CMS's static proxy at a loopback listener
 * that records the first request line and answers 502, then clears the proxy so later tests
 * connect directly.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net.Sockets;
using System.Security.Cryptography;
using Org.BouncyCastle.Cms;
using Org.BouncyCastle.Tsp;
using TorbeZa;
using Xunit;

namespace ZenreFen.Tests
{
    // Estampado de tiempo contra la TSA de prueba (stubs/tsa, http://localhost:3180/tsa).
    public class TimestampTests
    {
        const string Tsa = "http://localhost:3180/tsa";

        [Fact]
        public void MarcaDeTiempoDelArchivo()
        {
            string dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(dir);
            string archivo = Path.Combine(dir, "acta.pdf");
            File.WriteAllText(archivo, "acta de prueba");

            // The token is written as DER to archivo + ".tst", and the next lines read it back as
            // CMS SignedData.
            new CMS(archivo).getTimestampToken(Tsa, "", "", archivo + ".tst");

            var token = new TimeStampToken(new CmsSignedData(File.ReadAllBytes(archivo + ".tst")));
            // The imprint must equal the 20-byte SHA-1 of the file contents.
            Assert.Equal(SHA1.Create().ComputeHash(File.ReadAllBytes(archivo)), token.TimeStampInfo.GetMessageImprintDigest());
            // One minute either way allows for clock skew and request latency.
            Assert.InRange(token.TimeStampInfo.GenTime, DateTime.UtcNow.AddMinutes(-1), DateTime.UtcNow.AddMinutes(1));
        }

        [Fact]
        public void FechaActualDeLaTsa()
        {
            Assert.InRange(CMS.getFechaActual(Tsa, "", ""), DateTime.UtcNow.AddMinutes(-1), DateTime.UtcNow.AddMinutes(1));
        }

        [Fact]
        public void TsaConUsuarioYContrasena()
        {
            // Otra instancia de la TSA de prueba que exige autenticación Basic (responde 401 sin credenciales)
            using (Process tsa = Datos.IniciarTsa(3183, "TSA_USER", "tsa"))
            {
                try
                {
                    // The static overload takes a digest rather than a file, so 20 zero bytes give
                    // a SHA-1-sized input; the test only checks that some token comes back.
                    Assert.NotEmpty(CMS.getTimestampToken(new byte[20], "http://localhost:3183/tsa", "tsa", "tsa"));
                }
                finally
                {
                    // The TSA process is killed before Dispose so it does not keep holding port
                    // 3183 after the test.
                    tsa.Kill();
                }
            }
        }

        [Fact]
        public void ConProxyLaTsaSeConsultaAtravesDeEl()
        {
            // Port 0 makes the OS pick a free port, which is read back when the proxy is set.
            var proxy = new TcpListener(System.Net.IPAddress.Loopback, 0);
            proxy.Start();
            var peticion = System.Threading.Tasks.Task.Run(() =>
            {
                using (TcpClient cliente = proxy.AcceptTcpClient())
                {
                    var lector = new StreamReader(cliente.GetStream());
                    string linea = lector.ReadLine();
                    var escritor = new StreamWriter(cliente.GetStream());
                    // An empty 502 response makes the CMS call fail at once.
                    escritor.Write("HTTP/1.1 502 Bad Gateway\r\nContent-Length: 0\r\nConnection: close\r\n\r\n");
                    escritor.Flush();
                    return linea;
                }
            });
            // Requests to localhost never go through a proxy: the stand-in's other name is used.
            const string tsaRemota = "http://ra.firmadigital.example:3180/tsa";
            CMS.setProxy("127.0.0.1", ((System.Net.IPEndPoint)proxy.LocalEndpoint).Port);
            try
            {
                // Failure is expected because the listener answers 502; the useful result is the
                // captured request line.
                Assert.ThrowsAny<Exception>(() => CMS.getFechaActual(tsaRemota, "", ""));
                // A request sent through a proxy carries the absolute URI in its request line.
                // Reading Result blocks until the listener task has returned that line.
                Assert.StartsWith("POST " + tsaRemota, peticion.Result);
            }
            finally
            {
                // The proxy is static, so leaving it set would route later tests to a stopped
                // listener.
                CMS.setProxy((System.Net.WebProxy)null);
                proxy.Stop();
            }
        }
    }
}
