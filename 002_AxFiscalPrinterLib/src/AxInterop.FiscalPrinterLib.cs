/*
 * Turns the printer control's COM event callbacks into .NET events on an AxDALRALOR host. The COM
 * side calls a method of AxDALRALOREventMulticaster, which packs that callback's arguments into one
 * of the small event classes below and hands it to the matching RaiseOn method of the parent it
 * was built with. It passes that parent as sender. Callbacks with no arguments use a plain
 * EventArgs instead of a data class. The multicaster keeps no state but the parent reference, so a
 * null parent makes every callback throw NullReferenceException.
 */
using System;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.Permissions;
using System.Windows.Forms;

namespace AxFiscalPrinterLib
{
    /// <summary>
    /// One delegate per event that carries data; sender is the AxDALRALOR instance the multicaster
    /// passes, and e holds the callback's values.
    /// </summary>
    public delegate void _FiscalEvents_ImpresoraNoRespondeEventHandler(object sender, _FiscalEvents_ImpresoraNoRespondeEvent e);
    public delegate void _FiscalEvents_EventoImpresoraEventHandler(object sender, _FiscalEvents_EventoImpresoraEvent e);
    public delegate void _FiscalEvents_EventoFiscalEventHandler(object sender, _FiscalEvents_EventoFiscalEvent e);
    public delegate void _FiscalEvents_ErrorImpresoraEventHandler(object sender, _FiscalEvents_ErrorImpresoraEvent e);
    public delegate void _FiscalEvents_EventoCajonEventHandler(object sender, _FiscalEvents_EventoCajonEvent e);
    public delegate void _FiscalEvents_ErrorFiscalEventHandler(object sender, _FiscalEvents_ErrorFiscalEvent e);
    public delegate void _FiscalEvents_ProgresoDeteccionEventHandler(object sender, _FiscalEvents_ProgresoDeteccionEvent e);

    /// <summary>
    /// Event data classes store each callback argument unchanged in a public field rather than a
    /// property, so handlers read it directly, as in e.flags.
    /// </summary>
    public class _FiscalEvents_ImpresoraNoRespondeEvent
    {
        public int cantidadReintentos;
        public _FiscalEvents_ImpresoraNoRespondeEvent(int cantidadReintentos)
        {
            this.cantidadReintentos = cantidadReintentos;
        }
    }

    public class _FiscalEvents_EventoImpresoraEvent
    {
        public int flags;
        public _FiscalEvents_EventoImpresoraEvent(int flags)
        {
            this.flags = flags;
        }
    }

    public class _FiscalEvents_EventoFiscalEvent
    {
        public int flags;
        public _FiscalEvents_EventoFiscalEvent(int flags)
        {
            this.flags = flags;
        }
    }

    public class _FiscalEvents_ErrorImpresoraEvent
    {
        public int flags;
        public _FiscalEvents_ErrorImpresoraEvent(int flags)
        {
            this.flags = flags;
        }
    }

    public class _FiscalEvents_EventoCajonEvent
    {
        public int opened;
        public _FiscalEvents_EventoCajonEvent(int opened)
        {
            this.opened = opened;
        }
    }

    public class _FiscalEvents_ErrorFiscalEvent
    {
        public int flags;
        public _FiscalEvents_ErrorFiscalEvent(int flags)
        {
            this.flags = flags;
        }
    }

    /// <summary>
    /// Holds the port and speed values of one detection callback, stored in the order the callback
    /// supplies them.
    /// </summary>
    public class _FiscalEvents_ProgresoDeteccionEvent
    {
        public int puerto;
        public int velocidad;
        public _FiscalEvents_ProgresoDeteccionEvent(int puerto, int velocidad)
        {
            this.puerto = puerto;
            this.velocidad = velocidad;
        }
    }

    /// <summary>
    /// ClassInterfaceType.None stops a class interface from being exposed for this type, so COM
    /// reaches it only through the _FiscalEvents interface it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxDALRALOREventMulticaster : FiscalPrinterLib._FiscalEvents
    {
        /// <summary>
        /// Owner whose RaiseOn methods receive every event; set once in the constructor and never
        /// replaced afterwards.
        /// </summary>
        private AxDALRALOR parent;
        public AxDALRALOREventMulticaster(AxDALRALOR parent)
        {
            this.parent = parent;
        }
        /// <summary>
        /// Each callback builds a new event object on every call, so handlers never share one
        /// instance across separate notifications.
        /// </summary>
        public virtual void ImpresoraNoResponde(int cantidadReintentos)
        {
            _FiscalEvents_ImpresoraNoRespondeEvent e = new _FiscalEvents_ImpresoraNoRespondeEvent(cantidadReintentos);
            parent.RaiseOnImpresoraNoResponde(parent, e);
        }
        public virtual void EventoImpresora(int flags)
        {
            _FiscalEvents_EventoImpresoraEvent e = new _FiscalEvents_EventoImpresoraEvent(flags);
            parent.RaiseOnEventoImpresora(parent, e);
        }
        public virtual void EventoFiscal(int flags)
        {
            _FiscalEvents_EventoFiscalEvent e = new _FiscalEvents_EventoFiscalEvent(flags);
            parent.RaiseOnEventoFiscal(parent, e);
        }
        public virtual void ErrorImpresora(int flags)
        {
            _FiscalEvents_ErrorImpresoraEvent e = new _FiscalEvents_ErrorImpresoraEvent(flags);
            parent.RaiseOnErrorImpresora(parent, e);
        }
        public virtual void EventoCajon(int opened)
        {
            _FiscalEvents_EventoCajonEvent e = new _FiscalEvents_EventoCajonEvent(opened);
            parent.RaiseOnEventoCajon(parent, e);
        }
        public virtual void ErrorFiscal(int flags)
        {
            _FiscalEvents_ErrorFiscalEvent e = new _FiscalEvents_ErrorFiscalEvent(flags);
            parent.RaiseOnErrorFiscal(parent, e);
        }
        /// <summary>
        /// ImpresoraOcupada, FaltaPapel and ImpresoraOK have no arguments to forward, so each
        /// passes a new EventArgs to its RaiseOn method.
        /// </summary>
        public virtual void ImpresoraOcupada()
        {
            EventArgs e = new EventArgs();
            parent.RaiseOnImpresoraOcupada(parent, e);
        }
        public virtual void FaltaPapel()
        {
            EventArgs e = new EventArgs();
            parent.RaiseOnFaltaPapel(parent, e);
        }
        /// <summary>
        /// Both ints pass through unchanged and in the same order, puerto then velocidad, into the
        /// event object's fields.
        /// </summary>
        public virtual void ProgresoDeteccion(int puerto, int velocidad)
        {
            _FiscalEvents_ProgresoDeteccionEvent e = new _FiscalEvents_ProgresoDeteccionEvent(puerto, velocidad);
            parent.RaiseOnProgresoDeteccion(parent, e);
        }
        public virtual void ImpresoraOK()
        {
            EventArgs e = new EventArgs();
            parent.RaiseOnImpresoraOK(parent, e);
        }
    }
}
