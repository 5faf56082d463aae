// Local replacement for the tax agency's web services, for development and tests only. It is not
// the real service: it speaks just enough of the SOAP protocol for GestorFE's calls, answering from
// its input and from a small state file.
//
//   POST /ws/services/LoginCms   WSAA loginCms: signed CMS in, access ticket (token + sign) out.
//                                Services: wsfe, wsbfe, ws_sr_constancia_inscripcion.
//   POST /wsfev1/service.asmx    WSFEv1: FECompUltimoAutorizado, FECAESolicitar, FECompConsultar.
//   POST /wsbfev1/service.asmx   WSBFE: BFEDummy, BFEGetLast_CMP, BFEGetLast_ID, BFEAuthorize,
//                                BFEGetCMP.
//
// Errors: WSAA answers a SOAP Fault (ns1:cms.bad, ns1:xml.bad, ns1:xml.generationTime.invalid,
// ns1:wsn.unavailable, ns1:cms.cert.untrusted). WSFEv1: Err 600 bad ticket, 602 unknown voucher,
// Obs 10016 (Resultado R) when CbteDesde is not last+1. WSBFE: BFEErr 1000 bad ticket, 1001 Id not
// above the last one, 1002 unknown voucher; Resultado R with Obs when Cbte_nro is not last+1.
//
// Start: mono AfipServer.exe [prefix]; the prefix defaults to AFIP_STUB_PREFIX or
// http://localhost:8090/. The state (ticket secret, authorised vouchers) is kept in AFIP_STUB_STATE
// or in AfipServer.state.xml next to the exe.
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Security.Cryptography.Pkcs;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Xml.Linq;

namespace AfipServer
{
    public class Servidor
    {
        static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        static readonly XNamespace NsWsaa = "http://wsaa.view.sua.dvadac.desein.afip.gov";
        static readonly XNamespace NsFe = "http://ar.gov.afip.dif.FEV1/";
        static readonly XNamespace NsBfe = "http://ar.gov.afip.dif.bfev1/";
        static readonly string[] Servicios = { "wsfe", "wsbfe", "ws_sr_constancia_inscripcion" };
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        readonly string archivoEstado;
        readonly object cerrojo = new object();
        readonly Random azar = new Random();
        XElement estado;
        HttpListener listener;
        Thread hilo;

        /// <summary>Creates the server over a state file; null takes AFIP_STUB_STATE or the file next to the exe.</summary>
        public Servidor(string archivoEstado = null)
        {
            this.archivoEstado = archivoEstado
                ?? Environment.GetEnvironmentVariable("AFIP_STUB_STATE")
                ?? Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AfipServer.state.xml");
            if (File.Exists(this.archivoEstado))
                estado = XElement.Load(this.archivoEstado);
            else
            {
                var secreto = new byte[32];
                using (var rng = RandomNumberGenerator.Create()) rng.GetBytes(secreto);
                estado = new XElement("estado", new XAttribute("secreto", Convert.ToBase64String(secreto)));
                Guardar();
            }
        }

        public static int Main(string[] args)
        {
            string prefijo = args.Length > 0 ? args[0]
                : Environment.GetEnvironmentVariable("AFIP_STUB_PREFIX") ?? "http://localhost:8090/";
            var servidor = new Servidor();
            servidor.Start(prefijo);
            Console.WriteLine("AfipServer (local stand-in, not the real service) listening on " + prefijo);
            Console.WriteLine("State file: " + servidor.archivoEstado);
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }

        /// <summary>Starts listening on a prefix such as http://localhost:8090/ (it must end in /).</summary>
        public void Start(string prefijo)
        {
            listener = new HttpListener();
            listener.Prefixes.Add(prefijo);
            listener.Start();
            hilo = new Thread(Escuchar) { IsBackground = true, Name = "AfipServer" };
            hilo.Start();
        }

        public void Stop()
        {
            if (listener == null) return;
            listener.Close();
            hilo.Join(5000);
            listener = null;
        }

        void Escuchar()
        {
            while (true)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); }
                catch (Exception) { return; }
                ThreadPool.QueueUserWorkItem(_ => Atender(ctx));
            }
        }

        void Atender(HttpListenerContext ctx)
        {
            int status = 200;
            XElement cuerpo;
            try
            {
                string ruta = ctx.Request.Url.AbsolutePath.TrimEnd('/').ToLowerInvariant();
                XElement op = null;
                if (ctx.Request.HttpMethod == "POST")
                {
                    XDocument doc;
                    using (var r = new StreamReader(ctx.Request.InputStream, Encoding.UTF8)) doc = XDocument.Load(r);
                    op = doc.Descendants(Soap + "Body").Elements().FirstOrDefault();
                }
                if (op == null)
                    throw new Falla("soap:Client", "Se espera un POST con un mensaje SOAP 1.1");
                lock (cerrojo)
                {
                    if (ruta == "/ws/services/logincms") cuerpo = LoginCms(op);
                    else if (ruta == "/wsfev1/service.asmx") cuerpo = Wsfe(op);
                    else if (ruta == "/wsbfev1/service.asmx") cuerpo = Wsbfe(op);
                    else throw new Falla("soap:Client", "Ruta desconocida: " + ruta);
                }
            }
            catch (Exception ex)
            {
                status = 500;
                var f = ex as Falla;
                cuerpo = new XElement(Soap + "Fault", new XAttribute(XNamespace.Xmlns + "ns1", "http://xml.apache.org/axis/"),
                    new XElement("faultcode", f != null ? f.Codigo : "soap:Server"),
                    new XElement("faultstring", ex.Message));
            }
            var sobre = new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap.NamespaceName),
                new XElement(Soap + "Body", cuerpo));
            byte[] datos = Encoding.UTF8.GetBytes("<?xml version=\"1.0\" encoding=\"utf-8\"?>" + sobre.ToString(SaveOptions.DisableFormatting));
            try
            {
                ctx.Response.StatusCode = status;
                ctx.Response.ContentType = "text/xml; charset=utf-8";
                ctx.Response.ContentLength64 = datos.Length;
                ctx.Response.OutputStream.Write(datos, 0, datos.Length);
                ctx.Response.Close();
            }
            catch (Exception) { }
        }

        class Falla : Exception
        {
            public readonly string Codigo;
            public Falla(string codigo, string mensaje) : base(mensaje) { Codigo = codigo; }
        }

        // ---- WSAA -------------------------------------------------------------------------------

        XElement LoginCms(XElement op)
        {
            if (op.Name.LocalName != "loginCms")
                throw new Falla("soap:Client", "Operacion desconocida: " + op.Name.LocalName);
            var cms = new SignedCms();
            XElement pedido;
            try
            {
                cms.Decode(Convert.FromBase64String(Hijo(op, "in0") ?? ""));
                // CheckSignature(true) checks only the signature, not the signer's certificate
                // chain, so a self-signed certificate with a CUIT in its subject is accepted here;
                // the real WSAA accepts only certificates issued by its own authority.
                cms.CheckSignature(true);
                pedido = XElement.Parse(Encoding.UTF8.GetString(cms.ContentInfo.Content));
            }
            catch (Exception ex)
            {
                throw new Falla("ns1:cms.bad", "CMS no valido: " + ex.Message);
            }
            var header = pedido.Element("header");
            string servicio = (string)pedido.Element("service");
            if (pedido.Name.LocalName != "loginTicketRequest" || header == null || servicio == null)
                throw new Falla("ns1:xml.bad", "loginTicketRequest mal formado");
            if (!Servicios.Contains(servicio))
                throw new Falla("ns1:wsn.unavailable", "Servicio desconocido: " + servicio);
            DateTimeOffset generacion, expiracion, ahora = DateTimeOffset.Now;
            if (!DateTimeOffset.TryParse((string)header.Element("generationTime"), Inv, DateTimeStyles.None, out generacion)
                || !DateTimeOffset.TryParse((string)header.Element("expirationTime"), Inv, DateTimeStyles.None, out expiracion))
                throw new Falla("ns1:xml.bad", "generationTime o expirationTime ausente o mal formado");
            if (generacion > ahora.AddMinutes(10) || generacion < ahora.AddHours(-24) || expiracion < ahora)
                throw new Falla("ns1:xml.generationTime.invalid", "generationTime o expirationTime fuera de rango");
            var sujeto = cms.SignerInfos[0].Certificate.Subject;
            var m = Regex.Match(sujeto, @"CUIT\s*(\d{11})");
            if (!m.Success)
                throw new Falla("ns1:cms.cert.untrusted", "El certificado firmante no lleva CUIT en serialNumber: " + sujeto);

            // A fresh ticket is issued on every call, even while an earlier ticket for the same
            // service is still valid; the real WSAA refuses a new loginCms in that case until the
            // existing ticket expires.
            var vence = ahora.AddHours(12);
            var sso = new XElement("sso", new XAttribute("version", "2.0"),
                new XElement("id", new XAttribute("src", "stub"), new XAttribute("dst", servicio),
                    new XAttribute("unique_id", (string)header.Element("uniqueId") ?? ""),
                    new XAttribute("gen_time", ahora.ToUnixTimeSeconds()), new XAttribute("exp_time", vence.ToUnixTimeSeconds())),
                new XElement("operation", new XAttribute("type", "login"), new XAttribute("value", "granted"),
                    new XElement("login", new XAttribute("service", servicio), new XAttribute("uid", sujeto),
                        new XElement("relations", new XElement("relation", new XAttribute("key", m.Groups[1].Value), new XAttribute("reltype", "4"))))));
            string token = Convert.ToBase64String(Encoding.UTF8.GetBytes(sso.ToString(SaveOptions.DisableFormatting)));
            var ticket = new XElement("loginTicketResponse", new XAttribute("version", "1.0"),
                new XElement("header",
                    new XElement("source", "CN=wsaa-stub"),
                    new XElement("destination", sujeto),
                    new XElement("uniqueId", (uint)azar.Next()),
                    new XElement("generationTime", Fecha(ahora)),
                    new XElement("expirationTime", Fecha(vence))),
                new XElement("credentials", new XElement("token", token), new XElement("sign", Firmar(token))));
            string texto = "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?>" + ticket.ToString(SaveOptions.DisableFormatting);
            return new XElement(NsWsaa + "loginCmsResponse", new XElement(NsWsaa + "loginCmsReturn", texto));
        }

        static string Fecha(DateTimeOffset d) => d.ToString("yyyy-MM-dd'T'HH:mm:ss.fffzzz", Inv);

        string Firmar(string token)
        {
            using (var h = new HMACSHA256(Convert.FromBase64String((string)estado.Attribute("secreto"))))
                return Convert.ToBase64String(h.ComputeHash(Encoding.ASCII.GetBytes(token)));
        }

        /// <summary>Returns null when the ticket is good for the service and CUIT, else the reason.</summary>
        string ValidarTicket(string token, string sign, string cuit, string servicio)
        {
            if (string.IsNullOrEmpty(token) || string.IsNullOrEmpty(sign) || sign != Firmar(token))
                return "ValidacionDeToken: token o firma no validos";
            XElement sso;
            try { sso = XElement.Parse(Encoding.UTF8.GetString(Convert.FromBase64String(token))); }
            catch (Exception) { return "ValidacionDeToken: token mal formado"; }
            var id = sso.Element("id");
            if ((string)id.Attribute("dst") != servicio)
                return "ValidacionDeToken: el token no es para el servicio " + servicio;
            if ((long)id.Attribute("exp_time") < DateTimeOffset.Now.ToUnixTimeSeconds())
                return "ValidacionDeToken: token expirado";
            if (!sso.Descendants("relation").Any(r => (string)r.Attribute("key") == cuit))
                return "ValidacionDeToken: CUIT " + cuit + " no incluida en el token";
            return null;
        }

        // ---- WSFEv1 -----------------------------------------------------------------------------

        XElement Wsfe(XElement op)
        {
            string nombre = op.Name.LocalName;
            XElement resultado = new XElement(NsFe + (nombre + "Result"));
            var auth = Elem(op, "Auth");
            string cuit = Hijo(auth, "Cuit");
            string error = ValidarTicket(Hijo(auth, "Token"), Hijo(auth, "Sign"), cuit, "wsfe");
            // Only these three WSFEv1 operations are answered, and any other gets a soap:Client
            // fault, including FEDummy and the FEParamGet queries that the real service answers.
            if (nombre != "FECompUltimoAutorizado" && nombre != "FECAESolicitar" && nombre != "FECompConsultar")
                throw new Falla("soap:Client", "Operacion desconocida: " + nombre);
            if (error != null)
                resultado.Add(ErroresFe(600, error));
            else if (nombre == "FECompUltimoAutorizado")
            {
                string pto = Hijo(op, "PtoVta"), tipo = Hijo(op, "CbteTipo");
                resultado.Add(Fe("PtoVta", pto), Fe("CbteTipo", tipo), Fe("CbteNro", Ultimo("fe", cuit, pto, tipo)));
            }
            else if (nombre == "FECAESolicitar")
                resultado.Add(Solicitar(cuit, Elem(op, "FeCAEReq")).Elements());
            else
            {
                var req = Elem(op, "FeCompConsReq");
                var c = Comprobante("fe", cuit, Hijo(req, "PtoVta"), Hijo(req, "CbteTipo"), Hijo(req, "CbteNro"));
                if (c == null)
                    resultado.Add(ErroresFe(602, "Sin Resultados: el comprobante no existe"));
                else
                    resultado.Add(new XElement(NsFe + "ResultGet", c.Elements().Select(e => Fe(e.Name.LocalName, e.Value))));
            }
            return new XElement(NsFe + (nombre + "Response"), resultado);
        }

        XElement Solicitar(string cuit, XElement req)
        {
            var cab = Elem(req, "FeCabReq");
            string pto = Hijo(cab, "PtoVta"), tipo = Hijo(cab, "CbteTipo");
            var detalles = Elem(req, "FeDetReq").Elements().ToList();
            var resp = new XElement("r");
            var detResp = new XElement(NsFe + "FeDetResp");
            foreach (var d in detalles)
            {
                long desde = Num(Hijo(d, "CbteDesde")), hasta = Num(Hijo(d, "CbteHasta"));
                long ultimo = Ultimo("fe", cuit, pto, tipo);
                var det = new XElement(NsFe + "FECAEDetResponse", Fe("CbteDesde", desde), Fe("CbteHasta", hasta), Fe("CbteFch", Hijo(d, "CbteFch")));
                // Only the numbering is checked here: the voucher must be last+1 and cover a
                // single number. Amounts, dates, document and VAT fields are stored as sent, while
                // the real WSFEv1 rejects inconsistent values, and it also accepts a CbteDesde to
                // CbteHasta range for some B and C vouchers.
                if (desde != ultimo + 1 || hasta != desde)
                {
                    det.Add(Fe("Resultado", "R"), new XElement(NsFe + "Observaciones", new XElement(NsFe + "Obs", Fe("Code", 10016),
                        Fe("Msg", "El numero de comprobante no se corresponde con el proximo a autorizar: " + (ultimo + 1)))));
                }
                else
                {
                    string cae = Cae(), vto = DateTime.Today.AddDays(10).ToString("yyyyMMdd", Inv);
                    det.Add(Fe("Resultado", "A"), Fe("CAE", cae), Fe("CAEFchVto", vto));
                    var guardado = new XElement("fe", new XAttribute("cuit", cuit), new XAttribute("pto", pto), new XAttribute("tipo", tipo), new XAttribute("nro", desde));
                    foreach (var campo in new[] { "Concepto", "DocTipo", "DocNro", "CbteDesde", "CbteHasta", "CbteFch", "ImpTotal", "ImpNeto", "ImpIVA", "MonId", "MonCotiz" })
                        if (Hijo(d, campo) != null) guardado.Add(new XElement(campo, Hijo(d, campo)));
                    guardado.Add(new XElement("Resultado", "A"), new XElement("CodAutorizacion", cae), new XElement("EmisionTipo", "CAE"),
                        new XElement("FchVto", vto), new XElement("FchProceso", DateTime.Now.ToString("yyyyMMddHHmmss", Inv)),
                        new XElement("PtoVta", pto), new XElement("CbteTipo", tipo));
                    estado.Add(guardado);
                }
                detResp.Add(det);
            }
            Guardar();
            var res = detResp.Elements().Select(e => Hijo(e, "Resultado")).Distinct().ToList();
            resp.Add(new XElement(NsFe + "FeCabResp", Fe("Cuit", cuit), Fe("PtoVta", pto), Fe("CbteTipo", tipo),
                Fe("FchProceso", DateTime.Now.ToString("yyyyMMddHHmmss", Inv)), Fe("CantReg", detalles.Count),
                Fe("Resultado", res.Count == 1 ? res[0] : "P")), detResp);
            return resp;
        }

        static XElement Fe(string nombre, object valor) => new XElement(NsFe + nombre, valor);

        static XElement ErroresFe(int codigo, string mensaje) =>
            new XElement(NsFe + "Errors", new XElement(NsFe + "Err", Fe("Code", codigo), Fe("Msg", mensaje)));

        // ---- WSBFE ------------------------------------------------------------------------------

        XElement Wsbfe(XElement op)
        {
            string nombre = op.Name.LocalName;
            var resultado = new XElement(NsBfe + (nombre + "Result"));
            var auth = Elem(op, "Auth");
            string cuit = Hijo(auth, "Cuit");
            string error = nombre == "BFEDummy" ? null : ValidarTicket(Hijo(auth, "Token"), Hijo(auth, "Sign"), cuit, "wsbfe");
            int codigo = 0;
            string mensaje = "OK";
            if (error != null)
            {
                codigo = 1000;
                mensaje = error;
            }
            else if (nombre == "BFEDummy")
                return new XElement(NsBfe + "BFEDummyResponse", new XElement(resultado.Name,
                    Bfe("AppServer", "OK"), Bfe("DbServer", "OK"), Bfe("AuthServer", "OK")));
            else if (nombre == "BFEGetLast_CMP")
                resultado.Add(Bfe("BFEResult_LastCMP", Bfe("Cbte_nro", Ultimo("bfe", cuit, Hijo(auth, "Pto_venta"), Hijo(auth, "Tipo_cbte")))));
            else if (nombre == "BFEGetLast_ID")
                resultado.Add(Bfe("BFEResultGet", Bfe("Id", UltimoId(cuit))));
            else if (nombre == "BFEAuthorize")
            {
                var cmp = Elem(op, "Cmp");
                string pto = Hijo(cmp, "Punto_vta"), tipo = Hijo(cmp, "Tipo_cbte");
                long id = Num(Hijo(cmp, "Id")), nro = Num(Hijo(cmp, "Cbte_nro"));
                long ultimo = Ultimo("bfe", cuit, pto, tipo), ultimoId = UltimoId(cuit);
                if (id <= ultimoId)
                {
                    codigo = 1001;
                    mensaje = "Id de requerimiento ya utilizado: debe ser mayor que " + ultimoId;
                }
                else
                {
                    var auth2 = Bfe("BFEResultAuth", Bfe("Id", id), Bfe("Cuit", cuit));
                    // As in WSFEv1, only the numbering is checked; Imp_total, Imp_neto and the
                    // other fields are stored without validation, unlike the real service, which
                    // rejects inconsistent amounts.
                    if (nro != ultimo + 1)
                        auth2.Add(Bfe("Fch_cbte", Hijo(cmp, "Fecha_cbte")), Bfe("Resultado", "R"), Bfe("Reproceso", "N"),
                            Bfe("Obs", "El numero de comprobante no se corresponde con el proximo a autorizar: " + (ultimo + 1)));
                    else
                    {
                        string cae = Cae(), vto = DateTime.Today.AddDays(10).ToString("yyyyMMdd", Inv);
                        auth2.Add(Bfe("Cae", cae), Bfe("Fch_venc_Cae", vto), Bfe("Fch_cbte", Hijo(cmp, "Fecha_cbte")),
                            Bfe("Resultado", "A"), Bfe("Reproceso", "N"), Bfe("Obs", ""));
                        var guardado = new XElement("bfe", new XAttribute("cuit", cuit), new XAttribute("pto", pto), new XAttribute("tipo", tipo),
                            new XAttribute("nro", nro), new XAttribute("id", id));
                        foreach (var campo in new[] { "Id", "Tipo_doc", "Nro_doc", "Tipo_cbte", "Punto_vta", "Cbte_nro", "Imp_total", "Imp_neto", "Imp_moneda_Id", "Imp_moneda_ctz", "Fecha_cbte" })
                            if (Hijo(cmp, campo) != null) guardado.Add(new XElement(campo, Hijo(cmp, campo)));
                        guardado.Add(new XElement("Cae", cae), new XElement("Fch_venc_Cae", vto), new XElement("Resultado", "A"));
                        estado.Add(guardado);
                        Guardar();
                    }
                    resultado.Add(auth2);
                }
            }
            else if (nombre == "BFEGetCMP")
            {
                var cmp = Elem(op, "Cmp");
                var c = Comprobante("bfe", cuit, Hijo(cmp, "Punto_vta"), Hijo(cmp, "Tipo_cbte"), Hijo(cmp, "Cbte_nro"));
                if (c == null)
                {
                    codigo = 1002;
                    mensaje = "El comprobante no existe";
                }
                else
                    resultado.Add(Bfe("BFEResultGet", c.Elements().Select(e => Bfe(e.Name.LocalName, e.Value))));
            }
            else
                throw new Falla("soap:Client", "Operacion desconocida: " + nombre);
            resultado.Add(Bfe("BFEErr", Bfe("ErrCode", codigo), Bfe("ErrMsg", mensaje)),
                Bfe("BFEEvents", Bfe("EventCode", 0), Bfe("EventMsg", "OK")));
            return new XElement(NsBfe + (nombre + "Response"), resultado);
        }

        static XElement Bfe(string nombre, params object[] contenido) => new XElement(NsBfe + nombre, contenido);

        // ---- State ------------------------------------------------------------------------------

        long Ultimo(string servicio, string cuit, string pto, string tipo) =>
            Guardados(servicio, cuit, pto, tipo).Select(e => (long)e.Attribute("nro")).DefaultIfEmpty(0).Max();

        long UltimoId(string cuit) =>
            estado.Elements("bfe").Where(e => (string)e.Attribute("cuit") == cuit).Select(e => (long)e.Attribute("id")).DefaultIfEmpty(0).Max();

        XElement Comprobante(string servicio, string cuit, string pto, string tipo, string nro) =>
            Guardados(servicio, cuit, pto, tipo).FirstOrDefault(e => (long)e.Attribute("nro") == Num(nro));

        System.Collections.Generic.IEnumerable<XElement> Guardados(string servicio, string cuit, string pto, string tipo) =>
            estado.Elements(servicio).Where(e => (string)e.Attribute("cuit") == cuit
                && Num((string)e.Attribute("pto")) == Num(pto) && Num((string)e.Attribute("tipo")) == Num(tipo));

        void Guardar()
        {
            string tmp = archivoEstado + ".tmp";
            estado.Save(tmp);
            if (File.Exists(archivoEstado)) File.Delete(archivoEstado);
            File.Move(tmp, archivoEstado);
        }

        string Cae()
        {
            var sb = new StringBuilder("7");
            for (int i = 0; i < 13; i++) sb.Append(azar.Next(10));
            return sb.ToString();
        }

        static long Num(string s) => long.TryParse(s, NumberStyles.Integer, Inv, out long n) ? n : 0;

        static XElement Elem(XElement padre, string nombre) =>
            padre?.Elements().FirstOrDefault(e => e.Name.LocalName == nombre) ?? new XElement(nombre);

        static string Hijo(XElement padre, string nombre) =>
            (string)padre?.Elements().FirstOrDefault(e => e.Name.LocalName == nombre);
    }
}
