// Tests of the AxHost wrapper driven against the in-memory stand-in printer (stubs/FiscalPrinterLib).
// They need a display: run them under xvfb-run.
using System.Windows.Forms;
using AxFiscalPrinterLib;
using FiscalPrinterLib;
using Xunit;

public class PruebasAxDALRALOR
{
    [Fact]
    public void ElControlEnUnFormularioImprimeUnTique()
    {
        // Papel is static and shared by every printer instance, so it is cleared first; lines left
        // by an earlier test would break the exact sequence checked at the end.
        DALRALOR.Papel.Clear();
        using (var form = new Form())
        using (var impresora = new AxDALRALOR())
        {
            form.Controls.Add(impresora);
            // Showing the form creates the control and attaches the printer; without this step
            // every member throws, as the second test checks.
            form.Show();

            impresora.AbrirComprobanteFiscal(default(DocumentosFiscales));
            impresora.ImprimirItem("Pan", 2, 10, 21, 0);
            impresora.ImprimirPago("Efectivo", 20, null, out object resto);
            impresora.CerrarComprobanteFiscal(1, out object numero);

            // The remainder is the total minus what was paid: 2 x 10 = 20, minus 20 paid, gives
            // the double 0.0.
            Assert.Equal(0.0, resto);
            Assert.Equal(new[] { "COMPROBANTE FISCAL", "Pan 2 x 10.00", "Efectivo 20.00", "TOTAL 20.00", "NRO " + numero }, DALRALOR.Papel);
        }
    }

    [Fact]
    public void SinCrearElControlLosMiembrosLanzanInvalidActiveXState()
    {
        using (var impresora = new AxDALRALOR())
        {
            Assert.Throws<AxHost.InvalidActiveXStateException>(() => impresora.ImprimirItem("Pan", 1, 10, 21, 0));
        }
    }

    [Fact]
    public void UnEventoDelControlLlegaAlEventoPublicoConSuArgumento()
    {
        using (var impresora = new AxDALRALOR())
        {
            object emisor = null;
            int flags = 0;
            impresora.ErrorFiscal += (s, e) => { emisor = s; flags = e.flags; };

            ((_FiscalEvents)new AxDALRALOREventMulticaster(impresora)).ErrorFiscal(0x40);

            // The multicaster raises the public event with the wrapper itself as sender, and the
            // flag value reaches the argument unchanged.
            Assert.Same(impresora, emisor);
            Assert.Equal(0x40, flags);
        }
    }
}
