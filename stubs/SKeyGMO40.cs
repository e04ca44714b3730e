// Stand-in for SKeyGMO40, the licence-key library. It stands in for a licence service and
// always refuses: no key is recovered and none verifies.
namespace SKeyGMO40
{
    public class LicenzaGMO
    {
        /// <summary>The licence key found on this machine: none.</summary>
        public string RecuperaLicenza()
        {
            return "";
        }

        public bool VerificaNumeroLicenza()
        {
            return false;
        }

        /// <summary>Whether the key is still in its first 15 days: with no key, it is not.</summary>
        public bool RestuisciM15GG()
        {
            return false;
        }

        /// <summary>The activation date: none was ever recorded.</summary>
        public string RestituiscimDataAttivazione()
        {
            return "";
        }
    }
}
