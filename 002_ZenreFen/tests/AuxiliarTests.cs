using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using TorbeZa;
using Xunit;

namespace ZenreFen.Tests
{
    // Hora NTP, correo en masa y firma en masa (Auxiliar) con los servicios de stubs/ntp y stubs/smtp.
    public class AuxiliarTests
    {
        /// <summary>
        /// Sent messages are read back from this folder, so it must match where the SMTP server on
        /// port 2525 writes them.
        /// </summary>
        private const string CarpetaCorreo = "/tmp/ixvavel-stubs/mail";

        private static string carpetaTemporal()
        {
            string carpeta = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(carpeta);
            return carpeta;
        }

        [Fact]
        public void GetTimeDaLaHoraDelServidorNtp()
        {
            // Duration makes the check symmetric: the NTP time converted to local time may be up
            // to 2 seconds ahead of or behind the machine clock.
            Assert.InRange((Auxiliar.getTime("127.0.0.1") - DateTime.Now).Duration(), TimeSpan.Zero, TimeSpan.FromSeconds(2));
        }

        [Fact]
        public void EnviarCorreosEnviaLosRegistrosConAdjuntoYOmiteElQueNoLoTiene()
        {
            string adjuntos = carpetaTemporal();
            File.WriteAllText(Path.Combine(adjuntos, "uno.txt"), "adjunto uno");
            File.WriteAllText(Path.Combine(adjuntos, "dos.txt.p7s"), "adjunto dos");
            string id = Guid.NewGuid().ToString("N");
            // There are three records separated by ';'. The first carries its own subject and
            // body. The second names dos.txt, while only dos.txt.p7s exists. The third names a
            // file that does not exist.
            string csv = id + "1@prueba.example;uno.txt;Asunto uno;Cuerpo uno\n" + id + "2@prueba.example;dos.txt\n" + id + "3@prueba.example;falta.txt\n";
            Auxiliar.setNTPServer("127.0.0.1");
            Auxiliar.setMailClient("localhost", 2525, "prueba", "prueba", "remite@prueba.example");

            var errores = new List<string>();
            Auxiliar.ProgresoCorreoEvent alAvanzar = (s, arg) => { if (arg.estado == ProgresoArg.ERROR) errores.Add(arg.mail); };
            Auxiliar.progresoCorreo += alAvanzar;
            // The handler is detached in finally so that it cannot leak into other tests through
            // the static event.
            try { new Auxiliar().enviarCorreos(Datos.Certificado("firmante"), new StreamReader(new MemoryStream(Encoding.UTF8.GetBytes(csv))), ";", adjuntos, "Asunto", "Cuerpo"); }
            finally { Auxiliar.progresoCorreo -= alAvanzar; }

            string[] correos = Directory.GetFiles(CarpetaCorreo).Select(File.ReadAllText).Where(c => c.Contains(id)).ToArray();
            Assert.Equal(2, correos.Length);
            // The second record is sent with the .p7s file attached, as both the filename header
            // and its base64 content show.
            string uno = correos.Single(c => c.Contains("To: " + id + "1@"));
            Assert.Contains("filename=uno.txt", uno);
            Assert.Contains(Convert.ToBase64String(Encoding.UTF8.GetBytes("adjunto uno")), uno);
            string dos = correos.Single(c => c.Contains("To: " + id + "2@"));
            Assert.Contains("filename=dos.txt.p7s", dos);
            Assert.Contains(Convert.ToBase64String(Encoding.UTF8.GetBytes("adjunto dos")), dos);
            // Only the record with the missing attachment raises an ERROR progress event.
            Assert.Equal(new[] { id + "3@prueba.example" }, errores);
            // El testimonio del envio queda en la carpeta de adjuntos
            XDocument testimonio = XDocument.Load(Directory.GetFiles(adjuntos, "log_correo_*.xml").Single());
            // The log holds one Correo per input record, in input order, including the record that
            // failed.
            Assert.Equal(new[] { "si", "si", "no" }, testimonio.Descendants("Correo").Select(c => c.Element("enviado").Value));
        }

        [Fact]
        public void FirmarEnMasaDejaElTestimonioAunConArchivosSinExtension()
        {
            string origen = carpetaTemporal(), destino = carpetaTemporal();
            File.WriteAllText(Path.Combine(origen, "LEEME"), "sin extension");
            Auxiliar.setNTPServer("127.0.0.1");
            Auxiliar.setFromFolder(origen);
            Auxiliar.setToFolder(destino);

            // La firma PKCS#7 de cada archivo no se hace aqui: stubs/crypt32 no tiene contenedores de claves
            Assert.False(new Auxiliar().firmarEnMasa(Datos.Certificado("firmante"), false, false, false));

            // firmarEnMasa returns false, yet it still writes a signing log with one Archivo entry
            // to the destination folder.
            XElement archivo = XDocument.Load(Directory.GetFiles(destino, "log_firma_*.xml").Single()).Descendants("Archivo").Single();
            Assert.Equal("LEEME", archivo.Element("nombre").Value);
            // The expected value is the literal text the log writes for a file with no extension.
            Assert.Equal("sin extencion", archivo.Element("extencion_detectada").Value);
            // The source file stays where it was.
            Assert.True(File.Exists(Path.Combine(origen, "LEEME")));
        }

        [Fact]
        public void FirmarEnMasaRechazaElMismoDirectorioDeOrigenYDestino()
        {
            string carpeta = carpetaTemporal();
            Auxiliar.setNTPServer("127.0.0.1");
            Auxiliar.setFromFolder(carpeta);
            Auxiliar.setToFolder(carpeta);

            Exception error = Assert.Throws<Exception>(() => new Auxiliar().firmarEnMasa(Datos.Certificado("firmante"), false, false, false));
            // Using the same folder for origin and destination surfaces as a plain Exception with
            // exactly this message.
            Assert.Equal("Los directorios de origen y destino deben ser diferentes", error.Message);
        }
    }
}
