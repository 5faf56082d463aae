// Stand-in for the fiscal printer's COM library (FiscalPrinterLib), not the real device or its type library.
// It declares only the types and members that the AxHost wrapper in 002_AxFiscalPrinterLib calls, so the
// wrapper builds and runs under Mono, where there is no COM. Enums carry no values: callers only pass them through.
using System;
using System.Runtime.InteropServices;

namespace FiscalPrinterLib
{
    /// <summary>
    /// What the wrapper forwards to. [Optional] marks the parameters the wrapper's short overloads
    /// fill with Missing.Value when they call through reflection.
    /// </summary>
    public interface IFiscal
    {
        int Puerto { get; set; }
        bool DescripcionesLargas { get; set; }
        ModelosDeImpresoras Modelo { get; set; }
        bool UsarASCII { get; set; }
        bool kIVA { get; set; }
        bool UsarDisplay { get; set; }
        bool HuboFaltaPapel { get; }
        bool HuboErrorMecanico { get; }
        bool HuboErrorFiscal { get; }
        bool EventosIndividuales { get; set; }
        bool CajonAbierto { get; }
        bool PrecioBase { get; set; }
        bool ImpuestoInternoFijo { get; set; }
        System.DateTime FechaHoraFiscal { get; set; }
        int UltimoDocumentoFiscalBC { get; }
        int UltimoDocumentoFiscalA { get; }
        int ContadorImpresoraOcupada { get; }
        int EstadoControlador { get; }
        string DescripcionEstadoControlador { get; }
        int Baudios { get; set; }
        bool ImpuestoInternoPorMonto { get; set; }
        bool ReintentoConstante { get; set; }
        bool ModoStatPrn { get; set; }
        bool HuboStatPrn { get; }
        TiposDeTransporte Transporte { get; set; }
        string DireccionIP { get; set; }
        bool SoportaStatPRN { get; }
        string Version { get; }
        bool VerificacionCompletaDeErrores { get; set; }
        Documentos DocumentoEnCurso { get; }
        string DescripcionDocumentoEnCurso { get; }
        bool UltimoDocumentoFueCancelado { get; }
        int UltimaNotaCreditoBC { get; }
        int UltimaNotaCreditoA { get; }
        int UltimoRemito { get; }
        int PrimerNumeroDeDocumentoActual { get; }
        int PaginasDeUltimoDocumento { get; }
        int Reintentos { get; set; }
        int TiempoDeEspera { get; set; }
        string DobleAncho { get; }
        TiposDeResumenIVA ResumenIVA { get; set; }
        int Interlineado { get; set; }
        void ImprimirInfoEnDNFH(int iDCampo, string texto, [Optional] object cantidad);
        void CambiarCodigoIngresosBrutos(string codigo);
        void CambiarFechaInicioActividades(System.DateTime fecha);
        bool VerificarModelo();
        void AutodetectarModelo();
        void ObtenerConfiguracion([Optional] out object limiteConsumidorFinal, [Optional] out object limiteTicketFactura, [Optional] out object porcentajeIVANoInscripto, [Optional] out object numeroDeCopiasMaximo, [Optional] out object imprimeCambio, [Optional] out object imprimeLeyendasOpcionales, [Optional] out object tipoDeCorte, [Optional] out object imprimeMarco, [Optional] out object reImprimeDocumentos, [Optional] out object descripcionDelMedioDePago, [Optional] out object sonido, [Optional] out object altoHoja, [Optional] out object anchoHoja, [Optional] out object estacionImpresionReportesXZ, [Optional] out object modoImpresion, [Optional] out object chequeoDesbordeCompleto, [Optional] out object chequeoTapaAbierta);
        bool LeerIVA(DocumentosIVA documento, out double alicuota, out double montoIVA, out double impuestosInternos, out double iVANoInscripto, out double baseImponible);
        bool LeerPercepcionesPorIVA(DocumentosIVA documento, out double alicuota, out double montoPercepcion);
        bool LeerPercepcionesGenerales(DocumentosIVA documento, out double montoPercepcion);
        void LeerMontoTotal(DocumentosIVA documento, out double montoTotal);
        void ObtenerCAIUltimoDocumentoA([Optional] out object documento, [Optional] out object primerNumero, [Optional] out object ultimoNumero, [Optional] out object cAI);
        bool Capacidades(CapacidadesSoportadas capacidad, [Optional] object subCapacidad, [Optional] out object resultado);
        string get_NombreDeFantasia(int linea);
        void set_NombreDeFantasia(int linea, string pVal);
        bool LeerPercepcionesPorDescripcion(DocumentosIVA documento, out string descripcion, out double montoPercepcion);
        void DevolverPago(string descripcion, double monto, [Optional] object descripcionAdicional, [Optional] out object restoPorPagar);
        void BorrarFantasiaEncabezadoCola(bool borrarFantasia, bool borrarEncabezado, bool borrarCola);
        void BorrarDocumentoDeReferencia();
        void ApagarIndicadorDeTambor();
        void EstadoInternoImpresor([Optional] out object estado, [Optional] out object descripcion);
        void ImprimirFirmaOpcionalEnCierreDNFH(bool imprimeFirma);
        void ReporteZIndividualPorNumero(int numero, [Optional] out object fechaZeta, [Optional] out object numeroZeta, [Optional] out object ultimoDocFiscalBC, [Optional] out object ultimoDocFiscalA, [Optional] out object montoVentasDocFiscal, [Optional] out object montoIVADocFiscal, [Optional] out object montoImpInternosDocFiscal, [Optional] out object montoPercepcionesDocFiscal, [Optional] out object montoIVANoInscriptoDocFiscal, [Optional] out object ultimaNotaCreditoBC, [Optional] out object ultimaNotaCreditoA, [Optional] out object montoVentasNotaCredito, [Optional] out object montoIVANotaCredito, [Optional] out object montoImpInternosNotaCredito, [Optional] out object montoPercepcionesNotaCredito, [Optional] out object montoIVANoInscriptoNotaCredito, [Optional] out object ultimoRemito);
        void ReporteZIndividualPorFecha(System.DateTime fecha, [Optional] out object fechaZeta, [Optional] out object numeroZeta, [Optional] out object ultimoDocFiscalBC, [Optional] out object ultimoDocFiscalA, [Optional] out object montoVentasDocFiscal, [Optional] out object montoIVADocFiscal, [Optional] out object montoImpInternosDocFiscal, [Optional] out object montoPercepcionesDocFiscal, [Optional] out object montoIVANoInscriptoDocFiscal, [Optional] out object ultimaNotaCreditoBC, [Optional] out object ultimaNotaCreditoA, [Optional] out object montoVentasNotaCredito, [Optional] out object montoIVANotaCredito, [Optional] out object montoImpInternosNotaCredito, [Optional] out object montoPercepcionesNotaCredito, [Optional] out object montoIVANoInscriptoNotaCredito, [Optional] out object ultimoRemito);
        void CambiarResponsabilidadIVA(TiposResponsabilidadImpresor responsabilidadIVA);
        void ObtenerNombreDeFantasia(out string primeraLinea, out string segundaLinea);
        void LeerMemoriaDeTrabajo([Optional] out object cantidadDFCancelados, [Optional] out object cantidadDNFEmitidos, [Optional] out object cantidadDFEmitidos, [Optional] out object ultimoDocFiscalBC, [Optional] out object ultimoDocFiscalA, [Optional] out object montoVentasDocFiscal, [Optional] out object montoIVADocFiscal, [Optional] out object montoImpInternosDocFiscal, [Optional] out object montoPercepcionesDocFiscal, [Optional] out object montoIVANoInscriptoDocFiscal, [Optional] out object ultimaNotaCreditoBC, [Optional] out object ultimaNotaCreditoA, [Optional] out object montoVentasNotaCredito, [Optional] out object montoIVANotaCredito, [Optional] out object montoImpInternosNotaCredito, [Optional] out object montoPercepcionesNotaCredito, [Optional] out object montoIVANoInscriptoNotaCredito, [Optional] out object ultimoRemito, [Optional] out object cantidadNCCanceladas, [Optional] out object cantidadDFBCEmitidos, [Optional] out object cantidadDFAEmitidos, [Optional] out object cantidadNCBCEmitidas, [Optional] out object cantidadNCAEmitidas);
        void ObtenerConfiguracionCompleta();
        void ConfigurarControladorCompleto(bool imprimir, bool defaults, [Optional] object limiteConsumidorFinal, [Optional] object limiteTicketFactura, [Optional] object porcentajeIVANoInscripto, [Optional] object numeroDeCopias, [Optional] object imprimeCambio, [Optional] object imprimeLeyendasOpcionales, [Optional] object tipoDeCorte, [Optional] object imprimeMarco, [Optional] object reImprimeDocumentos, [Optional] object descripcionDelMedioDePago, [Optional] object sonido, [Optional] object altoHoja, [Optional] object anchoHoja, [Optional] object estacionImpresionReportesXZ, [Optional] object modoImpresion);
        void ConfigurarControladorPorBloque(double limiteConsFinal, double limiteTiqueFactura, double porcentajeIVANoIns, NumeroDeCopias numeroCopias, bool impresionCambio, bool impresionLeyendasOpcionales, TipoDeCorteDePapel cortePapel);
        void ReComenzar();
        void Abortar();
        void EnviarStatPrn();
        string get_Encabezado(int linea);
        void set_Encabezado(int linea, string pVal);
        void PedidoDeStatus();
        void Subtotal(bool imprime, [Optional] out object cantidadItemsVendidos, [Optional] out object montoVentas, [Optional] out object montoIVA, [Optional] out object montoPagado, [Optional] out object montoIVANoInscripto, [Optional] out object montoImpuestosInternos);
        void PedirPrimerIVA();
        void PedirSiguienteIVA();
        void AbrirComprobanteNoFiscalEnSlip();
        void BajaFiscal([Optional] object numeroDeSerie);
        void ConfigurarControlador(ParametrosDeConfiguracion parametro, string valor);
        void CargarLogo(string archivoBMP);
        void CambiarVelocidad(int velocidad);
        string ObtenerVersionDelControlador();
        void DetalleRecibo(string detalle);
        void AbrirDNFH(DocumentosNoFiscales tipo, [Optional] object identificacion);
        void ImprimirItemEnRemito(string descripcion, double cantidad);
        void ImprimirItemEnCuenta(System.DateTime fechaComprobante, string comprobante, string descripcion, double debe, double haber);
        void ImprimirItemEnCotizacion(string detalle);
        void CerrarDNFH([Optional] object copias, [Optional] out object numero);
        void CancelarComprobante();
        void ReimprimirComprobante();
        string get_DocumentoDeReferencia(int linea);
        void set_DocumentoDeReferencia(int linea, string pVal);
        bool get_IndicadorFiscal(int flag);
        bool get_IndicadorImpresora(int flag);
        void AutodetectarControlador([Optional] object puerto);
        void Comenzar();
        void Finalizar();
        void DatosCliente(string nombre, string nroDocumento, TiposDeDocumento tipoDocumento, TiposDeResponsabilidades responsabilidadIVA, [Optional] object direccion);
        void EspecificarIVANoInscripto(double monto);
        void EspecificarPercepcionGlobal(string nombre, double monto);
        void EspecificarPercepcionPorIVA(string nombre, double monto, double iVA);
        void CortarComprobanteNoFiscal();
        void ReporteZPorFechas(System.DateTime desde, System.DateTime hasta, bool reporteGlobal);
        void TratarDeCancelarTodo();
        void ReporteZPorNumeros(int desde, int hasta, bool reporteGlobal);
        void MostrarEnDisplay(string texto, TiposDeDisplay destino);
        void DNFHFarmacias(int copias);
        void DNFHReparto(int copias);
        void AvanzarPapel(TiposDePapel papel, int lineas);
        void DescuentoGeneral(string descripcion, double monto, bool enNegativo);
        string get_Respuesta(int campo);
        void ObtenerDatosDeConfiguracion();
        string DescripcionStatusFiscal(int numero);
        string DescripcionStatusImpresor(int numero);
        void ObtenerDatosDeInicializacion([Optional] out object nroCUIT, [Optional] out object razonSocial, [Optional] out object nroSerie, [Optional] out object fechaIncializacion, [Optional] out object nroPOS, [Optional] out object fechaIniActividades, [Optional] out object codIngBrutos, [Optional] out object respIVA);
        void CapacidadRestante([Optional] out object totalCierresZeta, [Optional] out object cierreZetaActual);
        void DescuentoUltimoItem(string descripcion, double monto, bool enNegativo);
        void AbrirCajonDeDinero();
        void ImprimirCodigoDeBarras(TiposDeCodigoDeBarras tipo, string codigo, bool imprimeNumeros, bool imprimeAhora);
        void ImprimirVoucher(string nombreCliente, string nombreTarjeta, TiposDeVouchers tipo, string numeroDeTarjeta, System.DateTime fechaDeVencimiento, TiposDeTarjetas tipoTarjeta, int cuotas, string codigoDeComercio, int numeroDeTerminal, int numeroDeLote, int numero, TiposDeIngresoDeTarjeta tipoIngreso, TiposOperacionDeTarjeta tipoOperacion, int numeroAutorizacion, string monto, object numeroComprobanteAsociado, int copias, [Optional] object vendedor, [Optional] object estacion);
        void DevolucionDescuento(string descripcion, double monto, double iVA, double impuestosInternos, bool enNegativo, TiposDeDescuentos tipo);
        void EspecificarNombreDeFantasia(string primeraLinea, string segundaLinea);
        void Enviar(string comando);
        string Recibir();
        void AbrirComprobanteFiscal(DocumentosFiscales tipo);
        void CerrarComprobanteFiscal([Optional] object copias, [Optional] out object numero);
        void ImprimirItem(string descripcion, double cantidad, double monto, double iVA, double impuestosInternos);
        void ImprimirTextoFiscal(string texto);
        void CancelarComprobanteFiscal();
        void ImprimirPago(string descripcion, double monto, [Optional] object descripcionAdicional, [Optional] out object restoPorPagar);
        void AbrirComprobanteNoFiscal([Optional] object estacion);
        void CerrarComprobanteNoFiscal([Optional] object copias);
        void ImprimirTextoNoFiscal(string texto);
        void ReporteZ([Optional] out object numeroZeta, [Optional] out object cantidadDFCancelados, [Optional] out object cantidadDNFHEmitidos, [Optional] out object cantidadDNFEmitidos, [Optional] out object cantidadDFEmitidos, [Optional] out object ultimoDocFiscalBC, [Optional] out object ultimoDocFiscalA, [Optional] out object montoVentasDocFiscal, [Optional] out object montoIVADocFiscal, [Optional] out object montoImpInternosDocFiscal, [Optional] out object montoPercepcionesDocFiscal, [Optional] out object montoIVANoInscriptoDocFiscal, [Optional] out object ultimaNotaCreditoBC, [Optional] out object ultimaNotaCreditoA, [Optional] out object montoVentasNotaCredito, [Optional] out object montoIVANotaCredito, [Optional] out object montoImpInternosNotaCredito, [Optional] out object montoPercepcionesNotaCredito, [Optional] out object montoIVANoInscriptoNotaCredito, [Optional] out object ultimoRemito, [Optional] out object cantidadNCCanceladas, [Optional] out object cantidadDFBCEmitidos, [Optional] out object cantidadDFAEmitidos, [Optional] out object cantidadNCBCEmitidas, [Optional] out object cantidadNCAEmitidas);
        void ReporteX([Optional] out object numeroReporteX, [Optional] out object cantidadDFCancelados, [Optional] out object cantidadDNFHEmitidos, [Optional] out object cantidadDNFEmitidos, [Optional] out object cantidadDFEmitidos, [Optional] out object ultimoDocFiscalBC, [Optional] out object ultimoDocFiscalA, [Optional] out object montoVentasDocFiscal, [Optional] out object montoIVADocFiscal, [Optional] out object montoImpInternosDocFiscal, [Optional] out object montoPercepcionesDocFiscal, [Optional] out object montoIVANoInscriptoDocFiscal, [Optional] out object ultimaNotaCreditoBC, [Optional] out object ultimaNotaCreditoA, [Optional] out object montoVentasNotaCredito, [Optional] out object montoIVANotaCredito, [Optional] out object montoImpInternosNotaCredito, [Optional] out object montoPercepcionesNotaCredito, [Optional] out object montoIVANoInscriptoNotaCredito, [Optional] out object ultimoRemito, [Optional] out object cantidadNCCanceladas, [Optional] out object cantidadDFBCEmitidos, [Optional] out object cantidadDFAEmitidos, [Optional] out object cantidadNCBCEmitidas, [Optional] out object cantidadNCAEmitidas);
    }

    /// <summary>
    /// Callbacks the wrapper's event multicaster implements.
    /// </summary>
    public interface _FiscalEvents
    {
        void ImpresoraNoResponde(int cantidadReintentos);
        void EventoImpresora(int flags);
        void EventoFiscal(int flags);
        void ErrorImpresora(int flags);
        void EventoCajon(int opened);
        void ErrorFiscal(int flags);
        void ImpresoraOcupada();
        void FaltaPapel();
        void ProgresoDeteccion(int puerto, int velocidad);
        void ImpresoraOK();
    }

    /// <summary>
    /// Each enum here has no named members, so 0, its default, has no name, and any other value has
    /// to be cast from an integer. The enums in the COM type library this file stands in for define
    /// named constants.
    /// </summary>
    public enum CapacidadesSoportadas { }
    public enum Documentos { }
    public enum DocumentosFiscales { }
    public enum DocumentosIVA { }
    public enum DocumentosNoFiscales { }
    public enum ModelosDeImpresoras { }
    public enum NumeroDeCopias { }
    public enum ParametrosDeConfiguracion { }
    public enum TipoDeCorteDePapel { }
    public enum TiposDeCodigoDeBarras { }
    public enum TiposDeDescuentos { }
    public enum TiposDeDisplay { }
    public enum TiposDeDocumento { }
    public enum TiposDeIngresoDeTarjeta { }
    public enum TiposDePapel { }
    public enum TiposDeResponsabilidades { }
    public enum TiposDeResumenIVA { }
    public enum TiposDeTarjetas { }
    public enum TiposDeTransporte { }
    public enum TiposDeVouchers { }
    public enum TiposOperacionDeTarjeta { }
    public enum TiposResponsabilidadImpresor { }
}
