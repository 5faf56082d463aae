/*
 * Wraps a COM fiscal-printer control in a Windows Forms AxHost so the printer can sit on a form
 * and be driven from .NET code. AxHost creates the COM object from the CLSID, then
 * AttachInterfaces casts it to FiscalPrinterLib.IFiscal and stores it in ocx. Every forwarding
 * property and method checks ocx, throws InvalidActiveXStateException while it is null, and
 * otherwise passes the call to IFiscal. Methods with optional COM parameters come in pairs: a
 * short overload fills the omitted slots with Missing.Value and calls IFiscal through reflection,
 * and a long overload calls IFiscal directly and hands back its out values. CreateSink subscribes
 * a multicaster to the control's _FiscalEvents connection point, DetachSink disconnects it, and
 * the internal RaiseOn methods fire this class's public events.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Reflection;
using System.Windows.Forms;
using System.Windows.Forms.Design;


namespace AxFiscalPrinterLib {
    /// <summary>
    /// ImpresoraNoResponde is the event the Forms designer wires up by default. The CLSID attribute
    /// names the COM class and matches the string passed to the base constructor.
    /// DesignTimeVisible(true) lets the control appear in the designer.
    /// </summary>
    [DefaultEvent("ImpresoraNoResponde")]
    [System.Windows.Forms.AxHost.ClsidAttribute("{9c5c9461-5789-11da-8cfb-0000e856bc17}")]
    [DesignTimeVisible(true)]
    public class AxDALRALOR : System.Windows.Forms.AxHost
    {
        /// <summary>
        /// Typed reference to the hosted control, assigned only in AttachInterfaces. It is null
        /// before that, and it stays null if the cast there fails. Every property and method guard
        /// tests this field, so while it is null the whole public surface throws
        /// InvalidActiveXStateException.
        /// </summary>
        private FiscalPrinterLib.IFiscal ocx = null;
        /// <summary>
        /// Handle for the event subscription made in CreateSink; DetachSink calls Disconnect on it.
        /// If CreateSink failed before assigning it, it stays null and the exception DetachSink
        /// then hits is discarded.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie = null;
        /// <summary>
        /// Sink object registered with the control's _FiscalEvents connection point. It is built
        /// with a reference to this control. Holding it in a field keeps it reachable for as long
        /// as the subscription lasts.
        /// </summary>
        private AxDALRALOREventMulticaster eventMulticaster = null;
        
        /// <summary>
        /// Hands the CLSID to AxHost, which creates the COM object from it. Nothing here touches
        /// ocx, so every member stays unusable until AxHost has created the control and called
        /// AttachInterfaces.
        /// </summary>
        public AxDALRALOR() : base("9c5c9461-5789-11da-8cfb-0000e856bc17") {}

        
        /// <summary>
        /// Read-write int at DispId 1, forwarded to IFiscal.Puerto.
        /// DesignerSerializationVisibility.Hidden stops the Forms designer from writing its value
        /// into generated code, so it has to be assigned at run time once the control exists. Every
        /// property in this class carries the same attribute.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1)]
        public virtual int Puerto {

            // Each access crosses into the COM control; the wrapper keeps no cached copy, so two
            // reads can differ if the control's state changes between them.
            get {
                if (this.ocx == null)
                {
                    // Gives a descriptive InvalidActiveXStateException tagged PropertyGet instead
                    // of a NullReferenceException when the control is not attached yet. The setter
                    // below does the same, tagged PropertySet.
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Puerto", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Puerto;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Puerto", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The value reaches the control with no range or validity check in this wrapper. A
                // failure HRESULT from the control comes back to the caller as an interop
                // exception.
                this.ocx.Puerto = value;
            }
        }
        
        /// <summary>
        /// Read-write bool at DispId 2, passed to and from the control unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(2)]
        public virtual bool DescripcionesLargas {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DescripcionesLargas", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DescripcionesLargas;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DescripcionesLargas", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DescripcionesLargas = value;
            }
        }
        
        /// <summary>
        /// Read-write FiscalPrinterLib.ModelosDeImpresoras value at DispId 3. The wrapper stores
        /// nothing itself, so each read asks the control afresh and each write goes straight to it.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(3)]
        public virtual FiscalPrinterLib.ModelosDeImpresoras Modelo {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Modelo", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Modelo;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Modelo", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Modelo = value;
            }
        }
        
        /// <summary>
        /// Read-write bool at DispId 7. The getter and setter each make a separate call into the
        /// COM control on every access.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(7)]
        public virtual bool UsarASCII {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UsarASCII", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UsarASCII;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UsarASCII", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.UsarASCII = value;
            }
        }
        
        /// <summary>
        /// Read-write bool kIVA at DispId 11, forwarded unchanged in both directions.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(11)]
        public virtual bool kIVA {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("kIVA", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.kIVA;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("kIVA", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.kIVA = value;
            }
        }
        
        /// <summary>
        /// Read-write bool at DispId 18, forwarded to the control with no local state.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(18)]
        public virtual bool UsarDisplay {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UsarDisplay", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UsarDisplay;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UsarDisplay", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.UsarDisplay = value;
            }
        }
        
        /// <summary>
        /// Read-only bool at DispId 21. Only a getter is declared, so code using this wrapper can
        /// read the flag but cannot assign it.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(21)]
        public virtual bool HuboFaltaPapel {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HuboFaltaPapel", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HuboFaltaPapel;
            }
        }
        
        /// <summary>
        /// Read-only bool at DispId 22. It is read from the control on each access, so consecutive
        /// reads reflect whatever the control reports at that moment.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(22)]
        public virtual bool HuboErrorMecanico {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HuboErrorMecanico", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HuboErrorMecanico;
            }
        }
        
        /// <summary>
        /// Read-only bool at DispId 23, with the same per-access read as the other status flags.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(23)]
        public virtual bool HuboErrorFiscal {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HuboErrorFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HuboErrorFiscal;
            }
        }
        
        /// <summary>
        /// Read-write bool at DispId 24. Because of the Hidden attribute, it must be set in code
        /// and not through the property grid.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(24)]
        public virtual bool EventosIndividuales {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EventosIndividuales", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.EventosIndividuales;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EventosIndividuales", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.EventosIndividuales = value;
            }
        }
        
        /// <summary>
        /// Read-only bool at DispId 25. The separate EventoCajon event is raised through
        /// RaiseOnEventoCajon and is independent of reading this property.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(25)]
        public virtual bool CajonAbierto {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CajonAbierto", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CajonAbierto;
            }
        }
        
        /// <summary>
        /// Read-write bool at DispId 26, forwarded unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(26)]
        public virtual bool PrecioBase {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrecioBase", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrecioBase;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrecioBase", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PrecioBase = value;
            }
        }
        
        /// <summary>
        /// Read-write bool at DispId 27, forwarded unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(27)]
        public virtual bool ImpuestoInternoFijo {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImpuestoInternoFijo", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ImpuestoInternoFijo;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImpuestoInternoFijo", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ImpuestoInternoFijo = value;
            }
        }
        
        /// <summary>
        /// Read-write DateTime at DispId 55. Interop marshals DateTime as an OLE date in both
        /// directions. The full value, time of day included, is passed to the setter.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(55)]
        public virtual System.DateTime FechaHoraFiscal {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FechaHoraFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FechaHoraFiscal;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FechaHoraFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FechaHoraFiscal = value;
            }
        }
        
        /// <summary>
        /// Read-only int at DispId 62, read from the control each time.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(62)]
        public virtual int UltimoDocumentoFiscalBC {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UltimoDocumentoFiscalBC", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UltimoDocumentoFiscalBC;
            }
        }
        
        /// <summary>
        /// Read-only int at DispId 63, the A counterpart of UltimoDocumentoFiscalBC above.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(63)]
        public virtual int UltimoDocumentoFiscalA {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UltimoDocumentoFiscalA", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UltimoDocumentoFiscalA;
            }
        }
        
        /// <summary>
        /// Read-only int at DispId 65. The wrapper only reads it and never resets it.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(65)]
        public virtual int ContadorImpresoraOcupada {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ContadorImpresoraOcupada", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ContadorImpresoraOcupada;
            }
        }
        
        /// <summary>
        /// Read-only int at DispId 82. DescripcionEstadoControlador below returns the matching text
        /// from the control; both are read in separate calls.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(82)]
        public virtual int EstadoControlador {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EstadoControlador", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.EstadoControlador;
            }
        }
        
        /// <summary>
        /// Read-only string at DispId 83. It is a separate COM call from EstadoControlador, so the
        /// pair is not read atomically.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(83)]
        public virtual string DescripcionEstadoControlador {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DescripcionEstadoControlador", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DescripcionEstadoControlador;
            }
        }
        
        /// <summary>
        /// Read-write int at DispId 84. The setter does no range check; whatever int is given is
        /// passed on.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(84)]
        public virtual int Baudios {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Baudios", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Baudios;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Baudios", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Baudios = value;
            }
        }
        
        /// <summary>
        /// Read-write bool at DispId 94, forwarded unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(94)]
        public virtual bool ImpuestoInternoPorMonto {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImpuestoInternoPorMonto", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ImpuestoInternoPorMonto;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImpuestoInternoPorMonto", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ImpuestoInternoPorMonto = value;
            }
        }
        
        /// <summary>
        /// Read-write bool at DispId 96, forwarded unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(96)]
        public virtual bool ReintentoConstante {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReintentoConstante", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ReintentoConstante;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReintentoConstante", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ReintentoConstante = value;
            }
        }
        
        /// <summary>
        /// Read-write bool at DispId 98, forwarded unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(98)]
        public virtual bool ModoStatPrn {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ModoStatPrn", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ModoStatPrn;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ModoStatPrn", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ModoStatPrn = value;
            }
        }
        
        /// <summary>
        /// Read-only bool at DispId 99. There is no setter, so it can only be observed here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(99)]
        public virtual bool HuboStatPrn {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HuboStatPrn", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HuboStatPrn;
            }
        }
        
        /// <summary>
        /// Read-write FiscalPrinterLib.TiposDeTransporte value at DispId 101. DireccionIP below is
        /// a separate property; this wrapper does not tie the two together.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(101)]
        public virtual FiscalPrinterLib.TiposDeTransporte Transporte {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Transporte", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Transporte;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Transporte", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Transporte = value;
            }
        }
        
        /// <summary>
        /// Read-write string at DispId 102. The text is forwarded as given, with no parsing or
        /// format check in .NET.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(102)]
        public virtual string DireccionIP {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DireccionIP", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DireccionIP;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DireccionIP", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DireccionIP = value;
            }
        }
        
        /// <summary>
        /// Read-only bool at DispId 103, read from the control on each access.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(103)]
        public virtual bool SoportaStatPRN {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SoportaStatPRN", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SoportaStatPRN;
            }
        }
        
        /// <summary>
        /// Read-only string at DispId 104, taken from the control, not from this assembly's
        /// metadata.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(104)]
        public virtual string Version {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Version", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Version;
            }
        }
        
        /// <summary>
        /// Read-write bool at DispId 105, forwarded unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(105)]
        public virtual bool VerificacionCompletaDeErrores {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VerificacionCompletaDeErrores", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.VerificacionCompletaDeErrores;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VerificacionCompletaDeErrores", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.VerificacionCompletaDeErrores = value;
            }
        }
        
        /// <summary>
        /// Read-only FiscalPrinterLib.Documentos value at DispId 106. DescripcionDocumentoEnCurso
        /// below reads the matching text in a separate call.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(106)]
        public virtual FiscalPrinterLib.Documentos DocumentoEnCurso {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DocumentoEnCurso", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DocumentoEnCurso;
            }
        }
        
        /// <summary>
        /// Read-only string at DispId 107. It is fetched independently of DocumentoEnCurso, so the
        /// two can disagree if the control's state changes between the reads.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(107)]
        public virtual string DescripcionDocumentoEnCurso {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DescripcionDocumentoEnCurso", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DescripcionDocumentoEnCurso;
            }
        }
        
        /// <summary>
        /// Read-only bool at DispId 108, read from the control on each access.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(108)]
        public virtual bool UltimoDocumentoFueCancelado {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UltimoDocumentoFueCancelado", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UltimoDocumentoFueCancelado;
            }
        }
        
        /// <summary>
        /// Read-only int at DispId 109, the BC counterpart of UltimaNotaCreditoA.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(109)]
        public virtual int UltimaNotaCreditoBC {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UltimaNotaCreditoBC", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UltimaNotaCreditoBC;
            }
        }
        
        /// <summary>
        /// Read-only int at DispId 110.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(110)]
        public virtual int UltimaNotaCreditoA {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UltimaNotaCreditoA", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UltimaNotaCreditoA;
            }
        }
        
        /// <summary>
        /// Read-only int at DispId 111.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(111)]
        public virtual int UltimoRemito {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UltimoRemito", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UltimoRemito;
            }
        }
        
        /// <summary>
        /// Read-only int at DispId 112.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(112)]
        public virtual int PrimerNumeroDeDocumentoActual {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrimerNumeroDeDocumentoActual", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PrimerNumeroDeDocumentoActual;
            }
        }
        
        /// <summary>
        /// Read-only int at DispId 113.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(113)]
        public virtual int PaginasDeUltimoDocumento {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PaginasDeUltimoDocumento", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PaginasDeUltimoDocumento;
            }
        }
        
        /// <summary>
        /// Read-write int at DispId 126. Negative or zero values are not filtered here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(126)]
        public virtual int Reintentos {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Reintentos", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Reintentos;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Reintentos", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Reintentos = value;
            }
        }
        
        /// <summary>
        /// Read-write int at DispId 127. It is forwarded as a plain int; this wrapper assigns no
        /// unit to it.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(127)]
        public virtual int TiempoDeEspera {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("TiempoDeEspera", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TiempoDeEspera;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("TiempoDeEspera", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TiempoDeEspera = value;
            }
        }
        
        /// <summary>
        /// Read-only string at DispId 130. It is declared as a string, even though its name reads
        /// like a flag.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(130)]
        public virtual string DobleAncho {
            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DobleAncho", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DobleAncho;
            }
        }
        
        /// <summary>
        /// Read-write FiscalPrinterLib.TiposDeResumenIVA value at DispId 133, forwarded unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(133)]
        public virtual FiscalPrinterLib.TiposDeResumenIVA ResumenIVA {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ResumenIVA", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResumenIVA;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ResumenIVA", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResumenIVA = value;
            }
        }
        
        /// <summary>
        /// Read-write int at DispId 136, forwarded with no range check.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(136)]
        public virtual int Interlineado {

            get {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Interlineado", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Interlineado;
            }
            set {
                if (this.ocx == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Interlineado", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Interlineado = value;
            }
        }

        /// <summary>
        /// Short form that omits the third COM argument. A direct call to ocx.ImprimirInfoEnDNFH
        /// needs a value for cantidad, so this form goes through reflection and passes
        /// Missing.Value, which COM interop sends as an omitted optional argument.
        /// </summary>
        public virtual void ImprimirInfoEnDNFH(int iDCampo, string texto) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImprimirInfoEnDNFH", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Slot order follows the IFiscal parameters: 0 is iDCampo, 1 is texto, 2 is the
            // omitted cantidad. The array length must equal the method's parameter count, or
            // Invoke throws TargetParameterCountException.
            object[] paramsArray = new object[3];
            paramsArray[0] = iDCampo;
            paramsArray[1] = texto;
            paramsArray[2] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("ImprimirInfoEnDNFH");
            // Invoke wraps any exception thrown by the COM call in TargetInvocationException,
            // unlike the direct call in the next overload. Callers catching COMException must look
            // at InnerException for calls made through this form.
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// Full form with compile-time binding. cantidad is typed object, so a caller can supply a
        /// value or pass Missing.Value itself, and exceptions arrive unwrapped.
        /// </summary>
        public virtual void ImprimirInfoEnDNFH(int iDCampo, string texto, object cantidad) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImprimirInfoEnDNFH", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImprimirInfoEnDNFH(iDCampo, texto, cantidad);
        }
        
        /// <summary>
        /// Forwards the code string unchanged. Neither its length nor its content is checked in
        /// this wrapper.
        /// </summary>
        public virtual void CambiarCodigoIngresosBrutos(string codigo) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CambiarCodigoIngresosBrutos", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CambiarCodigoIngresosBrutos(codigo);
        }
        
        /// <summary>
        /// Passes the full DateTime, time of day included; nothing here truncates it to a date.
        /// </summary>
        public virtual void CambiarFechaInicioActividades(System.DateTime fecha) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CambiarFechaInicioActividades", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CambiarFechaInicioActividades(fecha);
        }
        
        /// <summary>
        /// Returns the control's own answer.
        /// </summary>
        public virtual bool VerificarModelo() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VerificarModelo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.VerificarModelo();
        }
        
        /// <summary>
        /// No value comes back. If the call fails, the control's failure reaches the caller as an
        /// interop exception, not as a return code.
        /// </summary>
        public virtual void AutodetectarModelo() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutodetectarModelo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AutodetectarModelo();
        }
        
        /// <summary>
        /// Runs the query but drops every result. All 17 slots are Missing.Value, matching the 17
        /// out parameters of the next overload, and any values written back into the array are
        /// discarded with it.
        /// </summary>
        public virtual void ObtenerConfiguracion() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObtenerConfiguracion", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[17];
            paramsArray[0] = System.Reflection.Missing.Value;
            paramsArray[1] = System.Reflection.Missing.Value;
            paramsArray[2] = System.Reflection.Missing.Value;
            paramsArray[3] = System.Reflection.Missing.Value;
            paramsArray[4] = System.Reflection.Missing.Value;
            paramsArray[5] = System.Reflection.Missing.Value;
            paramsArray[6] = System.Reflection.Missing.Value;
            paramsArray[7] = System.Reflection.Missing.Value;
            paramsArray[8] = System.Reflection.Missing.Value;
            paramsArray[9] = System.Reflection.Missing.Value;
            paramsArray[10] = System.Reflection.Missing.Value;
            paramsArray[11] = System.Reflection.Missing.Value;
            paramsArray[12] = System.Reflection.Missing.Value;
            paramsArray[13] = System.Reflection.Missing.Value;
            paramsArray[14] = System.Reflection.Missing.Value;
            paramsArray[15] = System.Reflection.Missing.Value;
            paramsArray[16] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("ObtenerConfiguracion");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// Each setting comes back as a boxed object, because every parameter is a variant, and
        /// callers must cast or convert each one. The 17 outs are in the same order as the slots
        /// the short form leaves empty.
        /// </summary>
        public virtual void ObtenerConfiguracion(out object limiteConsumidorFinal, out object limiteTicketFactura, out object porcentajeIVANoInscripto, out object numeroDeCopiasMaximo, out object imprimeCambio, out object imprimeLeyendasOpcionales, out object tipoDeCorte, out object imprimeMarco, out object reImprimeDocumentos, out object descripcionDelMedioDePago, out object sonido, out object altoHoja, out object anchoHoja, out object estacionImpresionReportesXZ, out object modoImpresion, out object chequeoDesbordeCompleto, out object chequeoTapaAbierta) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObtenerConfiguracion", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ObtenerConfiguracion(out limiteConsumidorFinal, out limiteTicketFactura, out porcentajeIVANoInscripto, out numeroDeCopiasMaximo, out imprimeCambio, out imprimeLeyendasOpcionales, out tipoDeCorte, out imprimeMarco, out reImprimeDocumentos, out descripcionDelMedioDePago, out sonido, out altoHoja, out anchoHoja, out estacionImpresionReportesXZ, out modoImpresion, out chequeoDesbordeCompleto, out chequeoTapaAbierta);
        }
        
        /// <summary>
        /// Returns the control's bool and fills five doubles for the chosen document kind. All
        /// results come from the control; this wrapper adds no calculation.
        /// </summary>
        public virtual bool LeerIVA(FiscalPrinterLib.DocumentosIVA documento, out double alicuota, out double montoIVA, out double impuestosInternos, out double iVANoInscripto, out double baseImponible) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LeerIVA", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.LeerIVA(documento, out alicuota, out montoIVA, out impuestosInternos, out iVANoInscripto, out baseImponible);
        }
        
        /// <summary>
        /// Same shape as LeerIVA with two doubles. The bool result is the control's and is returned
        /// unchanged.
        /// </summary>
        public virtual bool LeerPercepcionesPorIVA(FiscalPrinterLib.DocumentosIVA documento, out double alicuota, out double montoPercepcion) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LeerPercepcionesPorIVA", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.LeerPercepcionesPorIVA(documento, out alicuota, out montoPercepcion);
        }
        
        /// <summary>
        /// Returns the control's bool and a single amount for the given document kind.
        /// </summary>
        public virtual bool LeerPercepcionesGenerales(FiscalPrinterLib.DocumentosIVA documento, out double montoPercepcion) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LeerPercepcionesGenerales", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.LeerPercepcionesGenerales(documento, out montoPercepcion);
        }
        
        /// <summary>
        /// Unlike the other Leer methods, this has no return value; only the out double carries the
        /// result.
        /// </summary>
        public virtual void LeerMontoTotal(FiscalPrinterLib.DocumentosIVA documento, out double montoTotal) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LeerMontoTotal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LeerMontoTotal(documento, out montoTotal);
        }
        
        /// <summary>
        /// Omits all four outs (documento, primerNumero, ultimoNumero, cAI), so nothing from the
        /// query reaches the caller. Use the four-out overload to read them.
        /// </summary>
        public virtual void ObtenerCAIUltimoDocumentoA() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObtenerCAIUltimoDocumentoA", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[4];
            paramsArray[0] = System.Reflection.Missing.Value;
            paramsArray[1] = System.Reflection.Missing.Value;
            paramsArray[2] = System.Reflection.Missing.Value;
            paramsArray[3] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("ObtenerCAIUltimoDocumentoA");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// Outs are boxed objects and come back in the order documento, primerNumero, ultimoNumero,
        /// cAI.
        /// </summary>
        public virtual void ObtenerCAIUltimoDocumentoA(out object documento, out object primerNumero, out object ultimoNumero, out object cAI) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObtenerCAIUltimoDocumentoA", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ObtenerCAIUltimoDocumentoA(out documento, out primerNumero, out ultimoNumero, out cAI);
        }
        
        /// <summary>
        /// Slot 0 carries capacidad; subCapacidad and resultado are omitted. Unlike the other short
        /// forms this one returns a value: Invoke's boxed result is unboxed to bool, and a null
        /// result could not be unboxed and would throw at that cast.
        /// </summary>
        public virtual bool Capacidades(FiscalPrinterLib.CapacidadesSoportadas capacidad) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Capacidades", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[3];
            paramsArray[0] = capacidad;
            paramsArray[1] = System.Reflection.Missing.Value;
            paramsArray[2] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("Capacidades");
            return (bool)invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// Full form. subCapacidad may be a value or Missing.Value, resultado receives whatever
        /// variant the control returns, and the bool is returned unchanged.
        /// </summary>
        public virtual bool Capacidades(FiscalPrinterLib.CapacidadesSoportadas capacidad, object subCapacidad, out object resultado) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Capacidades", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.Capacidades(capacidad, subCapacidad, out resultado);
        }
        
        /// <summary>
        /// An indexed COM property exposed as a get_/set_ method pair. linea selects the line and
        /// is not bounds-checked here; an index the control does not accept fails inside the
        /// control.
        /// </summary>
        public virtual string get_NombreDeFantasia(int linea) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_NombreDeFantasia", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.get_NombreDeFantasia(linea);
        }
        
        /// <summary>
        /// Setter half of the NombreDeFantasia pair. pVal is forwarded as given for the chosen
        /// linea.
        /// </summary>
        public virtual void set_NombreDeFantasia(int linea, string pVal) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_NombreDeFantasia", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.set_NombreDeFantasia(linea, pVal);
        }
        
        /// <summary>
        /// Returns the control's bool plus a description string and an amount, read in one call.
        /// </summary>
        public virtual bool LeerPercepcionesPorDescripcion(FiscalPrinterLib.DocumentosIVA documento, out string descripcion, out double montoPercepcion) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LeerPercepcionesPorDescripcion", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.LeerPercepcionesPorDescripcion(documento, out descripcion, out montoPercepcion);
        }
        
        /// <summary>
        /// Fills slot 0 with descripcion and slot 1 with monto, and omits descripcionAdicional and
        /// restoPorPagar. The remaining amount that the full overload reports is therefore
        /// unavailable from this form.
        /// </summary>
        public virtual void DevolverPago(string descripcion, double monto) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DevolverPago", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[4];
            paramsArray[0] = descripcion;
            paramsArray[1] = monto;
            paramsArray[2] = System.Reflection.Missing.Value;
            paramsArray[3] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("DevolverPago");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// Full form. restoPorPagar is a boxed variant the caller must convert, and
        /// descripcionAdicional may be Missing.Value.
        /// </summary>
        public virtual void DevolverPago(string descripcion, double monto, object descripcionAdicional, out object restoPorPagar) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DevolverPago", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DevolverPago(descripcion, monto, descripcionAdicional, out restoPorPagar);
        }
        
        /// <summary>
        /// The three flags are passed positionally. Swapping them would clear a different block
        /// without any error from this wrapper.
        /// </summary>
        public virtual void BorrarFantasiaEncabezadoCola(bool borrarFantasia, bool borrarEncabezado, bool borrarCola) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BorrarFantasiaEncabezadoCola", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.BorrarFantasiaEncabezadoCola(borrarFantasia, borrarEncabezado, borrarCola);
        }
        
        /// <summary>
        /// Parameterless direct call with no local state to update.
        /// </summary>
        public virtual void BorrarDocumentoDeReferencia() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BorrarDocumentoDeReferencia", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.BorrarDocumentoDeReferencia();
        }
        
        /// <summary>
        /// Parameterless direct call, forwarded as is.
        /// </summary>
        public virtual void ApagarIndicadorDeTambor() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ApagarIndicadorDeTambor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ApagarIndicadorDeTambor();
        }
        
        /// <summary>
        /// Both outs, estado and descripcion, are omitted, so this form only triggers the query and
        /// returns nothing.
        /// </summary>
        public virtual void EstadoInternoImpresor() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EstadoInternoImpresor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[2];
            paramsArray[0] = System.Reflection.Missing.Value;
            paramsArray[1] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("EstadoInternoImpresor");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// estado and descripcion come back as boxed variants the caller must convert.
        /// </summary>
        public virtual void EstadoInternoImpresor(out object estado, out object descripcion) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EstadoInternoImpresor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EstadoInternoImpresor(out estado, out descripcion);
        }
        
        /// <summary>
        /// Forwards a single bool that is applied by the control.
        /// </summary>
        public virtual void ImprimirFirmaOpcionalEnCierreDNFH(bool imprimeFirma) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImprimirFirmaOpcionalEnCierreDNFH", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImprimirFirmaOpcionalEnCierreDNFH(imprimeFirma);
        }
        
        /// <summary>
        /// 18 slots: numero in slot 0 and 17 omitted outs matching fechaZeta through ultimoRemito
        /// in the full overload. For example, numero 42 produces the array {42, Missing, ...,
        /// Missing} with 17 Missing entries.
        /// </summary>
        public virtual void ReporteZIndividualPorNumero(int numero) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReporteZIndividualPorNumero", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[18];
            paramsArray[0] = numero;
            paramsArray[1] = System.Reflection.Missing.Value;
            paramsArray[2] = System.Reflection.Missing.Value;
            paramsArray[3] = System.Reflection.Missing.Value;
            paramsArray[4] = System.Reflection.Missing.Value;
            paramsArray[5] = System.Reflection.Missing.Value;
            paramsArray[6] = System.Reflection.Missing.Value;
            paramsArray[7] = System.Reflection.Missing.Value;
            paramsArray[8] = System.Reflection.Missing.Value;
            paramsArray[9] = System.Reflection.Missing.Value;
            paramsArray[10] = System.Reflection.Missing.Value;
            paramsArray[11] = System.Reflection.Missing.Value;
            paramsArray[12] = System.Reflection.Missing.Value;
            paramsArray[13] = System.Reflection.Missing.Value;
            paramsArray[14] = System.Reflection.Missing.Value;
            paramsArray[15] = System.Reflection.Missing.Value;
            paramsArray[16] = System.Reflection.Missing.Value;
            paramsArray[17] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("ReporteZIndividualPorNumero");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// Returns 17 boxed values for the report selected by number, in the parameter order shown.
        /// The COM call fills them all at once.
        /// </summary>
        public virtual void ReporteZIndividualPorNumero(int numero, out object fechaZeta, out object numeroZeta, out object ultimoDocFiscalBC, out object ultimoDocFiscalA, out object montoVentasDocFiscal, out object montoIVADocFiscal, out object montoImpInternosDocFiscal, out object montoPercepcionesDocFiscal, out object montoIVANoInscriptoDocFiscal, out object ultimaNotaCreditoBC, out object ultimaNotaCreditoA, out object montoVentasNotaCredito, out object montoIVANotaCredito, out object montoImpInternosNotaCredito, out object montoPercepcionesNotaCredito, out object montoIVANoInscriptoNotaCredito, out object ultimoRemito) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReporteZIndividualPorNumero", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ReporteZIndividualPorNumero(numero, out fechaZeta, out numeroZeta, out ultimoDocFiscalBC, out ultimoDocFiscalA, out montoVentasDocFiscal, out montoIVADocFiscal, out montoImpInternosDocFiscal, out montoPercepcionesDocFiscal, out montoIVANoInscriptoDocFiscal, out ultimaNotaCreditoBC, out ultimaNotaCreditoA, out montoVentasNotaCredito, out montoIVANotaCredito, out montoImpInternosNotaCredito, out montoPercepcionesNotaCredito, out montoIVANoInscriptoNotaCredito, out ultimoRemito);
        }
        
        /// <summary>
        /// Same 18-slot layout as the by-number form, with fecha in slot 0 in place of numero.
        /// </summary>
        public virtual void ReporteZIndividualPorFecha(System.DateTime fecha) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReporteZIndividualPorFecha", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[18];
            paramsArray[0] = fecha;
            paramsArray[1] = System.Reflection.Missing.Value;
            paramsArray[2] = System.Reflection.Missing.Value;
            paramsArray[3] = System.Reflection.Missing.Value;
            paramsArray[4] = System.Reflection.Missing.Value;
            paramsArray[5] = System.Reflection.Missing.Value;
            paramsArray[6] = System.Reflection.Missing.Value;
            paramsArray[7] = System.Reflection.Missing.Value;
            paramsArray[8] = System.Reflection.Missing.Value;
            paramsArray[9] = System.Reflection.Missing.Value;
            paramsArray[10] = System.Reflection.Missing.Value;
            paramsArray[11] = System.Reflection.Missing.Value;
            paramsArray[12] = System.Reflection.Missing.Value;
            paramsArray[13] = System.Reflection.Missing.Value;
            paramsArray[14] = System.Reflection.Missing.Value;
            paramsArray[15] = System.Reflection.Missing.Value;
            paramsArray[16] = System.Reflection.Missing.Value;
            paramsArray[17] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("ReporteZIndividualPorFecha");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// Same 17 outs as ReporteZIndividualPorNumero; only the selector, a DateTime, differs.
        /// </summary>
        public virtual void ReporteZIndividualPorFecha(System.DateTime fecha, out object fechaZeta, out object numeroZeta, out object ultimoDocFiscalBC, out object ultimoDocFiscalA, out object montoVentasDocFiscal, out object montoIVADocFiscal, out object montoImpInternosDocFiscal, out object montoPercepcionesDocFiscal, out object montoIVANoInscriptoDocFiscal, out object ultimaNotaCreditoBC, out object ultimaNotaCreditoA, out object montoVentasNotaCredito, out object montoIVANotaCredito, out object montoImpInternosNotaCredito, out object montoPercepcionesNotaCredito, out object montoIVANoInscriptoNotaCredito, out object ultimoRemito) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReporteZIndividualPorFecha", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ReporteZIndividualPorFecha(fecha, out fechaZeta, out numeroZeta, out ultimoDocFiscalBC, out ultimoDocFiscalA, out montoVentasDocFiscal, out montoIVADocFiscal, out montoImpInternosDocFiscal, out montoPercepcionesDocFiscal, out montoIVANoInscriptoDocFiscal, out ultimaNotaCreditoBC, out ultimaNotaCreditoA, out montoVentasNotaCredito, out montoIVANotaCredito, out montoImpInternosNotaCredito, out montoPercepcionesNotaCredito, out montoIVANoInscriptoNotaCredito, out ultimoRemito);
        }
        
        /// <summary>
        /// Forwards an enum value unchanged; any restriction on when it may be called is enforced,
        /// if at all, by the control.
        /// </summary>
        public virtual void CambiarResponsabilidadIVA(FiscalPrinterLib.TiposResponsabilidadImpresor responsabilidadIVA) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CambiarResponsabilidadIVA", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CambiarResponsabilidadIVA(responsabilidadIVA);
        }
        
        /// <summary>
        /// Unlike most reader methods, both outs are typed string, so no cast is needed.
        /// </summary>
        public virtual void ObtenerNombreDeFantasia(out string primeraLinea, out string segundaLinea) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObtenerNombreDeFantasia", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ObtenerNombreDeFantasia(out primeraLinea, out segundaLinea);
        }
        
        /// <summary>
        /// 23 Missing slots, one per out of the full overload, so all the counters and amounts the
        /// call yields are discarded.
        /// </summary>
        public virtual void LeerMemoriaDeTrabajo() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LeerMemoriaDeTrabajo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[23];
            paramsArray[0] = System.Reflection.Missing.Value;
            paramsArray[1] = System.Reflection.Missing.Value;
            paramsArray[2] = System.Reflection.Missing.Value;
            paramsArray[3] = System.Reflection.Missing.Value;
            paramsArray[4] = System.Reflection.Missing.Value;
            paramsArray[5] = System.Reflection.Missing.Value;
            paramsArray[6] = System.Reflection.Missing.Value;
            paramsArray[7] = System.Reflection.Missing.Value;
            paramsArray[8] = System.Reflection.Missing.Value;
            paramsArray[9] = System.Reflection.Missing.Value;
            paramsArray[10] = System.Reflection.Missing.Value;
            paramsArray[11] = System.Reflection.Missing.Value;
            paramsArray[12] = System.Reflection.Missing.Value;
            paramsArray[13] = System.Reflection.Missing.Value;
            paramsArray[14] = System.Reflection.Missing.Value;
            paramsArray[15] = System.Reflection.Missing.Value;
            paramsArray[16] = System.Reflection.Missing.Value;
            paramsArray[17] = System.Reflection.Missing.Value;
            paramsArray[18] = System.Reflection.Missing.Value;
            paramsArray[19] = System.Reflection.Missing.Value;
            paramsArray[20] = System.Reflection.Missing.Value;
            paramsArray[21] = System.Reflection.Missing.Value;
            paramsArray[22] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("LeerMemoriaDeTrabajo");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// Returns 23 boxed values in one COM call: counts, last document numbers and amounts, in
        /// the order listed.
        /// </summary>
        public virtual void LeerMemoriaDeTrabajo(out object cantidadDFCancelados, out object cantidadDNFEmitidos, out object cantidadDFEmitidos, out object ultimoDocFiscalBC, out object ultimoDocFiscalA, out object montoVentasDocFiscal, out object montoIVADocFiscal, out object montoImpInternosDocFiscal, out object montoPercepcionesDocFiscal, out object montoIVANoInscriptoDocFiscal, out object ultimaNotaCreditoBC, out object ultimaNotaCreditoA, out object montoVentasNotaCredito, out object montoIVANotaCredito, out object montoImpInternosNotaCredito, out object montoPercepcionesNotaCredito, out object montoIVANoInscriptoNotaCredito, out object ultimoRemito, out object cantidadNCCanceladas, out object cantidadDFBCEmitidos, out object cantidadDFAEmitidos, out object cantidadNCBCEmitidas, out object cantidadNCAEmitidas) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LeerMemoriaDeTrabajo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.LeerMemoriaDeTrabajo(out cantidadDFCancelados, out cantidadDNFEmitidos, out cantidadDFEmitidos, out ultimoDocFiscalBC, out ultimoDocFiscalA, out montoVentasDocFiscal, out montoIVADocFiscal, out montoImpInternosDocFiscal, out montoPercepcionesDocFiscal, out montoIVANoInscriptoDocFiscal, out ultimaNotaCreditoBC, out ultimaNotaCreditoA, out montoVentasNotaCredito, out montoIVANotaCredito, out montoImpInternosNotaCredito, out montoPercepcionesNotaCredito, out montoIVANoInscriptoNotaCredito, out ultimoRemito, out cantidadNCCanceladas, out cantidadDFBCEmitidos, out cantidadDFAEmitidos, out cantidadNCBCEmitidas, out cantidadNCAEmitidas);
        }
        
        /// <summary>
        /// Direct, parameterless call. Nothing comes back through this wrapper; any result stays
        /// inside the control.
        /// </summary>
        public virtual void ObtenerConfiguracionCompleta() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObtenerConfiguracionCompleta", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ObtenerConfiguracionCompleta();
        }
        
        /// <summary>
        /// Slots 0 and 1 carry imprimir and defaults. The other 15 settings are passed as omitted
        /// optional arguments for the control to handle.
        /// </summary>
        public virtual void ConfigurarControladorCompleto(bool imprimir, bool defaults) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConfigurarControladorCompleto", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[17];
            paramsArray[0] = imprimir;
            paramsArray[1] = defaults;
            paramsArray[2] = System.Reflection.Missing.Value;
            paramsArray[3] = System.Reflection.Missing.Value;
            paramsArray[4] = System.Reflection.Missing.Value;
            paramsArray[5] = System.Reflection.Missing.Value;
            paramsArray[6] = System.Reflection.Missing.Value;
            paramsArray[7] = System.Reflection.Missing.Value;
            paramsArray[8] = System.Reflection.Missing.Value;
            paramsArray[9] = System.Reflection.Missing.Value;
            paramsArray[10] = System.Reflection.Missing.Value;
            paramsArray[11] = System.Reflection.Missing.Value;
            paramsArray[12] = System.Reflection.Missing.Value;
            paramsArray[13] = System.Reflection.Missing.Value;
            paramsArray[14] = System.Reflection.Missing.Value;
            paramsArray[15] = System.Reflection.Missing.Value;
            paramsArray[16] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("ConfigurarControladorCompleto");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// Each setting is typed object so it can be given a value or Missing.Value on its own.
        /// This list has numeroDeCopias where ObtenerConfiguracion returns numeroDeCopiasMaximo,
        /// and it has no counterpart for that method's two chequeo outputs.
        /// </summary>
        public virtual void ConfigurarControladorCompleto(bool imprimir, bool defaults, object limiteConsumidorFinal, object limiteTicketFactura, object porcentajeIVANoInscripto, object numeroDeCopias, object imprimeCambio, object imprimeLeyendasOpcionales, object tipoDeCorte, object imprimeMarco, object reImprimeDocumentos, object descripcionDelMedioDePago, object sonido, object altoHoja, object anchoHoja, object estacionImpresionReportesXZ, object modoImpresion) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConfigurarControladorCompleto", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ConfigurarControladorCompleto(imprimir, defaults, limiteConsumidorFinal, limiteTicketFactura, porcentajeIVANoInscripto, numeroDeCopias, imprimeCambio, imprimeLeyendasOpcionales, tipoDeCorte, imprimeMarco, reImprimeDocumentos, descripcionDelMedioDePago, sonido, altoHoja, anchoHoja, estacionImpresionReportesXZ, modoImpresion);
        }
        
        /// <summary>
        /// Typed counterpart with seven required arguments, using doubles, bools and enums instead
        /// of variants. No argument can be left out.
        /// </summary>
        public virtual void ConfigurarControladorPorBloque(double limiteConsFinal, double limiteTiqueFactura, double porcentajeIVANoIns, FiscalPrinterLib.NumeroDeCopias numeroCopias, bool impresionCambio, bool impresionLeyendasOpcionales, FiscalPrinterLib.TipoDeCorteDePapel cortePapel) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConfigurarControladorPorBloque", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ConfigurarControladorPorBloque(limiteConsFinal, limiteTiqueFactura, porcentajeIVANoIns, numeroCopias, impresionCambio, impresionLeyendasOpcionales, cortePapel);
        }
        
        /// <summary>
        /// Parameterless direct call forwarded to the control.
        /// </summary>
        public virtual void ReComenzar() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReComenzar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ReComenzar();
        }
        
        /// <summary>
        /// Parameterless direct call. Any effect on a document already in progress is determined by
        /// the control, not here.
        /// </summary>
        public virtual void Abortar() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Abortar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Abortar();
        }
        
        /// <summary>
        /// Parameterless direct call forwarded to the control.
        /// </summary>
        public virtual void EnviarStatPrn() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnviarStatPrn", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EnviarStatPrn();
        }
        
        /// <summary>
        /// Indexed getter exposed as a method. linea is passed through with no bounds check.
        /// </summary>
        public virtual string get_Encabezado(int linea) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_Encabezado", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.get_Encabezado(linea);
        }
        
        /// <summary>
        /// Indexed setter for the same property as get_Encabezado; pVal is forwarded unchanged.
        /// </summary>
        public virtual void set_Encabezado(int linea, string pVal) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_Encabezado", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.set_Encabezado(linea, pVal);
        }
        
        /// <summary>
        /// Parameterless direct call. Any reply is not returned here; it stays with the control.
        /// </summary>
        public virtual void PedidoDeStatus() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PedidoDeStatus", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PedidoDeStatus();
        }
        
        /// <summary>
        /// Slot 0 carries imprime; the six outs from cantidadItemsVendidos to
        /// montoImpuestosInternos are omitted and their values lost.
        /// </summary>
        public virtual void Subtotal(bool imprime) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Subtotal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[7];
            paramsArray[0] = imprime;
            paramsArray[1] = System.Reflection.Missing.Value;
            paramsArray[2] = System.Reflection.Missing.Value;
            paramsArray[3] = System.Reflection.Missing.Value;
            paramsArray[4] = System.Reflection.Missing.Value;
            paramsArray[5] = System.Reflection.Missing.Value;
            paramsArray[6] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("Subtotal");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// Returns six boxed values alongside the imprime flag, all filled by one COM call.
        /// </summary>
        public virtual void Subtotal(bool imprime, out object cantidadItemsVendidos, out object montoVentas, out object montoIVA, out object montoPagado, out object montoIVANoInscripto, out object montoImpuestosInternos) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Subtotal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Subtotal(imprime, out cantidadItemsVendidos, out montoVentas, out montoIVA, out montoPagado, out montoIVANoInscripto, out montoImpuestosInternos);
        }
        
        /// <summary>
        /// The wrapper keeps no state between PedirPrimerIVA and PedirSiguienteIVA; each is an
        /// independent forwarded call.
        /// </summary>
        public virtual void PedirPrimerIVA() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PedirPrimerIVA", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PedirPrimerIVA();
        }
        
        /// <summary>
        /// Parameterless direct call. Calling it without PedirPrimerIVA first is not prevented by
        /// this wrapper.
        /// </summary>
        public virtual void PedirSiguienteIVA() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PedirSiguienteIVA", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PedirSiguienteIVA();
        }
        
        /// <summary>
        /// Parameterless direct call forwarded to the control.
        /// </summary>
        public virtual void AbrirComprobanteNoFiscalEnSlip() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AbrirComprobanteNoFiscalEnSlip", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AbrirComprobanteNoFiscalEnSlip();
        }
        
        /// <summary>
        /// One slot, the omitted numeroDeSerie, so the control receives the call with no serial
        /// number.
        /// </summary>
        public virtual void BajaFiscal() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BajaFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[1];
            paramsArray[0] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("BajaFiscal");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// numeroDeSerie is a variant and may be a value or Missing.Value.
        /// </summary>
        public virtual void BajaFiscal(object numeroDeSerie) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BajaFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.BajaFiscal(numeroDeSerie);
        }
        
        /// <summary>
        /// The value is always passed as text, whichever parameter the enum selects; conversion is
        /// left to the control.
        /// </summary>
        public virtual void ConfigurarControlador(FiscalPrinterLib.ParametrosDeConfiguracion parametro, string valor) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ConfigurarControlador", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ConfigurarControlador(parametro, valor);
        }
        
        /// <summary>
        /// Only the path string is forwarded. This wrapper opens no file, so any problem with the
        /// path shows up as a failure from the control.
        /// </summary>
        public virtual void CargarLogo(string archivoBMP) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CargarLogo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CargarLogo(archivoBMP);
        }
        
        /// <summary>
        /// The int is forwarded with no check against the Baudios property or any allowed set of
        /// values.
        /// </summary>
        public virtual void CambiarVelocidad(int velocidad) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CambiarVelocidad", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CambiarVelocidad(velocidad);
        }
        
        /// <summary>
        /// Returns the string the control provides.
        /// </summary>
        public virtual string ObtenerVersionDelControlador() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObtenerVersionDelControlador", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ObtenerVersionDelControlador();
        }
        
        /// <summary>
        /// Forwards one detail string unchanged.
        /// </summary>
        public virtual void DetalleRecibo(string detalle) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DetalleRecibo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DetalleRecibo(detalle);
        }
        
        /// <summary>
        /// Slot 0 carries tipo; identificacion is omitted.
        /// </summary>
        public virtual void AbrirDNFH(FiscalPrinterLib.DocumentosNoFiscales tipo) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AbrirDNFH", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[2];
            paramsArray[0] = tipo;
            paramsArray[1] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("AbrirDNFH");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// identificacion is a variant and may be a value or Missing.Value.
        /// </summary>
        public virtual void AbrirDNFH(FiscalPrinterLib.DocumentosNoFiscales tipo, object identificacion) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AbrirDNFH", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AbrirDNFH(tipo, identificacion);
        }
        
        /// <summary>
        /// Forwards a description and a double quantity with no rounding in .NET.
        /// </summary>
        public virtual void ImprimirItemEnRemito(string descripcion, double cantidad) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImprimirItemEnRemito", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImprimirItemEnRemito(descripcion, cantidad);
        }
        
        /// <summary>
        /// Five arguments are forwarded in order: date, voucher text, description, debit and credit
        /// amounts.
        /// </summary>
        public virtual void ImprimirItemEnCuenta(System.DateTime fechaComprobante, string comprobante, string descripcion, double debe, double haber) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImprimirItemEnCuenta", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImprimirItemEnCuenta(fechaComprobante, comprobante, descripcion, debe, haber);
        }
        
        /// <summary>
        /// Forwards a single detail string.
        /// </summary>
        public virtual void ImprimirItemEnCotizacion(string detalle) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImprimirItemEnCotizacion", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImprimirItemEnCotizacion(detalle);
        }
        
        /// <summary>
        /// Both copias and the out numero are omitted, so the assigned number is not returned from
        /// this form.
        /// </summary>
        public virtual void CerrarDNFH() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CerrarDNFH", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[2];
            paramsArray[0] = System.Reflection.Missing.Value;
            paramsArray[1] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("CerrarDNFH");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// numero comes back as a boxed variant. copias may be Missing.Value.
        /// </summary>
        public virtual void CerrarDNFH(object copias, out object numero) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CerrarDNFH", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CerrarDNFH(copias, out numero);
        }
        
        /// <summary>
        /// Parameterless direct call. Whether any document is open is not checked here.
        /// </summary>
        public virtual void CancelarComprobante() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CancelarComprobante", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CancelarComprobante();
        }
        
        /// <summary>
        /// Parameterless direct call forwarded to the control.
        /// </summary>
        public virtual void ReimprimirComprobante() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReimprimirComprobante", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ReimprimirComprobante();
        }
        
        /// <summary>
        /// Indexed getter for the reference-document lines. BorrarDocumentoDeReferencia above
        /// clears them through the control.
        /// </summary>
        public virtual string get_DocumentoDeReferencia(int linea) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_DocumentoDeReferencia", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.get_DocumentoDeReferencia(linea);
        }
        
        /// <summary>
        /// Indexed setter; linea and pVal are forwarded unchanged.
        /// </summary>
        public virtual void set_DocumentoDeReferencia(int linea, string pVal) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("set_DocumentoDeReferencia", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.set_DocumentoDeReferencia(linea, pVal);
        }
        
        /// <summary>
        /// Indexed bool getter with no set_ counterpart, so the value can only be read. flag is
        /// passed through unchecked.
        /// </summary>
        public virtual bool get_IndicadorFiscal(int flag) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_IndicadorFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.get_IndicadorFiscal(flag);
        }
        
        /// <summary>
        /// Same read-only indexed pattern as get_IndicadorFiscal, on a separate COM property.
        /// </summary>
        public virtual bool get_IndicadorImpresora(int flag) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_IndicadorImpresora", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.get_IndicadorImpresora(flag);
        }
        
        /// <summary>
        /// One slot with puerto omitted, so the control runs the detection without being given a
        /// port.
        /// </summary>
        public virtual void AutodetectarControlador() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutodetectarControlador", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[1];
            paramsArray[0] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("AutodetectarControlador");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// puerto is a variant and may be a value or Missing.Value. ProgresoDeteccion is one of the
        /// events this class exposes.
        /// </summary>
        public virtual void AutodetectarControlador(object puerto) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AutodetectarControlador", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AutodetectarControlador(puerto);
        }
        
        /// <summary>
        /// Parameterless direct call. The wrapper itself needs nothing but an attached ocx before
        /// any other member can be used.
        /// </summary>
        public virtual void Comenzar() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Comenzar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Comenzar();
        }
        
        /// <summary>
        /// Parameterless direct call. It does not detach the sink or clear ocx; those are handled
        /// by AxHost through DetachSink and the control's lifetime.
        /// </summary>
        public virtual void Finalizar() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Finalizar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Finalizar();
        }
        
        /// <summary>
        /// Slots 0 to 3 carry the four given values; direccion in slot 4 is omitted.
        /// </summary>
        public virtual void DatosCliente(string nombre, string nroDocumento, FiscalPrinterLib.TiposDeDocumento tipoDocumento, FiscalPrinterLib.TiposDeResponsabilidades responsabilidadIVA) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DatosCliente", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[5];
            paramsArray[0] = nombre;
            paramsArray[1] = nroDocumento;
            paramsArray[2] = tipoDocumento;
            paramsArray[3] = responsabilidadIVA;
            paramsArray[4] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("DatosCliente");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// direccion is a variant, and the other four arguments go unchanged to the control.
        /// </summary>
        public virtual void DatosCliente(string nombre, string nroDocumento, FiscalPrinterLib.TiposDeDocumento tipoDocumento, FiscalPrinterLib.TiposDeResponsabilidades responsabilidadIVA, object direccion) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DatosCliente", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DatosCliente(nombre, nroDocumento, tipoDocumento, responsabilidadIVA, direccion);
        }
        
        /// <summary>
        /// Forwards a single amount.
        /// </summary>
        public virtual void EspecificarIVANoInscripto(double monto) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EspecificarIVANoInscripto", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EspecificarIVANoInscripto(monto);
        }
        
        /// <summary>
        /// Forwards a name and an amount unchanged.
        /// </summary>
        public virtual void EspecificarPercepcionGlobal(string nombre, double monto) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EspecificarPercepcionGlobal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EspecificarPercepcionGlobal(nombre, monto);
        }
        
        /// <summary>
        /// Forwards name, amount and rate as three separate values.
        /// </summary>
        public virtual void EspecificarPercepcionPorIVA(string nombre, double monto, double iVA) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EspecificarPercepcionPorIVA", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EspecificarPercepcionPorIVA(nombre, monto, iVA);
        }
        
        /// <summary>
        /// Parameterless direct call forwarded to the control.
        /// </summary>
        public virtual void CortarComprobanteNoFiscal() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CortarComprobanteNoFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CortarComprobanteNoFiscal();
        }
        
        /// <summary>
        /// desde and hasta go through as given; this wrapper does not check that desde comes before
        /// hasta.
        /// </summary>
        public virtual void ReporteZPorFechas(System.DateTime desde, System.DateTime hasta, bool reporteGlobal) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReporteZPorFechas", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ReporteZPorFechas(desde, hasta, reporteGlobal);
        }
        
        /// <summary>
        /// Parameterless direct call. Any exception it raises reaches the caller unchanged.
        /// </summary>
        public virtual void TratarDeCancelarTodo() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("TratarDeCancelarTodo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.TratarDeCancelarTodo();
        }
        
        /// <summary>
        /// desde and hasta are ints passed unchanged, with no ordering check here, and
        /// reporteGlobal selects between report forms in the control.
        /// </summary>
        public virtual void ReporteZPorNumeros(int desde, int hasta, bool reporteGlobal) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReporteZPorNumeros", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ReporteZPorNumeros(desde, hasta, reporteGlobal);
        }
        
        /// <summary>
        /// Forwards the text together with the chosen display target.
        /// </summary>
        public virtual void MostrarEnDisplay(string texto, FiscalPrinterLib.TiposDeDisplay destino) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MostrarEnDisplay", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.MostrarEnDisplay(texto, destino);
        }
        
        /// <summary>
        /// copias is a plain int with no range check.
        /// </summary>
        public virtual void DNFHFarmacias(int copias) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DNFHFarmacias", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DNFHFarmacias(copias);
        }
        
        /// <summary>
        /// Same shape as DNFHFarmacias: a single int forwarded.
        /// </summary>
        public virtual void DNFHReparto(int copias) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DNFHReparto", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DNFHReparto(copias);
        }
        
        /// <summary>
        /// lineas is forwarded as given, including zero or negative values.
        /// </summary>
        public virtual void AvanzarPapel(FiscalPrinterLib.TiposDePapel papel, int lineas) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AvanzarPapel", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AvanzarPapel(papel, lineas);
        }
        
        /// <summary>
        /// enNegativo is forwarded as a flag; this wrapper does not change the sign of monto.
        /// </summary>
        public virtual void DescuentoGeneral(string descripcion, double monto, bool enNegativo) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DescuentoGeneral", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DescuentoGeneral(descripcion, monto, enNegativo);
        }
        
        /// <summary>
        /// Indexed read of a response field by number. campo is passed unchecked, and the result
        /// string is returned unchanged.
        /// </summary>
        public virtual string get_Respuesta(int campo) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("get_Respuesta", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.get_Respuesta(campo);
        }
        
        /// <summary>
        /// Parameterless direct call. Nothing is returned through this wrapper.
        /// </summary>
        public virtual void ObtenerDatosDeConfiguracion() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObtenerDatosDeConfiguracion", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ObtenerDatosDeConfiguracion();
        }
        
        /// <summary>
        /// Turns a status number into text by asking the control; no table is kept in .NET.
        /// </summary>
        public virtual string DescripcionStatusFiscal(int numero) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DescripcionStatusFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DescripcionStatusFiscal(numero);
        }
        
        /// <summary>
        /// Counterpart of DescripcionStatusFiscal for the other status word.
        /// </summary>
        public virtual string DescripcionStatusImpresor(int numero) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DescripcionStatusImpresor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DescripcionStatusImpresor(numero);
        }
        
        /// <summary>
        /// Eight omitted outs, from nroCUIT to respIVA, so the identification data the call yields
        /// is discarded.
        /// </summary>
        public virtual void ObtenerDatosDeInicializacion() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObtenerDatosDeInicializacion", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[8];
            paramsArray[0] = System.Reflection.Missing.Value;
            paramsArray[1] = System.Reflection.Missing.Value;
            paramsArray[2] = System.Reflection.Missing.Value;
            paramsArray[3] = System.Reflection.Missing.Value;
            paramsArray[4] = System.Reflection.Missing.Value;
            paramsArray[5] = System.Reflection.Missing.Value;
            paramsArray[6] = System.Reflection.Missing.Value;
            paramsArray[7] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("ObtenerDatosDeInicializacion");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// Returns eight boxed values in one call; fechaIncializacion is spelled as in the
        /// interface.
        /// </summary>
        public virtual void ObtenerDatosDeInicializacion(out object nroCUIT, out object razonSocial, out object nroSerie, out object fechaIncializacion, out object nroPOS, out object fechaIniActividades, out object codIngBrutos, out object respIVA) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ObtenerDatosDeInicializacion", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ObtenerDatosDeInicializacion(out nroCUIT, out razonSocial, out nroSerie, out fechaIncializacion, out nroPOS, out fechaIniActividades, out codIngBrutos, out respIVA);
        }

        /// <summary>
        /// Two omitted outs, so the capacity figures are discarded.
        /// </summary>
        public virtual void CapacidadRestante() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CapacidadRestante", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[2];
            paramsArray[0] = System.Reflection.Missing.Value;
            paramsArray[1] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("CapacidadRestante");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// totalCierresZeta and cierreZetaActual come back as boxed variants; any arithmetic
        /// between them is left to the caller.
        /// </summary>
        public virtual void CapacidadRestante(out object totalCierresZeta, out object cierreZetaActual) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CapacidadRestante", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CapacidadRestante(out totalCierresZeta, out cierreZetaActual);
        }
        
        /// <summary>
        /// Same arguments as DescuentoGeneral, forwarded to a different COM method.
        /// </summary>
        public virtual void DescuentoUltimoItem(string descripcion, double monto, bool enNegativo) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DescuentoUltimoItem", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DescuentoUltimoItem(descripcion, monto, enNegativo);
        }
        
        /// <summary>
        /// Parameterless direct call. The CajonAbierto property and the EventoCajon event are read
        /// and raised separately from this call.
        /// </summary>
        public virtual void AbrirCajonDeDinero() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AbrirCajonDeDinero", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AbrirCajonDeDinero();
        }
        
        /// <summary>
        /// Four arguments go through positionally: symbology enum, code text and two flags.
        /// </summary>
        public virtual void ImprimirCodigoDeBarras(FiscalPrinterLib.TiposDeCodigoDeBarras tipo, string codigo, bool imprimeNumeros, bool imprimeAhora) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImprimirCodigoDeBarras", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImprimirCodigoDeBarras(tipo, codigo, imprimeNumeros, imprimeAhora);
        }
        
        /// <summary>
        /// Slots 0 to 16 carry the seventeen given arguments in declaration order; vendedor and
        /// estacion in slots 17 and 18 are omitted. monto is a string and numeroComprobanteAsociado
        /// a variant, so that one must be passed explicitly even here, as a value or as
        /// Missing.Value.
        /// </summary>
        public virtual void ImprimirVoucher(string nombreCliente, string nombreTarjeta, FiscalPrinterLib.TiposDeVouchers tipo, string numeroDeTarjeta, System.DateTime fechaDeVencimiento, FiscalPrinterLib.TiposDeTarjetas tipoTarjeta, int cuotas, string codigoDeComercio, int numeroDeTerminal, int numeroDeLote, int numero, FiscalPrinterLib.TiposDeIngresoDeTarjeta tipoIngreso, FiscalPrinterLib.TiposOperacionDeTarjeta tipoOperacion, int numeroAutorizacion, string monto, object numeroComprobanteAsociado, int copias) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImprimirVoucher", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // 19 slots: 17 supplied values plus the 2 omitted ones, matching the 19 parameters of
            // the direct overload below.
            object[] paramsArray = new object[19];
            paramsArray[0] = nombreCliente;
            paramsArray[1] = nombreTarjeta;
            paramsArray[2] = tipo;
            paramsArray[3] = numeroDeTarjeta;
            paramsArray[4] = fechaDeVencimiento;
            paramsArray[5] = tipoTarjeta;
            paramsArray[6] = cuotas;
            paramsArray[7] = codigoDeComercio;
            paramsArray[8] = numeroDeTerminal;
            paramsArray[9] = numeroDeLote;
            paramsArray[10] = numero;
            paramsArray[11] = tipoIngreso;
            paramsArray[12] = tipoOperacion;
            paramsArray[13] = numeroAutorizacion;
            paramsArray[14] = monto;
            paramsArray[15] = numeroComprobanteAsociado;
            paramsArray[16] = copias;
            paramsArray[17] = System.Reflection.Missing.Value;
            paramsArray[18] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("ImprimirVoucher");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// Full form adding vendedor and estacion as variants. All other arguments keep the same
        /// order and types as the short form.
        /// </summary>
        public virtual void ImprimirVoucher(string nombreCliente, string nombreTarjeta, FiscalPrinterLib.TiposDeVouchers tipo, string numeroDeTarjeta, System.DateTime fechaDeVencimiento, FiscalPrinterLib.TiposDeTarjetas tipoTarjeta, int cuotas, string codigoDeComercio, int numeroDeTerminal, int numeroDeLote, int numero, FiscalPrinterLib.TiposDeIngresoDeTarjeta tipoIngreso, FiscalPrinterLib.TiposOperacionDeTarjeta tipoOperacion, int numeroAutorizacion, string monto, object numeroComprobanteAsociado, int copias, object vendedor, object estacion) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImprimirVoucher", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImprimirVoucher(nombreCliente, nombreTarjeta, tipo, numeroDeTarjeta, fechaDeVencimiento, tipoTarjeta, cuotas, codigoDeComercio, numeroDeTerminal, numeroDeLote, numero, tipoIngreso, tipoOperacion, numeroAutorizacion, monto, numeroComprobanteAsociado, copias, vendedor, estacion);
        }
        
        /// <summary>
        /// Six arguments are forwarded positionally, with amounts as doubles, a sign flag and a
        /// discount-kind enum.
        /// </summary>
        public virtual void DevolucionDescuento(string descripcion, double monto, double iVA, double impuestosInternos, bool enNegativo, FiscalPrinterLib.TiposDeDescuentos tipo) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DevolucionDescuento", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DevolucionDescuento(descripcion, monto, iVA, impuestosInternos, enNegativo, tipo);
        }
        
        /// <summary>
        /// Sets both lines in one call, unlike set_NombreDeFantasia, which writes one line per
        /// call.
        /// </summary>
        public virtual void EspecificarNombreDeFantasia(string primeraLinea, string segundaLinea) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EspecificarNombreDeFantasia", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EspecificarNombreDeFantasia(primeraLinea, segundaLinea);
        }
        
        /// <summary>
        /// Sends the command string exactly as given. The wrapper neither builds nor validates the
        /// command.
        /// </summary>
        public virtual void Enviar(string comando) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Enviar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Enviar(comando);
        }
        
        /// <summary>
        /// Returns the raw string from the control without parsing. It is a separate call from
        /// Enviar, so pairing a reply with its command is the caller's job.
        /// </summary>
        public virtual string Recibir() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Recibir", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.Recibir();
        }
        
        /// <summary>
        /// Forwards the document-kind enum, with nothing to pass for the copies or number that
        /// CerrarComprobanteFiscal deals with.
        /// </summary>
        public virtual void AbrirComprobanteFiscal(FiscalPrinterLib.DocumentosFiscales tipo) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AbrirComprobanteFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AbrirComprobanteFiscal(tipo);
        }
        
        /// <summary>
        /// Both copias and the out numero are omitted, so the number of the closed document is not
        /// returned from this form.
        /// </summary>
        public virtual void CerrarComprobanteFiscal() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CerrarComprobanteFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[2];
            paramsArray[0] = System.Reflection.Missing.Value;
            paramsArray[1] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("CerrarComprobanteFiscal");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// numero comes back as a boxed variant; copias may be Missing.Value.
        /// </summary>
        public virtual void CerrarComprobanteFiscal(object copias, out object numero) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CerrarComprobanteFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CerrarComprobanteFiscal(copias, out numero);
        }
        
        /// <summary>
        /// Five values go through in order: description, quantity, amount, rate and internal taxes,
        /// all doubles except the text.
        /// </summary>
        public virtual void ImprimirItem(string descripcion, double cantidad, double monto, double iVA, double impuestosInternos) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImprimirItem", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImprimirItem(descripcion, cantidad, monto, iVA, impuestosInternos);
        }
        
        /// <summary>
        /// Forwards one line of text unchanged.
        /// </summary>
        public virtual void ImprimirTextoFiscal(string texto) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImprimirTextoFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImprimirTextoFiscal(texto);
        }
        
        /// <summary>
        /// Parameterless direct call to a COM method separate from CancelarComprobante.
        /// </summary>
        public virtual void CancelarComprobanteFiscal() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CancelarComprobanteFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CancelarComprobanteFiscal();
        }
        
        /// <summary>
        /// Fills slots 0 and 1 and omits descripcionAdicional and restoPorPagar, so the remaining
        /// balance is not reported back.
        /// </summary>
        public virtual void ImprimirPago(string descripcion, double monto) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImprimirPago", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[4];
            paramsArray[0] = descripcion;
            paramsArray[1] = monto;
            paramsArray[2] = System.Reflection.Missing.Value;
            paramsArray[3] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("ImprimirPago");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// restoPorPagar is returned as a boxed variant. descripcionAdicional may be Missing.Value.
        /// </summary>
        public virtual void ImprimirPago(string descripcion, double monto, object descripcionAdicional, out object restoPorPagar) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImprimirPago", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImprimirPago(descripcion, monto, descripcionAdicional, out restoPorPagar);
        }
        
        /// <summary>
        /// One slot with estacion omitted, leaving the choice to the control.
        /// </summary>
        public virtual void AbrirComprobanteNoFiscal() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AbrirComprobanteNoFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[1];
            paramsArray[0] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("AbrirComprobanteNoFiscal");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// estacion is a variant and may be a value or Missing.Value.
        /// </summary>
        public virtual void AbrirComprobanteNoFiscal(object estacion) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AbrirComprobanteNoFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AbrirComprobanteNoFiscal(estacion);
        }
        
        /// <summary>
        /// One slot with copias omitted.
        /// </summary>
        public virtual void CerrarComprobanteNoFiscal() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CerrarComprobanteNoFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[1];
            paramsArray[0] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("CerrarComprobanteNoFiscal");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// copias is a variant forwarded unchanged.
        /// </summary>
        public virtual void CerrarComprobanteNoFiscal(object copias) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CerrarComprobanteNoFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CerrarComprobanteNoFiscal(copias);
        }
        
        /// <summary>
        /// Forwards one line of text unchanged.
        /// </summary>
        public virtual void ImprimirTextoNoFiscal(string texto) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ImprimirTextoNoFiscal", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ImprimirTextoNoFiscal(texto);
        }
        
        /// <summary>
        /// 25 Missing slots matching the 25 outs of the full overload, from numeroZeta to
        /// cantidadNCAEmitidas, so the report's figures are discarded.
        /// </summary>
        public virtual void ReporteZ() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReporteZ", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[25];
            paramsArray[0] = System.Reflection.Missing.Value;
            paramsArray[1] = System.Reflection.Missing.Value;
            paramsArray[2] = System.Reflection.Missing.Value;
            paramsArray[3] = System.Reflection.Missing.Value;
            paramsArray[4] = System.Reflection.Missing.Value;
            paramsArray[5] = System.Reflection.Missing.Value;
            paramsArray[6] = System.Reflection.Missing.Value;
            paramsArray[7] = System.Reflection.Missing.Value;
            paramsArray[8] = System.Reflection.Missing.Value;
            paramsArray[9] = System.Reflection.Missing.Value;
            paramsArray[10] = System.Reflection.Missing.Value;
            paramsArray[11] = System.Reflection.Missing.Value;
            paramsArray[12] = System.Reflection.Missing.Value;
            paramsArray[13] = System.Reflection.Missing.Value;
            paramsArray[14] = System.Reflection.Missing.Value;
            paramsArray[15] = System.Reflection.Missing.Value;
            paramsArray[16] = System.Reflection.Missing.Value;
            paramsArray[17] = System.Reflection.Missing.Value;
            paramsArray[18] = System.Reflection.Missing.Value;
            paramsArray[19] = System.Reflection.Missing.Value;
            paramsArray[20] = System.Reflection.Missing.Value;
            paramsArray[21] = System.Reflection.Missing.Value;
            paramsArray[22] = System.Reflection.Missing.Value;
            paramsArray[23] = System.Reflection.Missing.Value;
            paramsArray[24] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("ReporteZ");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// Returns 25 boxed values in one COM call. Each must be converted by the caller, and the
        /// order is exactly as declared.
        /// </summary>
        public virtual void ReporteZ(out object numeroZeta, out object cantidadDFCancelados, out object cantidadDNFHEmitidos, out object cantidadDNFEmitidos, out object cantidadDFEmitidos, out object ultimoDocFiscalBC, out object ultimoDocFiscalA, out object montoVentasDocFiscal, out object montoIVADocFiscal, out object montoImpInternosDocFiscal, out object montoPercepcionesDocFiscal, out object montoIVANoInscriptoDocFiscal, out object ultimaNotaCreditoBC, out object ultimaNotaCreditoA, out object montoVentasNotaCredito, out object montoIVANotaCredito, out object montoImpInternosNotaCredito, out object montoPercepcionesNotaCredito, out object montoIVANoInscriptoNotaCredito, out object ultimoRemito, out object cantidadNCCanceladas, out object cantidadDFBCEmitidos, out object cantidadDFAEmitidos, out object cantidadNCBCEmitidas, out object cantidadNCAEmitidas) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReporteZ", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ReporteZ(out numeroZeta, out cantidadDFCancelados, out cantidadDNFHEmitidos, out cantidadDNFEmitidos, out cantidadDFEmitidos, out ultimoDocFiscalBC, out ultimoDocFiscalA, out montoVentasDocFiscal, out montoIVADocFiscal, out montoImpInternosDocFiscal, out montoPercepcionesDocFiscal, out montoIVANoInscriptoDocFiscal, out ultimaNotaCreditoBC, out ultimaNotaCreditoA, out montoVentasNotaCredito, out montoIVANotaCredito, out montoImpInternosNotaCredito, out montoPercepcionesNotaCredito, out montoIVANoInscriptoNotaCredito, out ultimoRemito, out cantidadNCCanceladas, out cantidadDFBCEmitidos, out cantidadDFAEmitidos, out cantidadNCBCEmitidas, out cantidadNCAEmitidas);
        }
        
        /// <summary>
        /// Same 25-slot layout as ReporteZ, aimed at the ReporteX COM method.
        /// </summary>
        public virtual void ReporteX() {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReporteX", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[25];
            paramsArray[0] = System.Reflection.Missing.Value;
            paramsArray[1] = System.Reflection.Missing.Value;
            paramsArray[2] = System.Reflection.Missing.Value;
            paramsArray[3] = System.Reflection.Missing.Value;
            paramsArray[4] = System.Reflection.Missing.Value;
            paramsArray[5] = System.Reflection.Missing.Value;
            paramsArray[6] = System.Reflection.Missing.Value;
            paramsArray[7] = System.Reflection.Missing.Value;
            paramsArray[8] = System.Reflection.Missing.Value;
            paramsArray[9] = System.Reflection.Missing.Value;
            paramsArray[10] = System.Reflection.Missing.Value;
            paramsArray[11] = System.Reflection.Missing.Value;
            paramsArray[12] = System.Reflection.Missing.Value;
            paramsArray[13] = System.Reflection.Missing.Value;
            paramsArray[14] = System.Reflection.Missing.Value;
            paramsArray[15] = System.Reflection.Missing.Value;
            paramsArray[16] = System.Reflection.Missing.Value;
            paramsArray[17] = System.Reflection.Missing.Value;
            paramsArray[18] = System.Reflection.Missing.Value;
            paramsArray[19] = System.Reflection.Missing.Value;
            paramsArray[20] = System.Reflection.Missing.Value;
            paramsArray[21] = System.Reflection.Missing.Value;
            paramsArray[22] = System.Reflection.Missing.Value;
            paramsArray[23] = System.Reflection.Missing.Value;
            paramsArray[24] = System.Reflection.Missing.Value;
            MethodInfo invokeMethodInfo = typeof(FiscalPrinterLib.IFiscal).GetMethod("ReporteX");
            invokeMethodInfo.Invoke(this.ocx, paramsArray);
        }

        /// <summary>
        /// Same 25 outs as ReporteZ, except that the first is numeroReporteX instead of numeroZeta.
        /// </summary>
        public virtual void ReporteX(out object numeroReporteX, out object cantidadDFCancelados, out object cantidadDNFHEmitidos, out object cantidadDNFEmitidos, out object cantidadDFEmitidos, out object ultimoDocFiscalBC, out object ultimoDocFiscalA, out object montoVentasDocFiscal, out object montoIVADocFiscal, out object montoImpInternosDocFiscal, out object montoPercepcionesDocFiscal, out object montoIVANoInscriptoDocFiscal, out object ultimaNotaCreditoBC, out object ultimaNotaCreditoA, out object montoVentasNotaCredito, out object montoIVANotaCredito, out object montoImpInternosNotaCredito, out object montoPercepcionesNotaCredito, out object montoIVANoInscriptoNotaCredito, out object ultimoRemito, out object cantidadNCCanceladas, out object cantidadDFBCEmitidos, out object cantidadDFAEmitidos, out object cantidadNCBCEmitidas, out object cantidadNCAEmitidas) {
            if (this.ocx == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReporteX", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ReporteX(out numeroReporteX, out cantidadDFCancelados, out cantidadDNFHEmitidos, out cantidadDNFEmitidos, out cantidadDFEmitidos, out ultimoDocFiscalBC, out ultimoDocFiscalA, out montoVentasDocFiscal, out montoIVADocFiscal, out montoImpInternosDocFiscal, out montoPercepcionesDocFiscal, out montoIVANoInscriptoDocFiscal, out ultimaNotaCreditoBC, out ultimaNotaCreditoA, out montoVentasNotaCredito, out montoIVANotaCredito, out montoImpInternosNotaCredito, out montoPercepcionesNotaCredito, out montoIVANoInscriptoNotaCredito, out ultimoRemito, out cantidadNCCanceladas, out cantidadDFBCEmitidos, out cantidadDFAEmitidos, out cantidadNCBCEmitidas, out cantidadNCAEmitidas);
        }
        
        /// <summary>
        /// Mono's AxHost throws NotSupportedException here before doing anything, so it never
        /// calls AttachInterfaces; this does, and the control stays without a window of its own.
        /// CreateSink is not called: Mono has no connection points, and the half-built
        /// ConnectionPointCookie it would leave throws from its finalizer and ends the process.
        /// </summary>
        protected override void CreateHandle() {
            try 
            {
                base.CreateHandle();
            }
            catch (System.NotSupportedException)
            {
                if (this.ocx == null)
                {
                    this.AttachInterfaces();
                }
            }
        }
        
        /// <summary>
        /// AxHost calls this override to subscribe to the control's events. Any exception is
        /// discarded, so a failure leaves no subscription and none of the public events below will
        /// fire.
        /// </summary>
        protected override void CreateSink() {
            try 
            {
                // The sink must exist before the cookie, because the connection point receives it
                // as the event target.
                this.eventMulticaster = new AxDALRALOREventMulticaster(this);
                // Connects the sink to ocx's connection point for _FiscalEvents. This depends on
                // ocx having been set by AttachInterfaces beforehand.
                this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(FiscalPrinterLib._FiscalEvents));
            }
            catch (System.Exception)
            {
            }
        }
        
        /// <summary>
        /// AxHost calls this override to end the event subscription. The field is not cleared
        /// afterwards, and any exception is discarded.
        /// </summary>
        protected override void DetachSink() {
            try 
            {
                // If CreateSink never assigned cookie, this throws and the catch below discards
                // it.
                this.cookie.Disconnect();
            }
            catch (System.Exception)
            {
            }
        }
        
        /// <summary>
        /// AxHost calls this override once the COM object exists. It is the only place ocx is
        /// assigned.
        /// </summary>
        protected override void AttachInterfaces() {
            try 
            {
                // If GetOcx returns an object that does not implement IFiscal, the cast throws,
                // the exception is discarded and ocx stays null. Every member then throws
                // InvalidActiveXStateException.
                // Under Mono GetOcx is always null (no COM), so the class is made by ProgId instead.
                this.ocx = (FiscalPrinterLib.IFiscal)(this.GetOcx() ?? Microsoft.VisualBasic.Interaction.CreateObject("FiscalPrinterLib.DALRALOR"));
            }
            catch (System.Exception)
            {
            }
        }
        
        
        /// <summary>
        /// Internal because events can only be invoked inside this class. These methods are the
        /// sole way other code in the assembly can fire them. The sender is passed on as received,
        /// not replaced with this control.
        /// </summary>
        internal void RaiseOnImpresoraNoResponde(object sender, _FiscalEvents_ImpresoraNoRespondeEvent e) {
            if (this.ImpresoraNoResponde != null)
            {
                this.ImpresoraNoResponde(sender, e);
            }
        }
        
        /// <summary>
        /// Fires EventoImpresora only when at least one handler is attached. With no subscribers
        /// the call does nothing.
        /// </summary>
        internal void RaiseOnEventoImpresora(object sender, _FiscalEvents_EventoImpresoraEvent e) {
            if (this.EventoImpresora != null)
            {
                this.EventoImpresora(sender, e);
            }
        }
        
        /// <summary>
        /// Same null-checked forwarding for EventoFiscal, with its typed event-args object passed
        /// through.
        /// </summary>
        internal void RaiseOnEventoFiscal(object sender, _FiscalEvents_EventoFiscalEvent e) {
            if (this.EventoFiscal != null)
            {
                this.EventoFiscal(sender, e);
            }
        }
        
        /// <summary>
        /// Forwards to ErrorImpresora subscribers, if any, with the given sender and arguments.
        /// </summary>
        internal void RaiseOnErrorImpresora(object sender, _FiscalEvents_ErrorImpresoraEvent e) {
            if (this.ErrorImpresora != null)
            {
                this.ErrorImpresora(sender, e);
            }
        }
        
        /// <summary>
        /// Forwards to EventoCajon subscribers, if any. This is independent of reads of the
        /// CajonAbierto property.
        /// </summary>
        internal void RaiseOnEventoCajon(object sender, _FiscalEvents_EventoCajonEvent e) {
            if (this.EventoCajon != null)
            {
                this.EventoCajon(sender, e);
            }
        }
        
        /// <summary>
        /// Forwards to ErrorFiscal subscribers, if any, unchanged.
        /// </summary>
        internal void RaiseOnErrorFiscal(object sender, _FiscalEvents_ErrorFiscalEvent e) {
            if (this.ErrorFiscal != null)
            {
                this.ErrorFiscal(sender, e);
            }
        }
        
        /// <summary>
        /// Uses plain System.EventArgs because ImpresoraOcupada carries no data of its own.
        /// </summary>
        internal void RaiseOnImpresoraOcupada(object sender, System.EventArgs e) {
            if (this.ImpresoraOcupada != null)
            {
                this.ImpresoraOcupada(sender, e);
            }
        }
        
        /// <summary>
        /// Uses plain System.EventArgs as well. It does not touch the HuboFaltaPapel property.
        /// </summary>
        internal void RaiseOnFaltaPapel(object sender, System.EventArgs e) {
            if (this.FaltaPapel != null)
            {
                this.FaltaPapel(sender, e);
            }
        }
        
        /// <summary>
        /// Forwards ProgresoDeteccion arguments to subscribers, if any.
        /// </summary>
        internal void RaiseOnProgresoDeteccion(object sender, _FiscalEvents_ProgresoDeteccionEvent e) {
            if (this.ProgresoDeteccion != null)
            {
                this.ProgresoDeteccion(sender, e);
            }
        }
        
        /// <summary>
        /// Plain System.EventArgs signal to ImpresoraOK subscribers, if any.
        /// </summary>
        internal void RaiseOnImpresoraOK(object sender, System.EventArgs e) {
            if (this.ImpresoraOK != null)
            {
                this.ImpresoraOK(sender, e);
            }
        }
        
        /// <summary>
        /// Default designer event, per the class attribute. It is raised only through
        /// RaiseOnImpresoraNoResponde.
        /// </summary>
        public event _FiscalEvents_ImpresoraNoRespondeEventHandler ImpresoraNoResponde;
        
        /// <summary>
        /// Raised only through RaiseOnEventoImpresora, and only while the CreateSink subscription
        /// is connected.
        /// </summary>
        public event _FiscalEvents_EventoImpresoraEventHandler EventoImpresora;
        
        /// <summary>
        /// Raised only through RaiseOnEventoFiscal.
        /// </summary>
        public event _FiscalEvents_EventoFiscalEventHandler EventoFiscal;
        
        /// <summary>
        /// Raised only through RaiseOnErrorImpresora.
        /// </summary>
        public event _FiscalEvents_ErrorImpresoraEventHandler ErrorImpresora;
        
        /// <summary>
        /// Raised only through RaiseOnEventoCajon.
        /// </summary>
        public event _FiscalEvents_EventoCajonEventHandler EventoCajon;
        
        /// <summary>
        /// Raised only through RaiseOnErrorFiscal.
        /// </summary>
        public event _FiscalEvents_ErrorFiscalEventHandler ErrorFiscal;
        
        /// <summary>
        /// Standard EventHandler, raised only through RaiseOnImpresoraOcupada.
        /// </summary>
        public event System.EventHandler ImpresoraOcupada;
        
        /// <summary>
        /// Standard EventHandler, raised only through RaiseOnFaltaPapel.
        /// </summary>
        public event System.EventHandler FaltaPapel;
        
        /// <summary>
        /// Typed handler, raised only through RaiseOnProgresoDeteccion.
        /// </summary>
        public event _FiscalEvents_ProgresoDeteccionEventHandler ProgresoDeteccion;
        
        /// <summary>
        /// Standard EventHandler, raised only through RaiseOnImpresoraOK.
        /// </summary>
        public event System.EventHandler ImpresoraOK;
    }
}
