/*
 * Holds the progress of a long operation as a fixed total and a running count that procesar adds
 * to.
 */
using System;

namespace TorbeZa
{
    public class CMSProgressEvent : EventArgs
    {
        public long total;
        public long procesado;

        public CMSProgressEvent(long total)
        {
            this.total = total;
        }

        public void procesar(long cantidad)
        {
            procesado += cantidad;
        }
    }
}
