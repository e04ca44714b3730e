/*
 * Builds a fixed-size, centred dialog with a set message and one Chiudi button. Its only effect on
 * shared state is setting basModulo.Uscita after the window closes.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
namespace RegistrazioneGMO
{
    /// <summary>
    /// Opened by ControlloAttivazione when no valid licence is found. Closing it, by its button
    /// or the window's close box, ends the check.
    /// </summary>
    public class frmAttivazioneLicenza : Form
    {
        internal Label lblMessaggio;
        internal Button cmdChiudi;

        public frmAttivazioneLicenza()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            lblMessaggio = new Label();
            cmdChiudi = new Button();
            SuspendLayout();
            lblMessaggio.Location = new Point(12, 12);
            lblMessaggio.Name = "lblMessaggio";
            lblMessaggio.Size = new Size(360, 60);
            lblMessaggio.Text = "Licenza assente o non valida. Il programma non è attivato su questo computer e verrà chiuso.";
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
            Name = "frmAttivazioneLicenza";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Attivazione licenza";
            FormClosed += new FormClosedEventHandler(frmAttivazioneLicenza_FormClosed);
            ResumeLayout(false);
        }

        private void cmdChiudi_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void frmAttivazioneLicenza_FormClosed(object sender, FormClosedEventArgs e)
        {
            // The flag is set here rather than in cmdChiudi_Click, so that every way of closing
            // the form sets it.
            basModulo.Uscita = true;
        }
    }
}
