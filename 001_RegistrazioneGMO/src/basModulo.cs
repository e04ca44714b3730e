namespace RegistrazioneGMO
{
    /// <summary>
    /// State shared by clsRegistrazioneGMO and its dialogs.
    /// </summary>
    internal static class basModulo
    {
        /// <summary>
        /// Set once the check has ended, by the check itself or by closing its dialog;
        /// FinitoAttivazione reports it.
        /// </summary>
        public static bool Uscita;
        public static bool StoUscendo;
        public static bool LicenzaCorretta;
        /// <summary>
        /// Days left before the activation expires, negative once expired; shown by frmRinnovo.
        /// </summary>
        public static short GiorniRinnovo;
    }
}
