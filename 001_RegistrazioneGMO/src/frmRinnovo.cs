/*
 * Builds a fixed-size, centred dialog with a Chiudi button. Its message is built once, in the
 * constructor, from basModulo.GiorniRinnovo; closing the form sets basModulo.Uscita.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
namespace RegistrazioneGMO
{
    /// <summary>
    /// Opened by ControlloAttivazione when the activation expires within 30 days; shows the days
    /// left in basModulo.GiorniRinnovo. Closing it ends the check.
    /// </summary>
    public class frmRinnovo : Form
    {
        internal Label lblMessaggio;
        internal Button cmdChiudi;

        public frmRinnovo()
        {
            // This must run first, because it creates lblMessaggio; setting the label's Text
            // before it would throw a NullReferenceException.
            InitializeComponent();
            // Negative once the activation has expired.
            lblMessaggio.Text = "L'attivazione del programma va rinnovata. Giorni alla scadenza: " + basModulo.GiorniRinnovo + ".";
        }

        private void InitializeComponent()
        {
            lblMessaggio = new Label();
            cmdChiudi = new Button();
            SuspendLayout();
            lblMessaggio.Location = new Point(12, 12);
            lblMessaggio.Name = "lblMessaggio";
            lblMessaggio.Size = new Size(360, 60);
            cmdChiudi.Location = new Point(297, 80);
            cmdChiudi.Name = "cmdChiudi";
            cmdChiudi.Size = new Size(75, 23);
            cmdChiudi.Text = "Chiudi";
            cmdChiudi.Click += new EventHandler(cmdChiudi_Click);
            ClientSize = new Size(384, 115);
            Controls.Add(lblMessaggio);
            Controls.Add(cmdChiudi);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmRinnovo";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Rinnovo attivazione";
            FormClosed += new FormClosedEventHandler(frmRinnovo_FormClosed);
            ResumeLayout(false);
        }

        private void cmdChiudi_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void frmRinnovo_FormClosed(object sender, FormClosedEventArgs e)
        {
            basModulo.Uscita = true;
        }
    }
}
