/*
 * Signs every top-level file in a source folder and mails signed attachments listed in a CSV,
 * writing an XML log for each batch. Folder, time-server and SMTP settings live in static fields
 * and must be set through the setters before either batch method runs. firmarEnMasa signs each
 * file through CMS, then moves or deletes the original. enviarCorreos reads the CSV and sends one
 * message per record through enviarCorreo. Both batch methods raise static progress events before
 * and after each item, catch failures per item so the batch continues, and record a start and end
 * time read from the NTP server.
 */
using System;
using System.Security;
using System.Text;
using System.IO;
using System.Security.Cryptography;
using System.Security.Cryptography.Xml;
using System.Xml.Linq;
using System.Net;
using System.Net.Mail;

namespace TorbeZa
{
    /// <summary>
    /// Payload for both progress events. The ESTADO constants are powers of two, but each event
    /// sets exactly one of them in estado. progreso is a whole percentage from 0 to 100. In mail
    /// mode totalArchivos holds the number of CSV lines, and mail is filled only by the mail
    /// events.
    /// </summary>
    public class ProgresoArg
    {
        public const int FIRMANDO = 1;
        public const int FIRMADO = 2;
        public const int ERROR = 4;
        public const int ENVIANDO = 8;
        public const int ENVIADO = 16;
        public int totalArchivos;
        public int progreso;
        public String archivo;
        public String mail;
        public int estado;
    }

    public class Auxiliar
    {
        /// <summary>
        /// Handlers run synchronously on the batch thread, between the steps of each item.
        /// </summary>
        public delegate void ProgresoFirmaEvent(Object sender, ProgresoArg arg);
        /// <summary>
        /// Static, so every Auxiliar instance raises the same event. firmarEnMasa passes null as
        /// sender.
        /// </summary>
        public static event ProgresoFirmaEvent progresoFirma;
        public delegate void ProgresoCorreoEvent(Object sender, ProgresoArg arg);
        /// <summary>
        /// enviarCorreos passes the running Auxiliar instance as sender.
        /// </summary>
        public static event ProgresoCorreoEvent progresoCorreo;
        
        
        /// <summary>
        /// SMTP settings filled by setMailClient and read by the static enviarCorreo.
        /// </summary>
        private static String clientHost;
        private static int clientPort;
        private static String userName;
        private static String userPassword;
        private static String userMail;

        /// <summary>
        /// Folders used by firmarEnMasa. moveFolder is also written to the mail log.
        /// </summary>
        private static String fromFolder;
        private static String toFolder;
        private static String moveFolder;

        private static String NTPServer;

        /// <summary>
        /// The parameter hides the static field, so the value is stored through the class name. A
        /// null argument throws NullReferenceException at Trim before any check runs. Surrounding
        /// spaces are removed before the existence check.
        /// </summary>
        public static void setFromFolder(String fromFolder)
        {
            fromFolder = fromFolder.Trim();
            if (String.IsNullOrEmpty(fromFolder))
                throw new Exception("Debe proporcionar un directorio de origen");
            if (!Directory.Exists(fromFolder))
                throw new Exception("El directorio " + fromFolder + " no existe");
            Auxiliar.fromFolder = fromFolder;
        }

        public static void setToFolder(String toFolder)
        {
            toFolder = toFolder.Trim();
            if (String.IsNullOrEmpty(toFolder))
                throw new Exception("Debe proporcionar un directorio de destino");
            if (!Directory.Exists(toFolder))
                throw new Exception("El directorio " + toFolder + " no existe");
            Auxiliar.toFolder = toFolder;
        }

        public static void setMoveFolder(String moveFolder)
        {
            moveFolder = moveFolder.Trim();
            if (String.IsNullOrEmpty(moveFolder))
                throw new Exception("Debe proporcionar un directorio de movimiento");
            if (!Directory.Exists(moveFolder))
                throw new Exception("El directorio " + moveFolder + " no existe");
            Auxiliar.moveFolder = moveFolder;
        }

        /// <summary>
        /// After storing the name it contacts the server once and discards the time. An unreachable
        /// server therefore fails here as an exception, but the name has already been stored.
        /// </summary>
        public static void setNTPServer(String NTPServer)
        {
            NTPServer = NTPServer.Trim();
            if (String.IsNullOrEmpty(NTPServer))
                throw new Exception("Debe proporcionar un servidor NTPServer");
            Auxiliar.NTPServer = NTPServer;
            getTime(Auxiliar.NTPServer);
        }

        /// <summary>
        /// No checks are made here. Values are kept as given and used by enviarCorreo when each
        /// message is sent.
        /// </summary>
        public static void setMailClient(String clientHost, int clientPort, String userName, String userPassword, String userMail)
        {
            Auxiliar.clientHost = clientHost;
            Auxiliar.clientPort = clientPort;
            Auxiliar.userName = userName;
            Auxiliar.userPassword = userPassword;
            Auxiliar.userMail = userMail;
        }

        /// <summary>
        /// Builds a fresh SNTPClient on every call, with 5000 as its second argument.
        /// </summary>
        public static DateTime getTime(String NTPServer)
        {
            InternetTime.SNTPClient r = new InternetTime.SNTPClient(NTPServer, 5000, true);
            return r.getTiempoActual(false);
        }

        /// <summary>
        /// Signs each top-level file of fromFolder into toFolder and returns false if any file
        /// failed. A failure on one file is logged under its Archivo element, and the loop goes on
        /// to the next file. The folder checks below run after the NTP start time has been read.
        /// Equal paths are caught only when the strings match exactly.
        /// </summary>
        public bool firmarEnMasa(System.Security.Cryptography.X509Certificates.X509Certificate2 certificado, bool firmarPdf, bool firmarXML, bool moverOriginales)
        {
            bool estado = true;
            String nombreArchivo;
            String nombreArchivoDestino;
            String extencion;
            XComment comentario = new XComment("Testimonio del proceso de firmado en masa");
            XDeclaration documentoDeclaracion = new XDeclaration("1.0", "utf-8", "yes");
            XElement proceso = new XElement("Proceso");
            int totalArchivos = 0;
            int archivosProcesados = 0;
            proceso.Add(new XElement("NTP_Server", NTPServer));
            proceso.Add(new XElement("origen", fromFolder));
            proceso.Add(new XElement("destino", toFolder));
            proceso.Add(new XElement("movidos", moveFolder));
            proceso.Add(new XElement("certificado", certificado.ToString()));
            proceso.Add(new XElement("firmar_pdf_nativo", firmarPdf));
            proceso.Add(new XElement("firmar_xml_signature", firmarXML));
            proceso.Add(new XElement("mover_originales", moverOriginales));

            // This one client supplies both the start and the end time of the batch.
            InternetTime.SNTPClient r = new InternetTime.SNTPClient(NTPServer, 5000, true);
            proceso.Add(new XElement("inicio_del_proceso", r.getTiempoActual(false).ToString()));
            CMS firma;
            XElement archivos = new XElement("Archivos");

            if (String.IsNullOrEmpty(fromFolder))
                throw new Exception("Debe proporcionar un directorio de origen");
            if (!Directory.Exists(fromFolder))
                throw new Exception("El directorio " + fromFolder + " no existe");
            if (String.IsNullOrEmpty(toFolder))
                throw new Exception("Debe proporcionar un directorio de destino");
            if (!Directory.Exists(toFolder))
                throw new Exception("El directorio " + toFolder + " no existe");
            if (toFolder == fromFolder)
                throw new Exception("Los directorios de origen y destino deben ser diferentes");

            if (moverOriginales)
            {
                if (String.IsNullOrEmpty(moveFolder))
                    throw new Exception("Debe proporcionar un directorio de movimiento");
                if (!Directory.Exists(moveFolder))
                    throw new Exception("El directorio " + moveFolder + " no existe");
                if (fromFolder == moveFolder)
                    throw new Exception("Los directorios de origen y movimiento deben ser diferentes");
                if (toFolder == moveFolder)
                    throw new Exception("Los directorios de destino y movimiento deben ser diferentes");
            }

            if (String.IsNullOrEmpty(NTPServer))
                throw new Exception("Debe proporcionar un servidor NTPServer");

            // Only files directly in fromFolder are taken; subdirectories are not searched.
            String[] documentos = Directory.GetFiles(fromFolder);
            totalArchivos = documentos.Length;
            foreach (String documento in documentos)
            {
                XElement archivo = new XElement("Archivo");
                try
                {
                    ProgresoArg prog = new ProgresoArg();
                    prog.totalArchivos = totalArchivos;
                    prog.archivo = documento;
                    prog.estado = ProgresoArg.FIRMANDO;
                    // Percentage of files finished before this one. With 3 files the second file
                    // starts at (int)(1/3*100) = 33.
                    if (totalArchivos > 0)
                        prog.progreso = (int)((float)archivosProcesados / totalArchivos * 100);
                    else
                        prog.progreso = 100;
                    if (progresoFirma != null)
                        progresoFirma(null, prog);
                    nombreArchivo = Path.GetFileName(documento);
                    archivo.Add(new XElement("nombre", nombreArchivo));
                    firma = new CMS(documento);
                    extencion = Path.GetExtension(documento);
                    // Path.GetExtension returns an empty string for a name without an extension,
                    // which sends it to the branch that appends .p7z.
                    if (extencion != null && !string.IsNullOrEmpty(extencion))
                    {
                        nombreArchivoDestino = nombreArchivo;
                        extencion = extencion.Trim();
                        // Lowercasing lets "INFORME.PDF" match ".pdf" and be signed as a PDF under
                        // its own name.
                        extencion = extencion.ToLower();
                        archivo.Add(new XElement("extencion_detectada", extencion));
                        if (firmarPdf && extencion == ".pdf")
                        {
                            firma.firmarPdf(certificado, toFolder + "\\" + nombreArchivoDestino, "http://tsa.firmas-servicio.example/", null, null);
                            archivo.Add(new XElement("firmado", "si"));
                        }
                        else
                        {
                            // Non-PDF files, and PDFs when firmarPdf is false, get a detached
                            // name. For example, notas.txt becomes notas.txt.p7z in toFolder.
                            nombreArchivoDestino = nombreArchivo + ".p7z";
                            firma.firmar(certificado, toFolder + "\\" + nombreArchivoDestino, "http://tsa.firmas-servicio.example/", null, null);
                            archivo.Add(new XElement("firmado", "si"));
                        }
                    }
                    else
                    {
                        archivo.Add(new XElement("extencion_detectada", "sin extencion"));
                        nombreArchivoDestino = nombreArchivo + ".p7z";
                        firma.firmar(certificado, toFolder + "\\" + nombreArchivoDestino, "http://tsa.firmas-servicio.example/", null, null);
                        archivo.Add(new XElement("firmado", "si"));
                    }
                    // The original is moved or deleted only after signing returned without
                    // throwing. A file that fails keeps its original in fromFolder.
                    if (moverOriginales)
                    {
                        // File.Move throws if a file with the same name already exists in
                        // moveFolder. That exception is caught below and logged as this file's
                        // error.
                        File.Move(documento, moveFolder + "\\" + nombreArchivo);
                        archivo.Add(new XElement("movido_original", "si"));
                    }
                    else
                    {
                        File.Delete(documento);
                        archivo.Add(new XElement("borrado_original", "si"));
                    }

                    archivosProcesados++;
                    prog = new ProgresoArg();
                    prog.totalArchivos = totalArchivos;
                    prog.archivo = documento;
                    prog.estado = ProgresoArg.FIRMADO;
                    if (totalArchivos > 0)
                        prog.progreso = (int)((float)archivosProcesados / totalArchivos * 100);
                    else
                        prog.progreso = 100;
                    if (progresoFirma != null)
                        progresoFirma(null, prog);
                }
                catch (Exception error)
                {
                    estado = false;
                    archivo.Add(new XElement("error", error.Message));
                    // Failed files also count as processed, so the final percentage still reaches
                    // 100 when errors occur.
                    archivosProcesados++;

                    ProgresoArg prog = new ProgresoArg();
                    prog.totalArchivos = totalArchivos;
                    prog.archivo = documento;
                    prog.estado = ProgresoArg.ERROR;
                    if (totalArchivos > 0)
                        prog.progreso = (int)((float)archivosProcesados / totalArchivos * 100);
                    else
                        prog.progreso = 100;
                    if (progresoFirma != null)
                        progresoFirma(null, prog);
                }
                archivos.Add(archivo);
            }
            proceso.Add(archivos);
            // The end time also names the log file.
            DateTime momento = r.getTiempoActual(true);
            proceso.Add(new XElement("fin_del_proceso", momento.ToString()));

            XDocument documentoXML = new XDocument(documentoDeclaracion, comentario, proceso);
            // The log name joins year, month, day, hour, minute and second with underscores,
            // without zero padding. It is written into toFolder.
            documentoXML.Save(toFolder + "\\log_firma_" + momento.Year.ToString() + "_" + momento.Month.ToString() + "_" + momento.Day.ToString() + "_" + momento.Hour.ToString() + "_" + momento.Minute.ToString() + "_" + momento.Second.ToString() + ".xml");
            return estado;
        }

        /// <summary>
        /// Sends one message per CSV line. Column 0 is the recipient and column 1 is an attachment
        /// name inside carpetaAdjuntos. Optional columns 2 and 3 override the subject and body, and
        /// an empty column falls back to the defaults. For example, "addr;doc.pdf;;Hola" uses the
        /// default subject and the body "Hola". The certificate is only recorded in the log.
        /// </summary>
        public void enviarCorreos(System.Security.Cryptography.X509Certificates.X509Certificate2 certificado, StreamReader archivoCSV, String separador, String carpetaAdjuntos, String asunto, String cuerpo)
        {
            String registro;
            String[] registroPartes;
            String correoDestino;
            String archivoAdjuntoPath;
            String aAsunto;
            String aCuerpo;
            int totalCorreos = 0;
            int correosEnviados = 0;
            XComment comentario = new XComment("Testimonio del proceso de enviado de correo en masa");
            XDeclaration documentoDeclaracion = new XDeclaration("1.0", "utf-8", "yes");
            XElement proceso = new XElement("Proceso");
            proceso.Add(new XElement("NTP_Server", NTPServer));
            proceso.Add(new XElement("adjuntos", carpetaAdjuntos));
            proceso.Add(new XElement("separador", separador));
            proceso.Add(new XElement("movidos", moveFolder));
            proceso.Add(new XElement("certificado", certificado.ToString()));
            proceso.Add(new XElement("asunto", asunto));
            proceso.Add(new XElement("cuerpo", cuerpo));
            DateTime inicio = getTime(NTPServer);
            proceso.Add(new XElement("inicio_del_proceso", inicio.ToString()));

            XElement correos = new XElement("Correos");

            if (archivoCSV == null)
                throw new Exception("Debe proporcionar un directorio de origen");

            if (String.IsNullOrEmpty(carpetaAdjuntos))
                throw new Exception("Debe proporcionar un directorio de archivos anjuntos");
            if (!Directory.Exists(carpetaAdjuntos))
                throw new Exception("El directorio " + carpetaAdjuntos + " no existe");

            if (String.IsNullOrEmpty(separador))
                throw new Exception("Debe seleccionar un separador csv de un caracter");
            if (separador.Length != 1)
                throw new Exception("Debe seleccionar un separador csv de un caracter");

            int registros = 0;
            // First pass only counts lines, blank ones included, to give totalCorreos for the
            // progress percentages.
            archivoCSV.BaseStream.Seek(0, SeekOrigin.Begin);
            while (true)
            {
                registro = archivoCSV.ReadLine();
                if (registro == null)
                    break;
                totalCorreos++;
            }

            archivoCSV.BaseStream.Seek(0, SeekOrigin.Begin);
            // StreamReader keeps its own buffer. Without discarding it after the seek, the second
            // pass would keep reading buffered text instead of restarting at the beginning of the
            // stream.
            archivoCSV.DiscardBufferedData();
            while (true)
            {
                XElement correo = new XElement("Correo");
                ProgresoArg prog;
                correoDestino = null;
                archivoAdjuntoPath = null;
                try
                {
                    // Reading is inside the try block, so break still runs the finally block. The
                    // loop then ends without adding an empty Correo element.
                    registro = archivoCSV.ReadLine();
                    if (registro == null)
                        break;
                    // After rewinding, a byte-order mark can come back as a U+FEFF character at
                    // the start of the first line. Trimming it keeps the first address clean.
                    if (registros == 0) registro = registro.TrimStart('\uFEFF');
                    // Fields are split on every occurrence of the separator, so the subject or
                    // body cannot contain that character. A blank line gives one field and is
                    // logged as an error.
                    registroPartes = registro.Split(new char[] { separador[0] });
                    if (registroPartes.Length < 2)
                        throw new Exception("Error en el registro " + (registros + 1) + ", deber tener al menos dos columnas");
                    correoDestino = registroPartes[0];
                    archivoAdjuntoPath = carpetaAdjuntos + "\\" + registroPartes[1];
                    // Falls back to the names firmarEnMasa produces. If doc.pdf is missing,
                    // doc.pdf.p7s is tried first, then doc.pdf.p7z.
                    if (!File.Exists(archivoAdjuntoPath))
                    {
                        if (File.Exists(archivoAdjuntoPath + ".p7s"))
                        {
                            archivoAdjuntoPath = archivoAdjuntoPath + ".p7s";
                        }
                        else if (File.Exists(archivoAdjuntoPath + ".p7z"))
                        {
                            archivoAdjuntoPath = archivoAdjuntoPath + ".p7z";
                        }
                        else
                        {
                            throw new Exception("Error en el registro " + (registros + 1) + ", no existe el adjunto");
                        }
                    }
                    if (registroPartes.Length > 2 && !string.IsNullOrEmpty(registroPartes[2]))
                        aAsunto = registroPartes[2];
                    else
                        aAsunto = asunto;
                    if (registroPartes.Length > 3 && !string.IsNullOrEmpty(registroPartes[3]))
                        aCuerpo = registroPartes[3];
                    else
                        aCuerpo = cuerpo;

                    correo.Add(new XElement("mail", correoDestino));
                    correo.Add(new XElement("adjunto", archivoAdjuntoPath));
                    prog = new ProgresoArg();
                    prog.totalArchivos = totalCorreos;
                    prog.mail = correoDestino;
                    prog.archivo = archivoAdjuntoPath;
                    prog.estado = ProgresoArg.ENVIANDO;
                    if (totalCorreos > 0)
                        prog.progreso = (int)((float)correosEnviados / totalCorreos * 100);
                    else
                        prog.progreso = 100;
                    if (progresoCorreo != null)
                        progresoCorreo(this, prog);
                    enviarCorreo(correoDestino, aAsunto, aCuerpo, archivoAdjuntoPath);
                    correo.Add(new XElement("enviado", "si"));
                    // Counted only after a successful send. A failed record does not advance
                    // progreso, so the last percentage can stay below 100.
                    correosEnviados++;
                    prog = new ProgresoArg();
                    prog.totalArchivos = totalCorreos;
                    prog.mail = correoDestino;
                    prog.archivo = archivoAdjuntoPath;
                    prog.estado = ProgresoArg.ENVIADO;
                    if (totalCorreos > 0)
                        prog.progreso = (int)((float)correosEnviados / totalCorreos * 100);
                    else
                        prog.progreso = 100;
                    if (progresoCorreo != null)
                        progresoCorreo(this, prog);
                }
                catch (Exception e)
                {
                    // Any failure, whether a bad record, a missing attachment, an invalid address
                    // or an SMTP error, is logged here and the loop goes on to the next line.
                    correo.Add(new XElement("enviado", "no"));
                    correo.Add(new XElement("error", e.Message));
                    prog = new ProgresoArg();
                    prog.totalArchivos = totalCorreos;
                    prog.mail = correoDestino;
                    prog.archivo = archivoAdjuntoPath;
                    prog.estado = ProgresoArg.ERROR;
                    if (totalCorreos > 0)
                        prog.progreso = (int)((float)correosEnviados / totalCorreos * 100);
                    else
                        prog.progreso = 100;
                    if (progresoCorreo != null)
                        progresoCorreo(this, prog);
                }
                finally
                {
                    // registros counts every line read, failed ones included. It numbers the
                    // records in error messages and marks the first line for the byte-order-mark
                    // trim.
                    registros++;
                }
                correos.Add(correo);
            }
            proceso.Add(correos);
            // The end time is reused for the log name, using the same unpadded pattern as the
            // signing log. The log is saved into carpetaAdjuntos.
            inicio = getTime(NTPServer);
            proceso.Add(new XElement("fin_del_proceso", inicio.ToString()));

            XDocument documentoXML = new XDocument(documentoDeclaracion, comentario, proceso);
            documentoXML.Save(carpetaAdjuntos + "\\log_correo_" + inicio.Year.ToString() + "_" + inicio.Month.ToString() + "_" + inicio.Day.ToString() + "_" + inicio.Hour.ToString() + "_" + inicio.Minute.ToString() + "_" + inicio.Second.ToString() + ".xml");
        }

        /// <summary>
        /// Uses the static settings from setMailClient, so that method must have been called first.
        /// The sender address is also used as its display name. Invalid recipient addresses make
        /// MailAddressCollection.Add throw before anything is sent.
        /// </summary>
        public static void enviarCorreo(String toMail, String subjectMail, String bodyMail, String attachmentPath)
        {
            MailMessage mm = new MailMessage();
            mm.To.Add(toMail);
            mm.From = new MailAddress(userMail, userMail, System.Text.Encoding.UTF8);
            mm.Subject = subjectMail;
            mm.SubjectEncoding = System.Text.Encoding.UTF8;
            mm.Body = bodyMail;
            mm.BodyEncoding = System.Text.Encoding.UTF8;
            mm.IsBodyHtml = false;

            if (attachmentPath != null)
            {
                Attachment attachment = new Attachment(attachmentPath);
                System.Net.Mime.ContentDisposition disposition = attachment.ContentDisposition;
                // Copies the file's creation, write and access times into the attachment's
                // Content-Disposition header.
                disposition.CreationDate = System.IO.File.GetCreationTime(attachmentPath);
                disposition.ModificationDate = System.IO.File.GetLastWriteTime(attachmentPath);
                disposition.ReadDate = System.IO.File.GetLastAccessTime(attachmentPath);
                mm.Attachments.Add(attachment);
            }

            SmtpClient smtpClient = new SmtpClient();
            smtpClient.Credentials = new NetworkCredential(userName, userPassword);
            smtpClient.Port = clientPort;
            smtpClient.Host = clientHost;
            smtpClient.EnableSsl = true;
            // Disposing the message also disposes its attachments, which releases the open
            // attachment file once the send returns or throws.
            using (smtpClient) using (mm) smtpClient.Send(mm);
        }
    }
}
