// Example: hosts the AxDALRALOR wrapper on a form and prints one ticket through it. The printer is
// the in-memory stand-in in stubs/FiscalPrinterLib, so the printed lines are written to the console.
// Run: xvfb-run -a mono 002_AxFiscalPrinterLib/example/bin/Debug/net48/AxFiscalPrinterLib.Ejemplo.exe
using System;
using System.Windows.Forms;
using AxFiscalPrinterLib;
using FiscalPrinterLib;

static class Ejemplo
{
    [STAThread]
    static int Main()
    {
        using (var form = new Form())
        using (var impresora = new AxDALRALOR())
        {
            form.Controls.Add(impresora);
            // Showing the form runs CreateControl on the wrapper, which attaches the printer.
            form.Show();

            impresora.AbrirComprobanteFiscal(default(DocumentosFiscales));
            impresora.ImprimirItem("Yerba 1kg", 2, 1500.5, 21, 0);
            impresora.ImprimirPago("Efectivo", 3001);
            impresora.CerrarComprobanteFiscal();
        }
        foreach (string linea in DALRALOR.Papel)
            Console.WriteLine(linea);
        return DALRALOR.Papel.Count > 0 ? 0 : 1;
    }
}
