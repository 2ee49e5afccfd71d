using System;
using System.Collections.Generic;

namespace x12DiagLib
{
    /// <summary>
    /// Shared helpers of the diagnostics views: the bench multimeter, enums as combo-box sources, and
    /// x12core's data folder and error report.
    /// </summary>
    public static class Utils
    {
        /// <summary>The multimeter, made anew each time the board tree is built.</summary>
        public static Helper.DMM gMM;

        public static string AppDataPath => x12core.Utils.AppDataPath;

        /// <summary>Each distinct value of T with its name.</summary>
        public static List<KeyValuePair<string, T>> EnumAsDS<T>()
        {
            return EnumAsDS<T>(v => Enum.GetName(typeof(T), v));
        }

        /// <summary>Each distinct value of T with the label made for it.</summary>
        public static List<KeyValuePair<string, T>> EnumAsDS<T>(Func<T, string> label)
        {
            var l = new List<KeyValuePair<string, T>>();
            foreach (T v in Enum.GetValues(typeof(T)))
                if (!l.Exists(p => p.Value.Equals(v)))
                    l.Add(new KeyValuePair<string, T>(label(v), v));
            return l;
        }

        public static void ExceptionHandler(this Exception ex)
        {
            x12core.Utils.ExceptionHandler(ex);
        }
    }
}
