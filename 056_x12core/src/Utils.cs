/*
 * Static helpers shared across the program: least-squares fitting, a bitwise checksum, numeric
 * formatting and range checks, creation of the shared and per-user data folders, and named
 * settings stored in a DataSet of Section and Setting tables. The linear fit uses 0-based arrays.
 * The quadratic fit uses 1-based arrays and solves its 3x3 normal equations through Matsol, which
 * runs MATLUD's LU decomposition and then Matlub's substitution on the same matrix. The settings
 * helpers come in pairs: the file overloads load the XML into a fresh DataSet and hand it to the
 * DataSet overloads, and GetXMLItem calls SetXMLitem to store its default when a setting is
 * missing.
 */
#region

using System;
using System.Data;
using System.IO;
using System.Text;
using Microsoft.VisualBasic; //for VB's INT data type
using NLog;
using x12core.EEs;
using x12core.Properties;

#endregion

namespace x12core
{
    public class Utils
    {
        public static Logger logger = LogManager.GetCurrentClassLogger();
        private const string Manufacturer = "Northwind Instruments";
        public static string CommonDataPath;
        /// <summary>
        /// Both paths stay empty until GetAppDataPath runs.
        /// </summary>
        public static string AppDataPath = "";
        public static string AppDataUserPath = "";
        public static StopWatch GTimer = new StopWatch();
        internal static char[] XMLIllegalChars = {' ', '/', '\\', '[', ']'};
        private const int PmArrayBase = 0;

        /// <summary>
        /// Uses N+1 points, indices 0..N, so both arrays need at least N+1 elements.
        /// </summary>
        public static void RegressionLin(double[] x, double[] Y, int N, ref double A, ref double B, ref double r)
        {
            //REGRESSIONLIN
            //  Perform a linear regression on the values 0 to N of X and Y.  Resultant linear
            //equation is of the form B * X + A.  Returns A, B, and r in A, B, and r, resp.

            var numpts = 0;
            var yy = 0.0;
            var sx = 0.0;
            var sxx = 0.0;
            var sxy = 0.0;
            var sy = 0.0;
            double av;
            double ax;
            double ssx;
            double ssxx;
            double ssxy;
            double sssy;
            double ssyy;

            // Example: x={0,1,2}, Y={1,3,5}, N=2 gives sx=3, sy=9, sxy=13, sxx=5, so
            // B=(3*13-3*9)/(3*5-9)=2, A=(9-2*3)/3=1 and r=1.
            numpts = N + 1;
            for (var i = 0; i <= N; i++)
            {
                ssx = x[i];
                sssy = Y[i];
                // ssxx holds y squared and ssyy holds x squared, so sxx ends as the sum of x² and
                // yy as the sum of y².
                ssxx = sssy*sssy;
                ssxy = ssx*sssy;
                ssyy = ssx*ssx;
                sx = sx + ssx;
                sy = sy + sssy;
                sxy = sxy + ssxy;
                sxx = sxx + ssyy;
                yy = yy + ssxx;
            }
            // When every x is equal the denominator is zero, and double division then gives
            // infinity or NaN instead of throwing.
            B = (numpts*sxy - sx*sy)/(numpts*sxx - sx*sx);
            A = (sy - B*sx)/numpts;
            av = numpts*sxx - sx*sx;
            ax = numpts*yy - sy*sy;
            // r is written only when both variance terms are positive; otherwise the caller's
            // value passes through unchanged, for example when every Y is equal.
            if (av*ax > 0)
                r = (numpts*sxy - sx*sy)/Math.Sqrt(av*ax);
        }

        public static void ExceptionHandler(Exception ex)
        {
            logger.Error(ex);
        }

        /// <summary>
        /// Rebuilds the string without any occurrence of trimchar and hands it back through ref; "1
        /// 2 3" with ' ' becomes "123".
        /// </summary>
        public static void StripCharFromString(ref string str, char trimchar)
        {
            var b = new StringBuilder(str.Length);
            for (var j = 0; j < str.Length; j++)
            {
                if (str[j] != trimchar)
                {
                    b.Append(str[j]);
                }
            }
            str = b.ToString();
        }

        /// <summary>
        /// r is both the starting value and the result: it is updated in place and also returned,
        /// so a running checksum can be carried across calls by passing the previous r. Spaces are
        /// removed only from the local copy of buf.
        /// </summary>
        public static int CalcCRC(string buf, int cnt, ref int r)
        {
            StripCharFromString(ref buf, ' ');
            for (var i = 0; i < buf.Length; i++)
            {
                // Strings.Asc gives the character's code; the inner loop consumes its eight low
                // bits, least significant first.
                var j = Strings.Asc(buf[i]);
                for (var n = 0; n < 8; n++)
                {
                    // When the current input bit equals r's low bit, r just shifts right;
                    // otherwise it also takes the XOR with 0xEDB.
                    if ((j&1) == (r&1))
                    {
                        r >>= 1;
                    }
                    else
                    {
                        // Shift binds tighter than ^, so this is (r >> 1) ^ 0xEDB. Example: from
                        // r=0 with '1' (code 49, low bit 1) the bits differ, so r becomes 0xEDB.
                        r = r >> 1 ^ 0xEDB;
                    }
                    j >>= 1;
                }
            }
            return r;
        }

        /// <summary>
        /// Must run before AppDataPath or AppDataUserPath are used. Directory.CreateDirectory also
        /// creates missing parent folders, so the manufacturer folder and its x12 subfolder appear
        /// together.
        /// </summary>
        public static void GetAppDataPath()
        {
            AppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + @"\" +
                          Manufacturer + @"\x12";

            if (!Directory.Exists(AppDataPath))
            {
                Directory.CreateDirectory(AppDataPath);
            }

            // SpecialFolder.Personal is the user's documents folder, which gives a per-user
            // counterpart to the shared path above.
            AppDataUserPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + @"\" +
                              Manufacturer + @"\x12";

            if (!Directory.Exists(AppDataUserPath))
            {
                Directory.CreateDirectory(AppDataUserPath);
            }
        }

        /// <summary>
        /// Numeric input is reparsed as a float and written with five decimals, then cut, not
        /// rounded, to FieldSize characters. Example: 1234.5 gives "1234.50000", truncated to
        /// "1234.500"; 3.14159265 gives "3.14159", which fits. Any exception is logged and ""
        /// returned.
        /// </summary>
        public static string FormatEENum(Object number, short FieldSize = 8)
        {
            try
            {
                string Temp = "";
                if (Information.IsNumeric(number))
                {
                    // Going through float keeps only about seven significant digits, and parsing
                    // uses the current culture.
                    Temp = float.Parse(Convert.ToString(number)).ToString("F5");
                }
                else
                {
                    Temp = Convert.ToString(number);
                }

                if (Strings.Len(Temp) > FieldSize)
                {
                    return Temp.Substring(0, FieldSize);
                }
                else
                {
                    return Temp;
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler(ex);
            }
            return "";
        }

        /// <summary>
        /// Values inside [lowLim, uplim], limits included, come back unchanged. Values outside are
        /// replaced by the replacers rather than clamped, unless the replacers equal the limits.
        /// Example: TrimDouble(12, 0, 10) returns positive infinity, while TrimDouble(12, 0, 10, 0,
        /// 10) returns 10.
        /// </summary>
        public static double TrimDouble(double x, double lowLim, double uplim, double lowlimreplacer = Double.NegativeInfinity, double uplimreplacer = Double.PositiveInfinity)
        {

            // NaN is returned as it is, so the caller can tell it apart from out-of-range values.
            if (Double.IsNaN(x))
            {
                return x;
            }
            
            if (x < lowLim)
            {
                return lowlimreplacer;
            }
            if (x > uplim)
            {
                return uplimreplacer;
            }
            return x;
        }

        /// <summary>
        /// Reads x[1..N] and Y[1..N]; index 0 is ignored. ErrorCode is set only on failure and is
        /// left alone on success. r is 1 - SSres/SStot, with both sums divided by N-1.
        /// </summary>
        public static void RegressionQ(ref double[] x, ref double[] Y, ref int N, ref double A, ref double B, ref double C,
                                       ref double r, ref int ErrorCode)
        {
            //REGRESSIONQ
            //Performs a quadratic regression between the values x() and y(), 
            //where x is the independent variable, and y is the dependent variable.
            //Output is in the form f(x) = A*x^2 + B*x + C.
            double[] ssigy;
            double[] sigy;
            double sigy2;
            double[] sigX;
            double sigy3;
            double sigXy;
            double sigX2y;
            double sigyi;
            var i = 0;
            var j = 0;
            double pm;
            sigyi = pm = sigy3 = sigXy = sigX2y = 0;
            // Fewer than three points return code 401 before A, B, C or r are touched.
            if (N < 3)
            {
                ErrorCode = 401;
                return;
            }
            // sigX[0..3] accumulate the sums of x, x², x³ and x⁴, and ssigy[1] and ssigy[2]
            // accumulate the sums of y and y². sigy[1..3] are scratch powers of the current x.
            ssigy = new double[4];
            sigy = new double[4];
            sigX = new double[4];
            i = 1;
            while (i <= N)
            {
                // j counts the points and ends equal to N; it becomes the constant-term entry of
                // the normal equations.
                j++;
                pm = x[i];
                sigyi = Y[i];
                sigy[1] = pm*pm;
                sigy[2] = sigy[1]*pm;
                sigy[3] = sigy[2]*pm;
                sigX[0] = sigX[0] + pm;
                sigX[1] = sigX[1] + sigy[1];
                sigX[2] = sigX[2] + sigy[2];
                sigX[3] = sigX[3] + sigy[3];
                ssigy[1] = ssigy[1] + sigyi;
                ssigy[2] = ssigy[2] + sigyi*sigyi;
                sigXy = sigXy + pm*sigyi;
                sigX2y = sigX2y + pm*sigyi*pm;
                i++;
            }
            // The normal equations are stored 1-based, with row and column 0 unused, because
            // Matsol's helpers index from 1. Example: x={0,1,2}, Y={1,2,5} gives sums 3, 5, 9, 17
            // for x to x⁴, Σy=8, Σxy=12 and Σx²y=22, and the solution is A=1, B=0, C=1.
            var AA = new double[4, 4];
            double[] C1 = new double[4];
            AA[1, 1] = sigX[3];
            AA[1, 2] = sigX[2];
            AA[1, 3] = sigX[1];
            AA[2, 1] = sigX[2];
            AA[2, 2] = sigX[1];
            AA[2, 3] = sigX[0];
            AA[3, 1] = sigX[1];
            AA[3, 2] = sigX[0];
            AA[3, 3] = j;
            C1[1] = sigX2y;
            C1[2] = sigXy;
            C1[3] = ssigy[1];
            // j is reused as the system size passed by ref; Matsol overwrites C1 with the solution
            // in place.
            j = 3;
            Matsol(AA, C1, ref j);
            A = C1[1];
            B = C1[2];
            C = C1[3];
            // This is the sample variance of y. If every y is equal it is zero, and r is then not
            // a finite number.
            sigy2 = (ssigy[2] - ssigy[1]*ssigy[1]/N)/(N - 1);
            i = 1;
            while (i <= N)
            {
                pm = x[i];
                sigyi = Y[i];
                ssigy[0] = A*pm*pm + B*pm + C - sigyi;
                sigy3 += ssigy[0]*ssigy[0];
                i++;
            }
            sigy[0] = sigy3/(N - 1);
            r = 1 - sigy[0]/sigy2;
        }

        /// <summary>
        /// Solves A·x = B by forward then back substitution, using the factors and row order that
        /// MATLUD left in A and index. B is overwritten with the solution, and all arrays are used
        /// over 1..N.
        /// </summary>
        public static void Matlub(ref double[,] A, ref int N, ref int[] index, ref double[] B)
        {
            double pm;
            var j = 0;
            var ii = 0;
            var l = 0;
            var i = 0;
            ii = 0;
            i = 1;
            while (i <= N)
            {
                // index[i] replays MATLUD's row swaps on B, moving the matching right-hand entry
                // into place before it is used.
                j = index[i];
                pm = B[j];
                B[j] = B[i];
                // ii records the first nonzero entry of B; before it is found, the leading zero
                // entries skip the inner subtraction loop.
                if (ii != 0)
                {
                    l = ii;
                    while (l <= i - 1)
                    {
                        pm = pm - A[i, l]*B[l];
                        l++;
                    }
                }
                else if (pm != 0)
                {
                    ii = i;
                }
                B[i] = pm;
                i++;
            }
            // Back substitution over U divides by each diagonal entry; MATLUD replaces zero
            // diagonals with 1e-20, so this division never divides by zero.
            i = N;
            while (i >= 1)
            {
                pm = B[i];
                if (i < N)
                {
                    l = i + 1;
                    while (l <= N)
                    {
                        pm = pm - A[i, l]*B[l];
                        l++;
                    }
                }
                B[i] = pm/A[i, i];
                i--;
            }
        }

        /// <summary>
        /// Replaces A in place with its LU decomposition using scaled partial pivoting: the part
        /// below the diagonal holds L, whose unit diagonal is not stored, and the rest holds U.
        /// index[mm] records the row swapped into position mm, and d ends as +1 or -1 by the parity
        /// of the swaps. Loops run 1..N, so A and index must reach index N.
        /// </summary>
        public static void MATLUD(ref double[,] A, ref int N, ref int[] index, ref double d)
        {
            double sum;
            double dum;
            double big;
            double diff;
            double temp;
            var mm = 0;
            var ffj = 0;
            var ks = 0;
            var jk = 0;
            // diff replaces a zero pivot so later divisions succeed; such a matrix is treated as
            // near-singular instead of being rejected.
            diff = 1e-20;
            // lgvv holds 1/(largest absolute entry) of each row, so pivots are compared relative
            // to their row's size; a row of all zeros throws "Singular Matrix.".
            var lgvv = new double[N + 1];
            d = 1;
            ffj = 1;
            while (ffj <= N)
            {
                big = 0;
                mm = 1;
                while (mm <= N)
                {
                    if (Math.Abs(A[ffj, mm]) > big)
                    {
                        big = Math.Abs(A[ffj, mm]);
                    }
                    mm = mm + 1;
                }
                if (big == 0)
                {
                    throw new Exception("Singular Matrix.");
                }
                lgvv[ffj] = 1/big;
                ffj = ffj + 1;
            }
            mm = 1;
            while (mm <= N)
            {
                // Computes the U entries above the diagonal in column mm; row 1 has nothing to
                // subtract, so the write-back sits inside the ffj > 1 branch.
                if (mm > 1)
                {
                    ffj = 1;
                    while (ffj <= mm - 1)
                    {
                        sum = A[ffj, mm];
                        if (ffj > 1)
                        {
                            jk = 1;
                            while (jk <= ffj - 1)
                            {
                                sum = sum - A[ffj, jk]*A[jk, mm];
                                jk++;
                            }
                            A[ffj, mm] = sum;
                        }
                        ffj++;
                    }
                }
                // Computes the diagonal and lower entries of column mm and picks the row with the
                // largest scaled magnitude as pivot; with >= a tie goes to the later row.
                big = 0;
                ffj = mm;
                while (ffj <= N)
                {
                    sum = A[ffj, mm];
                    if (mm > 1)
                    {
                        jk = 1;
                        while (jk <= mm - 1)
                        {
                            sum = sum - A[ffj, jk]*A[jk, mm];
                            jk++;
                        }
                        A[ffj, mm] = sum;
                    }
                    temp = lgvv[ffj]*Math.Abs(sum);
                    if (temp >= big)
                    {
                        ks = ffj;
                        big = temp;
                    }
                    ffj++;
                }
                // Whole rows are swapped so that L and U stay consistent; the swapped row's scale
                // factor moves with it, and d flips sign on each swap.
                if (mm != ks)
                {
                    jk = 1;
                    while (jk <= N)
                    {
                        temp = A[ks, jk];
                        A[ks, jk] = A[mm, jk];
                        A[mm, jk] = temp;
                        jk++;
                    }
                    d = -d;
                    lgvv[ks] = lgvv[mm];
                }
                index[mm] = ks;
                if (mm != N)
                {
                    if (A[mm, mm] == 0)
                    {
                        A[mm, mm] = diff;
                    }
                    // Dividing the entries below the pivot by it gives the L multipliers for
                    // column mm.
                    dum = 1/A[mm, mm];
                    ffj = mm + 1;
                    while (ffj <= N)
                    {
                        A[ffj, mm] = A[ffj, mm]*dum;
                        ffj++;
                    }
                }
                mm = mm + 1;
            }
            // The last pivot never enters the mm != N branch, so it gets its own zero guard.
            if (A[N, N] == 0)
            {
                A[N, N] = diff;
            }
        }

        /// <summary>
        /// A and B are changed in place: A ends as its LU factors and B as the solution, which is
        /// how RegressionQ reads its coefficients from C1. The determinant sign d is discarded.
        /// </summary>
        public static void Matsol(double[,] A, double[] B, ref int N)
        {
            double d = 0;
            var i = new int[N + 1];
            MATLUD(ref A, ref N, ref i, ref d);
            Matlub(ref A, ref N, ref i, ref B);
        }

        /// <summary>
        /// Returns an empty DataSet named Configuration, with the tables and relations defined by
        /// the XML schema in the likeINI resource, read through a UTF-8 memory stream.
        /// </summary>
        public static DataSet initXMLDataSet()
        {
            var e = new DataSet("Configuration");

            using (var xsdMemoryStream = new MemoryStream(Encoding.UTF8.GetBytes(Resources.likeINI)))
            {
                e.ReadXmlSchema(xsdMemoryStream);
            }

            return e;
        }

        /// <summary>
        /// Each call reads the whole file with an inferred schema, changes one setting and rewrites
        /// the file, so the file must already exist.
        /// </summary>
        public static void SetXMLitem<T>(string xmlFile, string tName, string Row, T Value)
        {
            //T will match to Value type
            var dstemp = new DataSet();
            dstemp.ReadXml(xmlFile, XmlReadMode.Auto);
            SetXMLitem(dstemp, tName, Row, Value);
            dstemp.WriteXml(xmlFile);
        }

        /// <summary>
        /// The DataSet is discarded after the read, so a default added for a missing setting is not
        /// written back to the file.
        /// </summary>
        public static T GetXMLItem<T>(string XMLFile, string tName, string Row, T DefValue, out int pm, bool addIfDoesNotExist = true)
        {
            var e = new DataSet();
            e.ReadXml(XMLFile, XmlReadMode.Auto);
            return GetXMLItem(e, tName, Row, DefValue, out pm, addIfDoesNotExist);
        }

        /// <summary>
        /// Doubles single quotes so a name can sit inside a quoted DataTable.Select literal, e.g.
        /// Gain's becomes Gain''s; null becomes an empty string.
        /// </summary>
        private static string EscapeFilterValue(string value)
        {
            return (value ?? "").Replace("'", "''");
        }

        /// <summary>
        /// Expects tables Section and Setting, with ev.Relations[0] linking a section to its
        /// settings. A missing section is created first, and only the first section with a matching
        /// name is used.
        /// </summary>
        public static void SetXMLitem<T>(DataSet ev, string SectName, string Row, T Value, string Cmt = null)
        {
            var dtSect = ev.Tables["Section"];
            var dtSett = ev.Tables["Setting"];

            var drsect = dtSect.Select("Name='" + EscapeFilterValue(SectName) + "'");
            if (drsect.Length == 0)
            {
                drsect = new[] {dtSect.NewRow()};
                drsect[0]["Name"] = SectName;
                dtSect.Rows.Add(drsect[0]);
            }

            var drowH = drsect[0].GetChildRows(ev.Relations[0]);
            for (var i = 0; i <= (drowH.Length - 1); i += 1)
            {
                // Names match case-insensitively, so the first setting whose name differs only in
                // case is overwritten. The comment changes only when Cmt is given.
                if (drowH[i]["Name"].ToString().ToUpper() == Row.ToUpper())
                {
                    drowH[i]["Value"] = Value.ToString();
                    if (Cmt != null)
                    {
                        drowH[i]["Comment"] = Cmt;
                    }
                    return;
                }
            }

            drowH = new[] {dtSett.NewRow()};
            drowH[0]["Name"] = Row;
            if (Cmt != null)
            {
                drowH[0]["Comment"] = Cmt;
            }
            // Copying Section_Id links the new row to its section, so GetChildRows finds it on
            // later lookups.
            drowH[0]["Section_Id"] = drsect[0]["Section_Id"];
            dtSett.Rows.Add(drowH[0]);
            // Values are stored as their ToString text, and GetXMLItem converts that text back
            // with Convert.ChangeType.
            drowH[0]["Value"] = Value.ToString();
        }

        /// <summary>
        /// pm is 0 when the setting was found and converted, 1 when the section is missing, and 2
        /// when the section exists but no matching setting converted. In the last two cases
        /// DefValue is returned and, with addIfDoesNotExist, stored.
        /// </summary>
        public static T GetXMLItem<T>(DataSet ev, string SectName, string Row, T DefValue, out int pm, bool addIfDoesNotExist = true)
        {
            var dtSect = ev.Tables["Section"];
            var dtSett = ev.Tables["Setting"];

            var drsect = dtSect.Select("Name='" + EscapeFilterValue(SectName) + "'");

            if (drsect.Length != 0)
            {
                pm = 2;
                var drowH = drsect[0].GetChildRows(ev.Relations[0]);

                for (var i = 0; i <= (drowH.Length - 1); i += 1)
                {
                    try
                    {
                        if (drowH[i]["Name"].ToString().ToUpper() == Row.ToUpper())
                        {
                            pm = 0;
                            // The stored value is converted to T; if the conversion fails the
                            // exception is swallowed and the search continues.
                            return (T) Convert.ChangeType(drowH[i]["Value"], typeof(T));
                        }
                    }
                    catch (Exception)
                    {
                    }
                }

                //Assume that value is not there
            }
            else
            {
                pm = 1;
            }

            // If a matching setting exists but its text failed to convert, SetXMLitem finds that
            // same row and overwrites it with DefValue; a stored "abc" read as int is replaced by
            // the default.
            if (addIfDoesNotExist)
            {
                SetXMLitem(ev, SectName, Row, DefValue);
            }
            return DefValue;
        }
    }
}
