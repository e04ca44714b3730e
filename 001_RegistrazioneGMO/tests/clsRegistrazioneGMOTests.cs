/*
 * Runs clsRegistrazioneGMO's activation check together with its two dialogs. The tests poll
 * Application.OpenForms and FinitoAttivazione under time limits instead of assuming the dialog is
 * open, or the check has ended, as soon as a call returns.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Xunit;
namespace RegistrazioneGMO.Tests
{
    public class clsRegistrazioneGMOTests
    {
        /// <summary>
        /// As frmStart drives it: the licence stand-in refuses, so the activation dialog opens
        /// and holds the check until it is closed.
        /// </summary>
        [Fact]
        public void SenzaLicenzaLaFinestraDiAttivazioneTrattieneIlControlloFinoAllaChiusura()
        {
            clsRegistrazioneGMO registrazione = new clsRegistrazioneGMO();
            registrazione.ControlloAttivazione();
            frmAttivazioneLicenza finestra = null;
            Stopwatch attesa = Stopwatch.StartNew();
            // Waits until the form also has a window handle, because Invoke below needs one. The
            // time limit fails the test instead of letting it hang.
            while (finestra == null || !finestra.IsHandleCreated)
            {
                Assert.True(attesa.Elapsed.TotalSeconds < 20, "the activation dialog did not open");
                Thread.Sleep(50);
                finestra = Application.OpenForms.OfType<frmAttivazioneLicenza>().FirstOrDefault();
            }
            Assert.Contains("Licenza assente o non valida", finestra.lblMessaggio.Text);
            Assert.False(registrazione.FinitoAttivazione());

            // Invoke runs the click on the thread that owns the form's handle, so it goes through
            // cmdChiudi_Click, Close and FormClosed as a user's click would.
            finestra.Invoke(new Action(finestra.cmdChiudi.PerformClick));
            // The same stopwatch is used, so the 40 seconds count from the start of the test, not
            // from the click.
            while (!registrazione.FinitoAttivazione())
            {
                Assert.True(attesa.Elapsed.TotalSeconds < 40, "closing the dialog did not end the check");
                Thread.Sleep(50);
            }
            Assert.False(registrazione.PresenzaLicenza());
        }

        [Fact]
        public void LaFinestraDiRinnovoMostraIGiorniEChiudendolaTerminaIlControllo()
        {
            clsRegistrazioneGMO registrazione = new clsRegistrazioneGMO();
            // A negative count is used to check that an expired activation's days are shown as
            // they are.
            basModulo.GiorniRinnovo = -3;
            using (frmRinnovo finestra = new frmRinnovo())
            {
                finestra.Show();
                Assert.Contains("Giorni alla scadenza: -3", finestra.lblMessaggio.Text);
                Assert.False(registrazione.FinitoAttivazione());
                finestra.Close();
            }
            // Close raised FormClosed before the using block disposed the form, and that set
            // basModulo.Uscita.
            Assert.True(registrazione.FinitoAttivazione());
        }
    }
}
