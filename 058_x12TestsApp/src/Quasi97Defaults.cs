using Quasi97;

namespace x12TestsApp
{
    /// <summary>
    /// The short forms of Quasi97 calls this module makes, with the values the other parts pass
    /// for the arguments left out (first cycle, first result, data statistics from column 1).
    /// </summary>
    internal static class Quasi97Defaults
    {
        public static int AddResult2(this ResultNet r, string name, object value)
        {
            return r.AddResult2(name, value, 1);
        }
        public static void CalcStats2(this ResultNet r)
        {
            r.CalcStats2(true, 1);
        }
        public static void GradeTestNet2(this Grading g, clsQSTTestNET test)
        {
            g.GradeTestNet2(test, 0);
        }
        public static void GetAdaptParam2(this clsNormalization n, string testID, short setup)
        {
            object value = 0;
            n.GetAdaptParam2(testID, setup, "", ref value);
        }
        public static int UserMsgBox(this Quasi97.Application a, string prompt)
        {
            return a.UserMsgBox(prompt, 0, "", 0);
        }
    }
}
