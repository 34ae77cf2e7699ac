using System;
using System.Diagnostics;
using System.Net.Sockets;

namespace InternetTime
{
    // Cliente SNTP (RFC 4330) por UDP puerto 123: da la hora del servidor en hora local.
    public class SNTPClient
    {
        private String servidor;
        private int timeout;
        private DateTime tiempoServidor;
        private Stopwatch transcurrido;

        // consultar: consultar ya el servidor; timeout en milisegundos.
        public SNTPClient(String servidor, int timeout, bool consultar)
        {
            this.servidor = servidor;
            this.timeout = timeout;
            if (consultar)
                consultarServidor();
        }

        // actualizar: volver a consultar el servidor; si no, la hora de la última consulta más lo transcurrido desde ella.
        public DateTime getTiempoActual(bool actualizar)
        {
            if (actualizar || transcurrido == null)
                consultarServidor();
            return tiempoServidor.Add(transcurrido.Elapsed).ToLocalTime();
        }

        private void consultarServidor()
        {
            byte[] paquete = new byte[48];
            paquete[0] = 0x1B; // LI 0, versión 3, modo cliente
            using (UdpClient udp = new UdpClient())
            {
                udp.Client.ReceiveTimeout = timeout;
                udp.Client.SendTimeout = timeout;
                udp.Connect(servidor, 123);
                udp.Send(paquete, paquete.Length);
                System.Net.IPEndPoint remoto = null;
                paquete = udp.Receive(ref remoto);
            }
            // Transmit Timestamp: segundos y fracción desde 1900-01-01 UTC
            ulong segundos = ((ulong)paquete[40] << 24) | ((ulong)paquete[41] << 16) | ((ulong)paquete[42] << 8) | paquete[43];
            ulong fraccion = ((ulong)paquete[44] << 24) | ((ulong)paquete[45] << 16) | ((ulong)paquete[46] << 8) | paquete[47];
            transcurrido = Stopwatch.StartNew();
            tiempoServidor = new DateTime(1900, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddTicks((long)segundos * TimeSpan.TicksPerSecond + (long)((fraccion * TimeSpan.TicksPerSecond) >> 32));
        }
    }
}
