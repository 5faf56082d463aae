// Stand-in for the fiscal printer's COM library (FiscalPrinterLib), not the real device: an in-memory printer.
// The wrapper finds this class by its full name, as CreateObject would find a coclass by ProgId.
// Ticket members write to Papel; every other member does nothing and returns default values.
using System;
using System.Collections.Generic;
using System.Globalization;

namespace FiscalPrinterLib
{
    /// <summary>
    /// No member here talks to a device: ticket members only append text to the shared static
    /// Papel, and every other member ignores its arguments and returns false, zero, null or an
    /// empty value, where the real library sends commands to the printer and reports its answers
    /// and state.
    /// </summary>
    public class DALRALOR : IFiscal
    {
        /// <summary>
        /// Lines "printed" by every instance, oldest first.
        /// </summary>
        public static readonly List<string> Papel = new List<string>();
        private double total, pagado;

        private static string Monto(double monto) { return monto.ToString("0.00", CultureInfo.InvariantCulture); }

        public void AbrirComprobanteFiscal(DocumentosFiscales tipo) { total = 0; pagado = 0; Papel.Add("COMPROBANTE FISCAL"); }
        /// <summary>
        /// The iVA and impuestosInternos arguments are ignored, and the total only adds cantidad
        /// times monto (2 x 10 adds 20) with no tax calculation, while the real printer receives
        /// the rate and computes the tax itself.
        /// </summary>
        public void ImprimirItem(string descripcion, double cantidad, double monto, double iVA, double impuestosInternos) { total += cantidad * monto; Papel.Add(descripcion + " " + cantidad.ToString(CultureInfo.InvariantCulture) + " x " + Monto(monto)); }
        public void Subtotal(bool imprime, out object cantidadItemsVendidos, out object montoVentas, out object montoIVA, out object montoPagado, out object montoIVANoInscripto, out object montoImpuestosInternos)
        {
            // Only montoVentas and montoPagado are filled; the item count and all tax amounts come
            // back as null, whereas the real printer reports them for the open voucher.
            cantidadItemsVendidos = default; montoVentas = total; montoIVA = default; montoPagado = pagado; montoIVANoInscripto = default; montoImpuestosInternos = default;
            if (imprime) Papel.Add("SUBTOTAL " + Monto(total));
        }
        public void ImprimirPago(string descripcion, double monto, object descripcionAdicional, out object restoPorPagar) { pagado += monto; restoPorPagar = total - pagado; Papel.Add(descripcion + " " + Monto(monto)); }
        /// <summary>
        /// The voucher number always comes from incrementing UltimoDocumentoFiscalBC, whatever type
        /// was opened, and copias is ignored. Since the counter is per instance, each new printer
        /// starts at 1, while the real printer takes its numbering from its fiscal memory.
        /// </summary>
        public void CerrarComprobanteFiscal(object copias, out object numero) { numero = ++UltimoDocumentoFiscalBC; Papel.Add("TOTAL " + Monto(total)); Papel.Add("NRO " + numero); }

        public int Puerto { get; set; }
        public bool DescripcionesLargas { get; set; }
        public ModelosDeImpresoras Modelo { get; set; }
        public bool UsarASCII { get; set; }
        public bool kIVA { get; set; }
        public bool UsarDisplay { get; set; }
        public bool HuboFaltaPapel { get; set; }
        public bool HuboErrorMecanico { get; set; }
        public bool HuboErrorFiscal { get; set; }
        public bool EventosIndividuales { get; set; }
        public bool CajonAbierto { get; set; }
        public bool PrecioBase { get; set; }
        public bool ImpuestoInternoFijo { get; set; }
        public System.DateTime FechaHoraFiscal { get; set; }
        public int UltimoDocumentoFiscalBC { get; set; }
        public int UltimoDocumentoFiscalA { get; set; }
        public int ContadorImpresoraOcupada { get; set; }
        public int EstadoControlador { get; set; }
        public string DescripcionEstadoControlador { get; set; }
        public int Baudios { get; set; }
        public bool ImpuestoInternoPorMonto { get; set; }
        public bool ReintentoConstante { get; set; }
        public bool ModoStatPrn { get; set; }
        public bool HuboStatPrn { get; set; }
        public TiposDeTransporte Transporte { get; set; }
        public string DireccionIP { get; set; }
        public bool SoportaStatPRN { get; set; }
        public string Version { get; set; }
        public bool VerificacionCompletaDeErrores { get; set; }
        public Documentos DocumentoEnCurso { get; set; }
        public string DescripcionDocumentoEnCurso { get; set; }
        public bool UltimoDocumentoFueCancelado { get; set; }
        public int UltimaNotaCreditoBC { get; set; }
        public int UltimaNotaCreditoA { get; set; }
        public int UltimoRemito { get; set; }
        public int PrimerNumeroDeDocumentoActual { get; set; }
        public int PaginasDeUltimoDocumento { get; set; }
        public int Reintentos { get; set; }
        public int TiempoDeEspera { get; set; }
        public string DobleAncho { get; set; }
        public TiposDeResumenIVA ResumenIVA { get; set; }
        public int Interlineado { get; set; }
        public void ImprimirInfoEnDNFH(int iDCampo, string texto, object cantidad) { }
        public void CambiarCodigoIngresosBrutos(string codigo) { }
        public void CambiarFechaInicioActividades(System.DateTime fecha) { }
        public bool VerificarModelo() { return default; }
        public void AutodetectarModelo() { }
        public void ObtenerConfiguracion(out object limiteConsumidorFinal, out object limiteTicketFactura, out object porcentajeIVANoInscripto, out object numeroDeCopiasMaximo, out object imprimeCambio, out object imprimeLeyendasOpcionales, out object tipoDeCorte, out object imprimeMarco, out object reImprimeDocumentos, out object descripcionDelMedioDePago, out object sonido, out object altoHoja, out object anchoHoja, out object estacionImpresionReportesXZ, out object modoImpresion, out object chequeoDesbordeCompleto, out object chequeoTapaAbierta) { limiteConsumidorFinal = default; limiteTicketFactura = default; porcentajeIVANoInscripto = default; numeroDeCopiasMaximo = default; imprimeCambio = default; imprimeLeyendasOpcionales = default; tipoDeCorte = default; imprimeMarco = default; reImprimeDocumentos = default; descripcionDelMedioDePago = default; sonido = default; altoHoja = default; anchoHoja = default; estacionImpresionReportesXZ = default; modoImpresion = default; chequeoDesbordeCompleto = default; chequeoTapaAbierta = default; }
        public bool LeerIVA(DocumentosIVA documento, out double alicuota, out double montoIVA, out double impuestosInternos, out double iVANoInscripto, out double baseImponible) { alicuota = default; montoIVA = default; impuestosInternos = default; iVANoInscripto = default; baseImponible = default; return default; }
        public bool LeerPercepcionesPorIVA(DocumentosIVA documento, out double alicuota, out double montoPercepcion) { alicuota = default; montoPercepcion = default; return default; }
        public bool LeerPercepcionesGenerales(DocumentosIVA documento, out double montoPercepcion) { montoPercepcion = default; return default; }
        public void LeerMontoTotal(DocumentosIVA documento, out double montoTotal) { montoTotal = default; }
        public void ObtenerCAIUltimoDocumentoA(out object documento, out object primerNumero, out object ultimoNumero, out object cAI) { documento = default; primerNumero = default; ultimoNumero = default; cAI = default; }
        public bool Capacidades(CapacidadesSoportadas capacidad, object subCapacidad, out object resultado) { resultado = default; return default; }
        public string get_NombreDeFantasia(int linea) { return default; }
        public void set_NombreDeFantasia(int linea, string pVal) { }
        public bool LeerPercepcionesPorDescripcion(DocumentosIVA documento, out string descripcion, out double montoPercepcion) { descripcion = default; montoPercepcion = default; return default; }
        public void DevolverPago(string descripcion, double monto, object descripcionAdicional, out object restoPorPagar) { restoPorPagar = default; }
        public void BorrarFantasiaEncabezadoCola(bool borrarFantasia, bool borrarEncabezado, bool borrarCola) { }
        public void BorrarDocumentoDeReferencia() { }
        public void ApagarIndicadorDeTambor() { }
        public void EstadoInternoImpresor(out object estado, out object descripcion) { estado = default; descripcion = default; }
        public void ImprimirFirmaOpcionalEnCierreDNFH(bool imprimeFirma) { }
        public void ReporteZIndividualPorNumero(int numero, out object fechaZeta, out object numeroZeta, out object ultimoDocFiscalBC, out object ultimoDocFiscalA, out object montoVentasDocFiscal, out object montoIVADocFiscal, out object montoImpInternosDocFiscal, out object montoPercepcionesDocFiscal, out object montoIVANoInscriptoDocFiscal, out object ultimaNotaCreditoBC, out object ultimaNotaCreditoA, out object montoVentasNotaCredito, out object montoIVANotaCredito, out object montoImpInternosNotaCredito, out object montoPercepcionesNotaCredito, out object montoIVANoInscriptoNotaCredito, out object ultimoRemito) { fechaZeta = default; numeroZeta = default; ultimoDocFiscalBC = default; ultimoDocFiscalA = default; montoVentasDocFiscal = default; montoIVADocFiscal = default; montoImpInternosDocFiscal = default; montoPercepcionesDocFiscal = default; montoIVANoInscriptoDocFiscal = default; ultimaNotaCreditoBC = default; ultimaNotaCreditoA = default; montoVentasNotaCredito = default; montoIVANotaCredito = default; montoImpInternosNotaCredito = default; montoPercepcionesNotaCredito = default; montoIVANoInscriptoNotaCredito = default; ultimoRemito = default; }
        public void ReporteZIndividualPorFecha(System.DateTime fecha, out object fechaZeta, out object numeroZeta, out object ultimoDocFiscalBC, out object ultimoDocFiscalA, out object montoVentasDocFiscal, out object montoIVADocFiscal, out object montoImpInternosDocFiscal, out object montoPercepcionesDocFiscal, out object montoIVANoInscriptoDocFiscal, out object ultimaNotaCreditoBC, out object ultimaNotaCreditoA, out object montoVentasNotaCredito, out object montoIVANotaCredito, out object montoImpInternosNotaCredito, out object montoPercepcionesNotaCredito, out object montoIVANoInscriptoNotaCredito, out object ultimoRemito) { fechaZeta = default; numeroZeta = default; ultimoDocFiscalBC = default; ultimoDocFiscalA = default; montoVentasDocFiscal = default; montoIVADocFiscal = default; montoImpInternosDocFiscal = default; montoPercepcionesDocFiscal = default; montoIVANoInscriptoDocFiscal = default; ultimaNotaCreditoBC = default; ultimaNotaCreditoA = default; montoVentasNotaCredito = default; montoIVANotaCredito = default; montoImpInternosNotaCredito = default; montoPercepcionesNotaCredito = default; montoIVANoInscriptoNotaCredito = default; ultimoRemito = default; }
        public void CambiarResponsabilidadIVA(TiposResponsabilidadImpresor responsabilidadIVA) { }
        public void ObtenerNombreDeFantasia(out string primeraLinea, out string segundaLinea) { primeraLinea = default; segundaLinea = default; }
        public void LeerMemoriaDeTrabajo(out object cantidadDFCancelados, out object cantidadDNFEmitidos, out object cantidadDFEmitidos, out object ultimoDocFiscalBC, out object ultimoDocFiscalA, out object montoVentasDocFiscal, out object montoIVADocFiscal, out object montoImpInternosDocFiscal, out object montoPercepcionesDocFiscal, out object montoIVANoInscriptoDocFiscal, out object ultimaNotaCreditoBC, out object ultimaNotaCreditoA, out object montoVentasNotaCredito, out object montoIVANotaCredito, out object montoImpInternosNotaCredito, out object montoPercepcionesNotaCredito, out object montoIVANoInscriptoNotaCredito, out object ultimoRemito, out object cantidadNCCanceladas, out object cantidadDFBCEmitidos, out object cantidadDFAEmitidos, out object cantidadNCBCEmitidas, out object cantidadNCAEmitidas) { cantidadDFCancelados = default; cantidadDNFEmitidos = default; cantidadDFEmitidos = default; ultimoDocFiscalBC = default; ultimoDocFiscalA = default; montoVentasDocFiscal = default; montoIVADocFiscal = default; montoImpInternosDocFiscal = default; montoPercepcionesDocFiscal = default; montoIVANoInscriptoDocFiscal = default; ultimaNotaCreditoBC = default; ultimaNotaCreditoA = default; montoVentasNotaCredito = default; montoIVANotaCredito = default; montoImpInternosNotaCredito = default; montoPercepcionesNotaCredito = default; montoIVANoInscriptoNotaCredito = default; ultimoRemito = default; cantidadNCCanceladas = default; cantidadDFBCEmitidos = default; cantidadDFAEmitidos = default; cantidadNCBCEmitidas = default; cantidadNCAEmitidas = default; }
        public void ObtenerConfiguracionCompleta() { }
        public void ConfigurarControladorCompleto(bool imprimir, bool defaults, object limiteConsumidorFinal, object limiteTicketFactura, object porcentajeIVANoInscripto, object numeroDeCopias, object imprimeCambio, object imprimeLeyendasOpcionales, object tipoDeCorte, object imprimeMarco, object reImprimeDocumentos, object descripcionDelMedioDePago, object sonido, object altoHoja, object anchoHoja, object estacionImpresionReportesXZ, object modoImpresion) { }
        public void ConfigurarControladorPorBloque(double limiteConsFinal, double limiteTiqueFactura, double porcentajeIVANoIns, NumeroDeCopias numeroCopias, bool impresionCambio, bool impresionLeyendasOpcionales, TipoDeCorteDePapel cortePapel) { }
        public void ReComenzar() { }
        public void Abortar() { }
        public void EnviarStatPrn() { }
        public string get_Encabezado(int linea) { return default; }
        public void set_Encabezado(int linea, string pVal) { }
        public void PedidoDeStatus() { }
        public void PedirPrimerIVA() { }
        public void PedirSiguienteIVA() { }
        public void AbrirComprobanteNoFiscalEnSlip() { }
        public void BajaFiscal(object numeroDeSerie) { }
        public void ConfigurarControlador(ParametrosDeConfiguracion parametro, string valor) { }
        public void CargarLogo(string archivoBMP) { }
        public void CambiarVelocidad(int velocidad) { }
        public string ObtenerVersionDelControlador() { return default; }
        public void DetalleRecibo(string detalle) { }
        public void AbrirDNFH(DocumentosNoFiscales tipo, object identificacion) { }
        public void ImprimirItemEnRemito(string descripcion, double cantidad) { }
        public void ImprimirItemEnCuenta(System.DateTime fechaComprobante, string comprobante, string descripcion, double debe, double haber) { }
        public void ImprimirItemEnCotizacion(string detalle) { }
        public void CerrarDNFH(object copias, out object numero) { numero = default; }
        public void CancelarComprobante() { }
        public void ReimprimirComprobante() { }
        public string get_DocumentoDeReferencia(int linea) { return default; }
        public void set_DocumentoDeReferencia(int linea, string pVal) { }
        public bool get_IndicadorFiscal(int flag) { return default; }
        public bool get_IndicadorImpresora(int flag) { return default; }
        public void AutodetectarControlador(object puerto) { }
        public void Comenzar() { }
        public void Finalizar() { }
        public void DatosCliente(string nombre, string nroDocumento, TiposDeDocumento tipoDocumento, TiposDeResponsabilidades responsabilidadIVA, object direccion) { }
        public void EspecificarIVANoInscripto(double monto) { }
        public void EspecificarPercepcionGlobal(string nombre, double monto) { }
        public void EspecificarPercepcionPorIVA(string nombre, double monto, double iVA) { }
        public void CortarComprobanteNoFiscal() { }
        public void ReporteZPorFechas(System.DateTime desde, System.DateTime hasta, bool reporteGlobal) { }
        public void TratarDeCancelarTodo() { }
        public void ReporteZPorNumeros(int desde, int hasta, bool reporteGlobal) { }
        public void MostrarEnDisplay(string texto, TiposDeDisplay destino) { }
        public void DNFHFarmacias(int copias) { }
        public void DNFHReparto(int copias) { }
        public void AvanzarPapel(TiposDePapel papel, int lineas) { }
        public void DescuentoGeneral(string descripcion, double monto, bool enNegativo) { }
        public string get_Respuesta(int campo) { return default; }
        public void ObtenerDatosDeConfiguracion() { }
        public string DescripcionStatusFiscal(int numero) { return default; }
        public string DescripcionStatusImpresor(int numero) { return default; }
        public void ObtenerDatosDeInicializacion(out object nroCUIT, out object razonSocial, out object nroSerie, out object fechaIncializacion, out object nroPOS, out object fechaIniActividades, out object codIngBrutos, out object respIVA) { nroCUIT = default; razonSocial = default; nroSerie = default; fechaIncializacion = default; nroPOS = default; fechaIniActividades = default; codIngBrutos = default; respIVA = default; }
        public void CapacidadRestante(out object totalCierresZeta, out object cierreZetaActual) { totalCierresZeta = default; cierreZetaActual = default; }
        public void DescuentoUltimoItem(string descripcion, double monto, bool enNegativo) { }
        public void AbrirCajonDeDinero() { }
        public void ImprimirCodigoDeBarras(TiposDeCodigoDeBarras tipo, string codigo, bool imprimeNumeros, bool imprimeAhora) { }
        public void ImprimirVoucher(string nombreCliente, string nombreTarjeta, TiposDeVouchers tipo, string numeroDeTarjeta, System.DateTime fechaDeVencimiento, TiposDeTarjetas tipoTarjeta, int cuotas, string codigoDeComercio, int numeroDeTerminal, int numeroDeLote, int numero, TiposDeIngresoDeTarjeta tipoIngreso, TiposOperacionDeTarjeta tipoOperacion, int numeroAutorizacion, string monto, object numeroComprobanteAsociado, int copias, object vendedor, object estacion) { }
        public void DevolucionDescuento(string descripcion, double monto, double iVA, double impuestosInternos, bool enNegativo, TiposDeDescuentos tipo) { }
        public void EspecificarNombreDeFantasia(string primeraLinea, string segundaLinea) { }
        public void Enviar(string comando) { }
        public string Recibir() { return default; }
        public void ImprimirTextoFiscal(string texto) { }
        public void CancelarComprobanteFiscal() { }
        public void AbrirComprobanteNoFiscal(object estacion) { }
        public void CerrarComprobanteNoFiscal(object copias) { }
        public void ImprimirTextoNoFiscal(string texto) { }
        public void ReporteZ(out object numeroZeta, out object cantidadDFCancelados, out object cantidadDNFHEmitidos, out object cantidadDNFEmitidos, out object cantidadDFEmitidos, out object ultimoDocFiscalBC, out object ultimoDocFiscalA, out object montoVentasDocFiscal, out object montoIVADocFiscal, out object montoImpInternosDocFiscal, out object montoPercepcionesDocFiscal, out object montoIVANoInscriptoDocFiscal, out object ultimaNotaCreditoBC, out object ultimaNotaCreditoA, out object montoVentasNotaCredito, out object montoIVANotaCredito, out object montoImpInternosNotaCredito, out object montoPercepcionesNotaCredito, out object montoIVANoInscriptoNotaCredito, out object ultimoRemito, out object cantidadNCCanceladas, out object cantidadDFBCEmitidos, out object cantidadDFAEmitidos, out object cantidadNCBCEmitidas, out object cantidadNCAEmitidas) { numeroZeta = default; cantidadDFCancelados = default; cantidadDNFHEmitidos = default; cantidadDNFEmitidos = default; cantidadDFEmitidos = default; ultimoDocFiscalBC = default; ultimoDocFiscalA = default; montoVentasDocFiscal = default; montoIVADocFiscal = default; montoImpInternosDocFiscal = default; montoPercepcionesDocFiscal = default; montoIVANoInscriptoDocFiscal = default; ultimaNotaCreditoBC = default; ultimaNotaCreditoA = default; montoVentasNotaCredito = default; montoIVANotaCredito = default; montoImpInternosNotaCredito = default; montoPercepcionesNotaCredito = default; montoIVANoInscriptoNotaCredito = default; ultimoRemito = default; cantidadNCCanceladas = default; cantidadDFBCEmitidos = default; cantidadDFAEmitidos = default; cantidadNCBCEmitidas = default; cantidadNCAEmitidas = default; }
        public void ReporteX(out object numeroReporteX, out object cantidadDFCancelados, out object cantidadDNFHEmitidos, out object cantidadDNFEmitidos, out object cantidadDFEmitidos, out object ultimoDocFiscalBC, out object ultimoDocFiscalA, out object montoVentasDocFiscal, out object montoIVADocFiscal, out object montoImpInternosDocFiscal, out object montoPercepcionesDocFiscal, out object montoIVANoInscriptoDocFiscal, out object ultimaNotaCreditoBC, out object ultimaNotaCreditoA, out object montoVentasNotaCredito, out object montoIVANotaCredito, out object montoImpInternosNotaCredito, out object montoPercepcionesNotaCredito, out object montoIVANoInscriptoNotaCredito, out object ultimoRemito, out object cantidadNCCanceladas, out object cantidadDFBCEmitidos, out object cantidadDFAEmitidos, out object cantidadNCBCEmitidas, out object cantidadNCAEmitidas) { numeroReporteX = default; cantidadDFCancelados = default; cantidadDNFHEmitidos = default; cantidadDNFEmitidos = default; cantidadDFEmitidos = default; ultimoDocFiscalBC = default; ultimoDocFiscalA = default; montoVentasDocFiscal = default; montoIVADocFiscal = default; montoImpInternosDocFiscal = default; montoPercepcionesDocFiscal = default; montoIVANoInscriptoDocFiscal = default; ultimaNotaCreditoBC = default; ultimaNotaCreditoA = default; montoVentasNotaCredito = default; montoIVANotaCredito = default; montoImpInternosNotaCredito = default; montoPercepcionesNotaCredito = default; montoIVANoInscriptoNotaCredito = default; ultimoRemito = default; cantidadNCCanceladas = default; cantidadDFBCEmitidos = default; cantidadDFAEmitidos = default; cantidadNCBCEmitidas = default; cantidadNCAEmitidas = default; }
    }
}
