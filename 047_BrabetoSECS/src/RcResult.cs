/*
 * Pairs an integer return code with a result string and converts both ways through one list string
 * built by SecsPort.dmh ListJoin and ListSplit; the implicit string conversion lets a value go
 * wherever a string is expected.
 */
using System;

namespace Brabeto.SECS
{
    public struct RcResult
    {
        public int rc;
        public string result;

        public override string ToString()
        {
            return SecsPort.dmh.ListJoin(new string[] { rc.ToString(), result });
        }

        public static implicit operator string(RcResult rcr)
        {
            return rcr.ToString();
        }

        public RcResult(int i, string s)
        {
            rc = i;
            result = s;
        }

        public RcResult(string s)
        {
            string[] ary = SecsPort.dmh.ListSplit(s);
            // Any list that does not split into exactly two items gives rc -1 and keeps the whole
            // input as result; Int32.Parse throws if the first item is not an integer.
            if (2 == ary.Length)
            {
                rc = Int32.Parse(ary[0]);
                result = ary[1];
            }
            else
            {
                rc = -1;
                result = s;
            }
        }
    }
}
