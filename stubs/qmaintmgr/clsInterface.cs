// Stand-in for the licence/maintenance manager library (qmaintmgr.clsInterface). It holds no licence and
// makes no key: every check answers "not licensed" (licence 0, maintenance dates long past, no known
// generations), so the program's own unlicensed path runs.
using System;
using System.Runtime.InteropServices;

namespace qmaintmgr
{
    public class clsInterface
    {
        private static readonly string Expired = DateTime.MinValue.ToString();

        /// <summary>Expiry date of licence generation idx: always long past.</summary>
        public DateTime LCExpDate(int idx) { return DateTime.MinValue; }

        /// <summary>Description of licence generation idx: none are known.</summary>
        public string LCDescr(int idx) { return ""; }

        /// <summary>Answers a licence request; every answer is a refusal.</summary>
        public object Enquire(string request, [Optional] ref string[] results, params object[] args)
        {
            switch (request)
            {
                case "ValidateLicense":
                    // licence state 0 (not valid), maintenance valid-by dates long past, no extended flags
                    results = new[] { "0", Expired, Expired, "-1" };
                    return false;
                case "KnownGenerations":
                    return "0";
                case "GetLockCode":
                case "GetTransformedBlock":
                    return "";
                case "HashStr":
                    // callers compare this with the typed unlock code less its dashes: "-" never matches
                    return "-";
                default:
                    return false;
            }
        }
    }
}
