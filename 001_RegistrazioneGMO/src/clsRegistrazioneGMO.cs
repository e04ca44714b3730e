/*
 * Checks a licence at start-up, exposed to COM through the _clsRegistrazioneGMO interface.
 * ControlloAttivazione uses the SKeyGMO40 licence and an activation date stored in an Access
 * database to decide between opening a dialog on a background thread and setting basModulo.Uscita
 * directly. FinitoAttivazione reads Uscita and, when it is set, recomputes
 * basModulo.LicenzaCorretta, which PresenzaLicenza returns. Because these methods share the
 * basModulo flags, they are called in that order.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Threading;
namespace RegistrazioneGMO
{
    /// <summary>
    /// COM registration uses the same three GUIDs as the constants below, so the two must be
    /// changed together.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), ComClass("16b32823-37fa-4cbd-ac29-f1154b217315", "33607782-7815-481b-abc8-0ffd8ecbe9d4", "b8bf0409-f857-4dfa-9c16-1f5fbc5ae742"), Guid("16b32823-37fa-4cbd-ac29-f1154b217315")]
    public class clsRegistrazioneGMO : clsRegistrazioneGMO._clsRegistrazioneGMO
    {
        public const string ClassId = "16b32823-37fa-4cbd-ac29-f1154b217315";
        public const string InterfaceId = "33607782-7815-481b-abc8-0ffd8ecbe9d4";
        public const string EventsId = "b8bf0409-f857-4dfa-9c16-1f5fbc5ae742";

        /// <summary>
        /// Clears the shared Uscita flag so that a new instance starts with the check unfinished.
        /// </summary>
        public clsRegistrazioneGMO()
        {
            basModulo.Uscita = false;
        }

        public void ControlloAttivazione()
        {
            SKeyGMO40.LicenzaGMO licenza = new SKeyGMO40.LicenzaGMO();
            bool apriLicenza = false;
            ADODB.Recordset recordset = new ADODB.Recordset();
            string connectionString = "";
            ADODB.Connection connection = new ADODB.Connection();
            // The date 01/01/1980 marks that no activation date was read, and the year test
            // further down relies on it.
            DateTime dataScadenza = Conversions.ToDate("01/01/1980");
            string key = licenza.RecuperaLicenza();
            bool licenzaValida = licenza.VerificaNumeroLicenza();
            if (licenzaValida)
            {
                // This is true when the recovered key is non-empty. A valid licence with a key
                // needs the dialog only when RestuisciM15GG returns true, while an empty key or an
                // invalid licence always needs it.
                if (Conversions.ToDouble(Strings.Trim(Conversions.ToString(Strings.Len(key)))) > 0.0)
                {
                    if (licenza.RestuisciM15GG())
                    {
                        apriLicenza = true;
                    }
                }
                else
                {
                    apriLicenza = true;
                }
            }
            else
            {
                apriLicenza = true;
            }
            if (apriLicenza)
            {
                // The dialog runs modally on its own background thread, so this method returns at
                // once without waiting for the user.
                Thread thread = new Thread(new ThreadStart(ApriFormLicenza));
                thread.IsBackground = true;
                thread.Name = "ApriFormLicenza";
                thread.Start();
            }
            else
            {
                // The database folder comes from the registry setting GMO\Costanti\Connessione,
                // which defaults to empty, and tmp.mdb is appended to it.
                connectionString = Interaction.GetSetting("GMO", "Costanti", "Connessione", "") + @"\tmp.mdb";
                connectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + connectionString + ";Mode=ReadWrite|Share Deny None;Persist Security Info=False;Jet OLEDB:Database Password=" + "DB_PASSWORD_PLACEHOLDER" + ";";
                if (Operators.CompareString(connectionString, "", false) != 0)
                {
                    connection.ConnectionString = connectionString;
                    connection.Open("", "", "", -1);
                    recordset.Open("SELECT AttivazioneDB FROM AttivazioneDB", connection, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly, -1);
                    if (!recordset.EOF && !Information.IsDBNull(recordset.Fields["AttivazioneDB"].Value))
                    {
                        dataScadenza = Conversions.ToDate(recordset.Fields["AttivazioneDB"].Value);
                        // The expiry date is one year after the stored activation date.
                        dataScadenza = DateAndTime.DateAdd(DateInterval.Year, 1.0, dataScadenza);
                    }
                    recordset.Close();
                    connection.Close();
                    // 0x7bc is 1980, so the renewal check is skipped when no date was read and the
                    // sentinel date remains.
                    if (DateAndTime.Year(dataScadenza) != 0x7bc)
                    {
                        // Counts whole days from today to the expiry date, with both cut to their
                        // date part. For example, today 1 March and expiry 20 March give 19, so
                        // the renewal form opens with GiorniRinnovo set to 19. An expiry date that
                        // has already passed gives a negative count, which also opens the form.
                        int giorni = checked((int)DateAndTime.DateDiff("d", Conversions.ToDate(Strings.FormatDateTime(DateAndTime.Now, DateFormat.ShortDate)), Conversions.ToDate(Strings.FormatDateTime(dataScadenza, DateFormat.ShortDate)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1));
                        if (giorni <= 30)
                        {
                            basModulo.GiorniRinnovo = checked((short)giorni);
                            Thread thread2 = new Thread(new ThreadStart(ApriFormRinnovo));
                            thread2.IsBackground = true;
                            thread2.Name = "ApriFormRinnovo";
                            thread2.Start();
                        }
                        else
                        {
                            // With more than 30 days left, no dialog opens and the check is marked
                            // finished.
                            basModulo.Uscita = true;
                        }
                    }
                    else
                    {
                        basModulo.Uscita = true;
                    }
                }
                else
                {
                    basModulo.Uscita = true;
                }
            }
            recordset = null;
            connection = null;
        }

        private void ApriFormLicenza()
        {
            frmAttivazioneLicenza licenza = new frmAttivazioneLicenza();
            licenza.ShowDialog();
        }

        private void ApriFormRinnovo()
        {
            frmRinnovo rinnovo = new frmRinnovo();
            rinnovo.ShowDialog();
        }

        public bool FinitoAttivazione()
        {
            SKeyGMO40.LicenzaGMO licenza = new SKeyGMO40.LicenzaGMO();
            // Recomputes only when the check has finished and StoUscendo is false; otherwise
            // LicenzaCorretta keeps its previous value.
            if (basModulo.Uscita && !basModulo.StoUscendo)
            {
                basModulo.LicenzaCorretta = false;
                string key = licenza.RecuperaLicenza();
                bool licenzaValida = licenza.VerificaNumeroLicenza();
                if (licenzaValida && (Conversions.ToDouble(Strings.Trim(Conversions.ToString(Strings.Len(key)))) > 0.0))
                {
                    basModulo.LicenzaCorretta = true;
                    DateTime dataAttivazione = Conversions.ToDate(licenza.RestituiscimDataAttivazione());
                    if (licenza.RestuisciM15GG())
                    {
                        // Counts the days left in a 30-day window that starts at the activation
                        // date. For example, activation 10 days ago gives 20 and keeps the licence
                        // correct, while activation 31 days ago gives -1 and clears it.
                        long giorni = DateAndTime.DateDiff(DateInterval.Day, DateAndTime.Now, DateAndTime.DateAdd(DateInterval.Day, 30.0, dataAttivazione), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1);
                        if ((giorni < 0L) | (giorni > 30L))
                        {
                            basModulo.LicenzaCorretta = false;
                        }
                    }
                }
            }
            return basModulo.Uscita;
        }

        public bool PresenzaLicenza()
        {
            return basModulo.LicenzaCorretta;
        }

        /// <summary>
        /// The DispIds fix the dispatch numbers that late-bound COM clients call, so they must stay
        /// stable.
        /// </summary>
        [Guid("33607782-7815-481b-abc8-0ffd8ecbe9d4"), ComVisible(true)]
        public interface _clsRegistrazioneGMO
        {
            [DispId(1)]
            void ControlloAttivazione();
            [DispId(2)]
            bool FinitoAttivazione();
            [DispId(3)]
            bool PresenzaLicenza();
        }
    }
}
