// Stand-in for the Matrox Imaging Library .NET wrapper (Matrox.MatroxImagingLibrary: MIL_ID, MIL_INT,
// MILException and the MIL functions that 053_vdMatrox9NET calls). No frame grabber or camera is
// present: the host system and its buffers work in memory on image files (MbufLoad/MbufExport), the
// digitizer is absent (MdigAlloc gives M_NULL, MdigInquire answers 0). Image processing, blob analysis,
// OCR on fonts imported from images and model finding by correlation are computed on the buffers.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;

namespace Matrox.MatroxImagingLibrary
{
    public struct MIL_ID
    {
        readonly long v;
        MIL_ID(long x) { v = x; }
        public static implicit operator MIL_ID(long x) { return new MIL_ID(x); }
        public static implicit operator long(MIL_ID x) { return x.v; }
        public static bool operator ==(MIL_ID a, MIL_ID b) { return a.v == b.v; }
        public static bool operator !=(MIL_ID a, MIL_ID b) { return a.v != b.v; }
        public override bool Equals(object o) { return o is MIL_ID && ((MIL_ID)o).v == v; }
        public override int GetHashCode() { return v.GetHashCode(); }
        public override string ToString() { return v.ToString(); }
    }

    public struct MIL_INT
    {
        readonly long v;
        MIL_INT(long x) { v = x; }
        public static implicit operator MIL_INT(long x) { return new MIL_INT(x); }
        public static implicit operator long(MIL_INT x) { return x.v; }
        public static MIL_INT operator -(MIL_INT a, MIL_INT b) { return a.v - b.v; }
        public static bool operator >(MIL_INT a, MIL_INT b) { return a.v > b.v; }
        public static bool operator ==(MIL_INT a, MIL_INT b) { return a.v == b.v; }
        public static bool operator !=(MIL_INT a, MIL_INT b) { return a.v != b.v; }
        public override bool Equals(object o) { return o is MIL_INT && ((MIL_INT)o).v == v; }
        public override int GetHashCode() { return v.GetHashCode(); }
        public static bool operator <(MIL_INT a, MIL_INT b) { return a.v < b.v; }
        public override string ToString() { return v.ToString(); }
    }

    public class MILException : Exception
    {
        public MILException(string m) : base(m) { }
    }

    public delegate MIL_INT MIL_FOCUS_HOOK_FUNCTION_PTR(MIL_INT HookType, MIL_INT Position, IntPtr UserDataPtr);

    public static class MIL
    {
        public const long M_NULL = 0, M_DEFAULT = 0x10000000, M_UNSIGNED = 0, M_IMAGE = 4, M_DISP = 8,
            M_GRAB = 16, M_PROC = 32, M_WINDOWED = 0x01000000, M_RESTORE = 0x10, M_SAVE = 0x100, M_SMOOTH = 0x10;
        public const int M_COLOR_YELLOW = 0x00FFFF, M_COLOR_MAGENTA = 0xFF00FF;

        class Buf { public byte[] d; public int stride, x0, y0, w, h;
            public byte this[int x, int y] { get { return d[(y0 + y) * stride + x0 + x]; } set { d[(y0 + y) * stride + x0 + x] = value; } } }
        class Res { public float[] proj; public double min, max; }
        class Blob { public double cx, cy; public bool on = true; }
        class BlobRes { public List<Blob> blobs = new List<Blob>(); }
        class Ocr { public int w = 16, h = 24, strings = 1; public Dictionary<char, byte[,]> font = new Dictionary<char, byte[,]>();
            public List<string> cons = new List<string>(); public Dictionary<long, double> ctl = new Dictionary<long, double>(); }
        class OcrRes { public string s = ""; public double[] sc = new double[0], xs = new double[0], ys = new double[0]; }
        class Mod { public Buf t; public Dictionary<long, double> ctl = new Dictionary<long, double>(); }
        class ModRes { public List<double[]> occ = new List<double[]>(); }

        static readonly Dictionary<long, object> objs = new Dictionary<long, object>();
        static long next = 1;

        static void New(object o, ref MIL_ID id) { lock (objs) { id = next++; objs[id] = o; } }
        static T Get<T>(MIL_ID id) where T : class
        {
            object o;
            lock (objs) if (objs.TryGetValue(id, out o) && o is T) return (T)o;
            throw new MILException("Invalid MIL identifier " + id);
        }
        static void Free(MIL_ID id) { lock (objs) objs.Remove(id); }

        // application, system, display, graphics
        public static void MappAlloc(long flag, ref MIL_ID app) { New(new object(), ref app); }
        public static void MappFree(MIL_ID id) { Free(id); }
        public const long M_LICENSE_MODULES = 0x2B;
        public static void MappInquire(long app, long type, ref int val)
        {
            if (type != M_LICENSE_MODULES) throw new MILException("Unknown inquiry " + type);
            val = 0; // no licence key is held here: the library answers "no module licensed"
        }
        public static void MsysAlloc(string name, long dev, long flag, ref MIL_ID sys)
        {
            if (name != "M_DEFAULT") throw new MILException("System " + name + " not found");
            New("host", ref sys);
        }
        public static void MsysFree(MIL_ID id) { Free(id); }
        public static void MdispAlloc(MIL_ID sys, long dev, string format, long flag, ref MIL_ID disp) { Get<object>(sys); New(new Dictionary<long, double>(), ref disp); }
        public static void MdispControl(MIL_ID disp, long type, double val) { Get<Dictionary<long, double>>(disp)[type] = val; }
        public static void MdispFree(MIL_ID id) { Free(id); }
        public static void MgraAlloc(MIL_ID sys, ref MIL_ID gra) { New(new Dictionary<long, double>(), ref gra); }
        public static void MgraControl(MIL_ID gra, long type, double val) { Get<Dictionary<long, double>>(gra)[type] = val; }
        public static void MgraColor(MIL_ID gra, double color) { Get<Dictionary<long, double>>(gra)[-1] = color; }
        public static void MgraFree(MIL_ID id) { Free(id); }

        // digitizer: no camera is attached, so none is allocated
        public static void MdigAlloc(MIL_ID sys, long dev, string format, long flag, ref MIL_ID dig) { dig = M_NULL; }
        public static void MdigControl(MIL_ID dig, long type, double val) { }
        public static void MdigInquire(MIL_ID dig, long type, ref int val) { val = 0; }
        public static void MdigHalt(MIL_ID dig) { }
        public static void MdigFree(MIL_ID dig) { }
        public static void MdigChannel(MIL_ID dig, long channel) { }
        public static void MdigGrab(MIL_ID dig, MIL_ID buf) { throw new MILException("No digitizer"); }
        public static void MdigGrabContinuous(MIL_ID dig, MIL_ID buf) { throw new MILException("No digitizer"); }

        // Steps the lens (hook type 99) through the range and scores the focus of the image at each
        // position by its gradient energy; the best position is reported.
        public static void MdigFocus(MIL_ID dig, MIL_ID src, long focusImage, MIL_FOCUS_HOOK_FUNCTION_PTR hook, IntPtr user,
            long min, long start, long max, long step, long flag, ref MIL_INT best)
        {
            // MIL's MdigFocus grabs a new image through the digitizer at each lens position, but
            // this stub scores the same src buffer every time. Every position therefore gets the
            // same energy, and since a later tie is not greater, the first position tried (min) is
            // reported. start is reported only when min exceeds max and the loop never runs.
            Buf b = Get<Buf>(src);
            double bestScore = -1; long bestPos = start;
            for (long p = min; p <= max; p += Math.Max(1, step))
            {
                hook(99, p, user);
                double e = 0;
                for (int y = 0; y < b.h - 1; y++) for (int x = 0; x < b.w - 1; x++)
                    { int gx = b[x + 1, y] - b[x, y], gy = b[x, y + 1] - b[x, y]; e += gx * gx + gy * gy; }
                if (e > bestScore) { bestScore = e; bestPos = p; }
            }
            hook(99, bestPos, user);
            best = bestPos;
        }

        // buffers
        public static void MbufAlloc2d(MIL_ID sys, long sx, long sy, long type, long attr, ref MIL_ID buf)
        { Get<object>(sys); New(new Buf { d = new byte[sx * sy], stride = (int)sx, w = (int)sx, h = (int)sy }, ref buf); }
        /// <summary>
        /// The bands argument is ignored and the buffer gets a single 8-bit band, whereas MIL
        /// allocates the number of colour bands asked for.
        /// </summary>
        public static void MbufAllocColor(MIL_ID sys, long bands, long sx, long sy, long type, long attr, ref MIL_ID buf)
        { MbufAlloc2d(sys, sx, sy, type, attr, ref buf); }
        public static void MbufChild2d(MIL_ID parent, long x, long y, long w, long h, ref MIL_ID child)
        {
            Buf p = Get<Buf>(parent);
            if (x < 0 || y < 0 || w < 1 || h < 1 || x + w > p.w || y + h > p.h) throw new MILException("Child outside parent");
            New(new Buf { d = p.d, stride = p.stride, x0 = p.x0 + (int)x, y0 = p.y0 + (int)y, w = (int)w, h = (int)h }, ref child);
        }
        public static void MbufFree(MIL_ID id) { Free(id); }
        /// <summary>
        /// This only checks that buf names a buffer; the control type and value have no effect
        /// here, unlike MIL, which applies them to the buffer.
        /// </summary>
        public static void MbufControl(MIL_ID buf, long type, double val) { Get<Buf>(buf); }
        public static void MbufClear(MIL_ID buf, double val)
        { Buf b = Get<Buf>(buf); for (int y = 0; y < b.h; y++) for (int x = 0; x < b.w; x++) b[x, y] = Sat(val); }
        public static void MbufCopy(MIL_ID src, MIL_ID dst)
        {
            Buf s = Get<Buf>(src), d = Get<Buf>(dst);
            byte[] tmp = Pixels(s);
            for (int y = 0; y < Math.Min(s.h, d.h); y++) for (int x = 0; x < Math.Min(s.w, d.w); x++) d[x, y] = tmp[y * s.w + x];
        }
        public static void MbufGet(MIL_ID buf, byte[,] arr)
        {
            Buf b = Get<Buf>(buf);
            for (int y = 0; y < Math.Min(b.h, arr.GetLength(0)); y++) for (int x = 0; x < Math.Min(b.w, arr.GetLength(1)); x++) arr[y, x] = b[x, y];
        }
        // Loads an image file as gray levels into the buffer (the part that fits).
        public static void MbufLoad(string file, MIL_ID buf)
        {
            Buf b = Get<Buf>(buf);
            using (var bmp = Open(file))
                for (int y = 0; y < Math.Min(b.h, bmp.Height); y++) for (int x = 0; x < Math.Min(b.w, bmp.Width); x++)
                    { Color c = bmp.GetPixel(x, y); b[x, y] = (byte)((c.R * 299 + c.G * 587 + c.B * 114) / 1000); }
        }
        /// <summary>
        /// The format argument is ignored and the file is always written as a BMP, whereas MIL
        /// writes the file format requested.
        /// </summary>
        public static void MbufExport(string file, long format, MIL_ID buf) { MbufSave(file, buf); }
        public static void MbufSave(string file, MIL_ID buf)
        {
            Buf b = Get<Buf>(buf);
            using (var bmp = ToBitmap(b)) using (var f = File.Create(file)) bmp.Save(f, System.Drawing.Imaging.ImageFormat.Bmp);
        }

        // image processing
        public static void MimConvolve(MIL_ID src, MIL_ID dst, long kernel)
        {
            Buf s = Get<Buf>(src), d = Get<Buf>(dst);
            int[] k;
            if (kernel == M_SMOOTH) k = new[] { 1, 2, 1, 2, 4, 2, 1, 2, 1 };           // smoothing, sum 16
            else if (kernel == 9437186) k = new[] { -1, -2, -1, 0, 0, 0, 1, 2, 1 };   // vertical slope, [1,2,1] across
            else throw new MILException("Unknown kernel " + kernel);
            int div = kernel == M_SMOOTH ? 16 : 1;
            byte[] p = Pixels(s);
            for (int y = 0; y < Math.Min(s.h, d.h); y++) for (int x = 0; x < Math.Min(s.w, d.w); x++)
            {
                int acc = 0;
                for (int j = -1; j <= 1; j++) for (int i = -1; i <= 1; i++)
                    acc += k[(j + 1) * 3 + i + 1] * p[Clamp(y + j, s.h) * s.w + Clamp(x + i, s.w)];
                d[x, y] = Sat(acc / div);
            }
        }
        // Condition 5: pixels at or above the low threshold become 255, the others 0.
        public static void MimBinarize(MIL_ID src, MIL_ID dst, long cond, double low, double high)
        {
            if (cond != 5) throw new MILException("Unknown condition " + cond);
            Buf s = Get<Buf>(src), d = Get<Buf>(dst);
            byte[] p = Pixels(s);
            for (int y = 0; y < Math.Min(s.h, d.h); y++) for (int x = 0; x < Math.Min(s.w, d.w); x++) d[x, y] = (byte)(p[y * s.w + x] >= low ? 255 : 0);
        }
        // Binary closing with a 3x3 element, n iterations.
        public static void MimClose(MIL_ID src, MIL_ID dst, long n, long mode)
        {
            Buf s = Get<Buf>(src), d = Get<Buf>(dst);
            byte[] p = Pixels(s);
            for (int i = 0; i < n; i++) p = Morph(p, s.w, s.h, true);
            for (int i = 0; i < n; i++) p = Morph(p, s.w, s.h, false);
            for (int y = 0; y < Math.Min(s.h, d.h); y++) for (int x = 0; x < Math.Min(s.w, d.w); x++) d[x, y] = p[y * s.w + x];
        }
        // Absolute difference (operation 17).
        public static void MimArith(MIL_ID a, MIL_ID b, MIL_ID dst, long op)
        {
            if (op != 17) throw new MILException("Unknown operation " + op);
            Buf s1 = Get<Buf>(a), s2 = Get<Buf>(b), d = Get<Buf>(dst);
            byte[] p1 = Pixels(s1), p2 = Pixels(s2);
            for (int y = 0; y < Math.Min(d.h, Math.Min(s1.h, s2.h)); y++) for (int x = 0; x < Math.Min(d.w, Math.Min(s1.w, s2.w)); x++)
                d[x, y] = (byte)Math.Abs(p1[y * s1.w + x] - p2[y * s2.w + x]);
        }
        public static void MimAllocResult(MIL_ID sys, long size, long type, ref MIL_ID res)
        { Get<object>(sys); New(new Res { proj = new float[size == M_DEFAULT ? 0 : size] }, ref res); }
        public static void MimFree(MIL_ID id) { Free(id); }
        // Angle 90 sums each row, angle 0 each column.
        public static void MimProject(MIL_ID src, MIL_ID res, double angle)
        {
            Buf s = Get<Buf>(src); Res r = Get<Res>(res);
            bool rows = angle == 90;
            r.proj = new float[rows ? s.h : s.w];
            for (int y = 0; y < s.h; y++) for (int x = 0; x < s.w; x++) r.proj[rows ? y : x] += s[x, y];
        }
        // Minimum and maximum of the pixels whose value lies within [low, high] (condition 1).
        public static void MimStat(MIL_ID src, MIL_ID res, long stats, long cond, double low, double high)
        {
            Buf s = Get<Buf>(src); Res r = Get<Res>(res);
            r.min = double.MaxValue; r.max = double.MinValue;
            for (int y = 0; y < s.h; y++) for (int x = 0; x < s.w; x++)
            { byte v = s[x, y]; if (cond == 1 && (v < low || v > high)) continue; r.min = Math.Min(r.min, v); r.max = Math.Max(r.max, v); }
            if (r.min > r.max) { r.min = 0; r.max = 0; }
        }
        public static void MimGetResult(MIL_ID res, long type, float[] vals)
        { Res r = Get<Res>(res); Array.Copy(r.proj, vals, Math.Min(vals.Length, r.proj.Length)); }
        public static void MimGetResult(MIL_ID res, long type, ref double val)
        {
            Res r = Get<Res>(res);
            if (type == 33554432) val = r.min; else if (type == 67108864) val = r.max; else throw new MILException("Unknown result " + type);
        }

        // blob analysis: 8-connected regions of nonzero pixels; feature 34 is the X and 35 the Y centre of gravity
        public static void MblobAllocFeatureList(MIL_ID sys, ref MIL_ID fl) { New(new List<long>(), ref fl); }
        public static void MblobSelectFeature(MIL_ID fl, long feature) { Get<List<long>>(fl).Add(feature); }
        public static void MblobAllocResult(MIL_ID sys, ref MIL_ID res) { New(new BlobRes(), ref res); }
        public static void MblobFree(MIL_ID id) { Free(id); }
        public static void MblobCalculate(MIL_ID ident, MIL_ID grey, MIL_ID fl, MIL_ID res)
        {
            Buf b = Get<Buf>(ident); BlobRes r = Get<BlobRes>(res);
            r.blobs.Clear();
            var seen = new bool[b.w, b.h];
            var st = new Stack<Point>();
            for (int y = 0; y < b.h; y++) for (int x = 0; x < b.w; x++)
            {
                if (seen[x, y] || b[x, y] == 0) continue;
                double sx = 0, sy = 0; int n = 0;
                seen[x, y] = true; st.Push(new Point(x, y));
                while (st.Count > 0)
                {
                    Point q = st.Pop(); sx += q.X; sy += q.Y; n++;
                    for (int j = -1; j <= 1; j++) for (int i = -1; i <= 1; i++)
                    {
                        int u = q.X + i, v = q.Y + j;
                        if (u < 0 || v < 0 || u >= b.w || v >= b.h || seen[u, v] || b[u, v] == 0) continue;
                        seen[u, v] = true; st.Push(new Point(u, v));
                    }
                }
                r.blobs.Add(new Blob { cx = sx / n, cy = sy / n });
            }
        }
        // Operation 2 with condition 2 keeps only the selected blobs whose feature lies within [low, high].
        public static void MblobSelect(MIL_ID res, long op, long feature, long cond, double low, double high)
        {
            // The op and cond arguments are ignored here: a blob whose feature lies outside [low,
            // high] is always switched off, and it stays off until MblobCalculate rebuilds the
            // list. In MIL, op chooses between including and excluding blobs, and cond chooses the
            // comparison.
            foreach (Blob b in Get<BlobRes>(res).blobs)
            { double v = Feature(b, feature); if (v < low || v > high) b.on = false; }
        }
        public static void MblobGetNumber(MIL_ID res, ref MIL_INT n) { n = Get<BlobRes>(res).blobs.Count(b => b.on); }
        public static void MblobGetResult(MIL_ID res, long feature, double[] vals)
        {
            var on = Get<BlobRes>(res).blobs.Where(b => b.on).ToList();
            for (int i = 0; i < Math.Min(vals.Length, on.Count); i++) vals[i] = Feature(on[i], feature);
        }
        public static void MblobDraw(MIL_ID gra, MIL_ID res, MIL_ID dst, long op, long label, long flag)
        {
            if (dst == M_NULL) return;
            Buf d = Get<Buf>(dst);
            // MIL draws whatever op asks for, in the graphics context's colour. This stub ignores
            // gra, op and label and always marks each selected blob's centre of gravity with a
            // 7-pixel cross of value 255, clipped to the buffer.
            foreach (Blob b in Get<BlobRes>(res).blobs.Where(b => b.on)) Cross(d, (int)b.cx, (int)b.cy);
        }

        // OCR: a font holds one template per character (imported from images); reading cuts the string
        // into characters by ink columns and matches each against the templates.
        public static void MocrRestoreFont(string file, long op, MIL_ID sys, ref MIL_ID ocr)
        {
            var o = new Ocr();
            using (var r = new BinaryReader(File.OpenRead(file)))
            {
                o.w = r.ReadInt32(); o.h = r.ReadInt32(); o.strings = r.ReadInt32();
                int nc = r.ReadInt32();
                for (int i = 0; i < nc; i++) o.cons.Add(r.ReadString());
                int nf = r.ReadInt32();
                for (int i = 0; i < nf; i++)
                {
                    char c = r.ReadChar(); var t = new byte[o.h, o.w];
                    for (int y = 0; y < o.h; y++) for (int x = 0; x < o.w; x++) t[y, x] = r.ReadByte();
                    o.font[c] = t;
                }
            }
            New(o, ref ocr);
        }
        public static void MocrSaveFont(string file, long op, MIL_ID ocr)
        {
            Ocr o = Get<Ocr>(ocr);
            using (var w = new BinaryWriter(File.Create(file)))
            {
                w.Write(o.w); w.Write(o.h); w.Write(o.strings);
                w.Write(o.cons.Count); foreach (string s in o.cons) w.Write(s);
                w.Write(o.font.Count);
                foreach (var kv in o.font) { w.Write(kv.Key); foreach (byte v in kv.Value) w.Write(v); }
            }
        }
        public static void MocrPreprocess(MIL_ID ocr, long flag) { Get<Ocr>(ocr); }
        public static void MocrFree(MIL_ID id) { Free(id); }
        public static void MocrControl(MIL_ID id, long type, double val)
        {
            object o; lock (objs) objs.TryGetValue(id, out o);
            if (o is OcrRes) return;
            Ocr c = Get<Ocr>(id);
            // Controls sent to an OCR result are dropped. Apart from type 74, values are only
            // stored, and only entries 27 and 28 are ever read back (by MocrInquire), so other OCR
            // settings change nothing here, unlike in MIL.
            if (type == 74) c.strings = (int)val; else c.ctl[type] = val;
        }
        public static void MocrSetConstraint(MIL_ID ocr, long pos, long type, string chars)
        {
            Ocr o = Get<Ocr>(ocr);
            while (o.cons.Count <= pos) o.cons.Add("");
            o.cons[(int)pos] = chars;
        }
        // 62 and 131112: characters in the string (one constraint per position), 27/28: character size.
        public static void MocrInquire(MIL_ID ocr, long type, ref int val) { val = (int)OcrNum(Get<Ocr>(ocr), type); }
        public static void MocrInquire(MIL_ID ocr, long type, ref short val) { val = (short)OcrNum(Get<Ocr>(ocr), type); }
        public static void MocrInquire(MIL_ID ocr, long type, ref double val) { val = OcrNum(Get<Ocr>(ocr), type); }
        public static void MocrInquire(MIL_ID ocr, long type, StringBuilder val)
        {
            Ocr o = Get<Ocr>(ocr); int i = (int)(type - 67108864);
            val.Append(i >= 0 && i < o.cons.Count ? o.cons[i] : "");
        }
        public static void MocrInquire(MIL_ID ocr, long type, char[] val)
        {
            char[] l = Get<Ocr>(ocr).font.Keys.ToArray();
            Array.Copy(l, val, Math.Min(l.Length, val.Length));
        }
        // Imports the ink of an image file as the template of the first character given.
        public static void MocrImportFont(string file, long op, long mode, string chars, MIL_ID ocr)
        {
            Ocr o = Get<Ocr>(ocr);
            using (var bmp = Open(file))
            {
                var b = new Buf { w = bmp.Width, h = bmp.Height, stride = bmp.Width, d = new byte[bmp.Width * bmp.Height] };
                for (int y = 0; y < b.h; y++) for (int x = 0; x < b.w; x++) { Color c = bmp.GetPixel(x, y); b[x, y] = (byte)((c.R * 299 + c.G * 587 + c.B * 114) / 1000); }
                bool[,] ink = Ink(b);
                var cells = Cells(ink);
                if (cells.Count == 0) throw new MILException("No character in " + file);
                o.font[chars[0]] = Cell(ink, cells.First()[0], cells.Last()[1], o);
            }
        }
        public static void MocrCalibrateFont(MIL_ID img, MIL_ID ocr, string sample, double minx, double maxx, double sx,
            double miny, double maxy, double sy, long flag)
        {
            Buf b = Get<Buf>(img); Ocr o = Get<Ocr>(ocr);
            var cells = Cells(Ink(b));
            if (cells.Count == 0) throw new MILException("No characters to calibrate on");
            o.ctl[27] = cells.Average(c => c[1] - c[0] + 1);
            o.ctl[28] = cells.Average(c => c[3] - c[2] + 1);
        }
        public static void MocrAllocResult(MIL_ID sys, long flag, ref MIL_ID res) { New(new OcrRes(), ref res); }
        public static void MocrReadString(MIL_ID img, MIL_ID ocr, MIL_ID res)
        {
            Buf b = Get<Buf>(img); Ocr o = Get<Ocr>(ocr); OcrRes r = Get<OcrRes>(res);
            bool[,] ink = Ink(b);
            var sb = new StringBuilder(); var sc = new List<double>(); var xs = new List<double>(); var ys = new List<double>();
            // The constraints set by MocrSetConstraint and the string count are not consulted
            // here, whereas MIL limits each position to its constraint. Every column run of ink
            // becomes one character, scored by the share of equal template cells. For example, 300
            // of 384 equal cells in a 16x24 cell gives 78.125.
            if (o.font.Count > 0)
                foreach (int[] c in Cells(ink))
                {
                    byte[,] t = Cell(ink, c[0], c[1], o);
                    char best = ' '; double bs = -1;
                    foreach (var kv in o.font)
                    {
                        int same = 0;
                        foreach (int i in Enumerable.Range(0, o.w * o.h)) if (t[i / o.w, i % o.w] == kv.Value[i / o.w, i % o.w]) same++;
                        double s = 100.0 * same / (o.w * o.h);
                        if (s > bs) { bs = s; best = kv.Key; }
                    }
                    sb.Append(best); sc.Add(bs); xs.Add(c[0]); ys.Add(c[3]);
                }
            r.s = sb.ToString(); r.sc = sc.ToArray(); r.xs = xs.ToArray(); r.ys = ys.ToArray();
        }
        // 3: the string, 5: character scores, 5120: string score (lowest character), 6/7: character positions.
        public static void MocrGetResult(MIL_ID res, long type, StringBuilder val) { val.Append(Get<OcrRes>(res).s); }
        public static void MocrGetResult(MIL_ID res, long type, ref double val)
        { OcrRes r = Get<OcrRes>(res); val = r.sc.Length == 0 ? 0 : r.sc.Min(); }
        public static void MocrGetResult(MIL_ID res, long type, double[] vals)
        {
            OcrRes r = Get<OcrRes>(res);
            double[] s = type == 5 ? r.sc : type == 6 ? r.xs : type == 7 ? r.ys : null;
            if (s == null) throw new MILException("Unknown result " + type);
            Array.Copy(s, vals, Math.Min(s.Length, vals.Length));
        }

        // model finder: the model is an image file; occurrences are the best normalised correlations
        public static void MmodRestore(string file, MIL_ID sys, long flag, ref MIL_ID mmf)
        {
            MIL_ID t = M_NULL;
            using (var bmp = Open(file)) MbufAlloc2d(sys, bmp.Width, bmp.Height, 8, M_IMAGE, ref t);
            MbufLoad(file, t);
            New(new Mod { t = Get<Buf>(t) }, ref mmf);
            Free(t);
        }
        public static void MmodPreprocess(MIL_ID mmf, long flag) { Get<Mod>(mmf); }
        /// <summary>
        /// The values are stored under index*1000+type but MmodFind never reads them, so settings
        /// such as the number of occurrences or the acceptance level have no effect here. MmodFind
        /// keeps every match scoring 60 or more whose centre is not within a model's width and
        /// height of a better one.
        /// </summary>
        public static void MmodControl(MIL_ID mmf, long index, long type, double val) { Get<Mod>(mmf).ctl[index * 1000 + type] = val; }
        public static void MmodFree(MIL_ID id) { Free(id); }
        public static void MmodAllocResult(MIL_ID sys, long flag, ref MIL_ID res) { New(new ModRes(), ref res); }
        public static void MmodFind(MIL_ID mmf, MIL_ID img, MIL_ID res)
        {
            Buf t = Get<Mod>(mmf).t, b = Get<Buf>(img); ModRes r = Get<ModRes>(res);
            r.occ.Clear();
            var cand = new List<double[]>();
            double tm = 0; for (int y = 0; y < t.h; y++) for (int x = 0; x < t.w; x++) tm += t[x, y];
            tm /= t.w * t.h;
            for (int oy = 0; oy + t.h <= b.h; oy++) for (int ox = 0; ox + t.w <= b.w; ox++)
            {
                double bm = 0; for (int y = 0; y < t.h; y++) for (int x = 0; x < t.w; x++) bm += b[ox + x, oy + y];
                bm /= t.w * t.h;
                double sxy = 0, sxx = 0, syy = 0;
                for (int y = 0; y < t.h; y++) for (int x = 0; x < t.w; x++)
                { double u = t[x, y] - tm, v = b[ox + x, oy + y] - bm; sxy += u * v; sxx += u * u; syy += v * v; }
                double s = sxx * syy > 0 ? 100 * sxy / Math.Sqrt(sxx * syy) : 0;
                if (s >= 60) cand.Add(new[] { ox + (t.w - 1) / 2.0, oy + (t.h - 1) / 2.0, s });
            }
            foreach (var c in cand.OrderByDescending(c => c[2]))
                if (!r.occ.Any(o => Math.Abs(o[0] - c[0]) < t.w && Math.Abs(o[1] - c[1]) < t.h)) r.occ.Add(c);
        }
        // 263153: number of occurrences, 13312/17408: X/Y of each, 5120: score of each.
        public static void MmodGetResult(MIL_ID res, long index, long type, ref int val) { val = Get<ModRes>(res).occ.Count; }
        public static void MmodGetResult(MIL_ID res, long index, long type, double[] vals)
        {
            var occ = Get<ModRes>(res).occ;
            int k = type == 13312 ? 0 : type == 17408 ? 1 : type == 5120 ? 2 : -1;
            if (k < 0) throw new MILException("Unknown result " + type);
            for (int i = 0; i < Math.Min(vals.Length, occ.Count); i++) vals[i] = occ[i][k];
        }
        public static void MmodDraw(MIL_ID gra, MIL_ID res, MIL_ID dst, long op, long index, long flag)
        {
            var occ = Get<ModRes>(res).occ;
            // As in MblobDraw, op and the graphics colour are ignored and a 255 cross marks the
            // occurrence's centre. An index such as M_DEFAULT, which is larger than any count
            // here, draws nothing, whereas MIL draws every occurrence for M_DEFAULT.
            if (index >= 0 && index < occ.Count) Cross(Get<Buf>(dst), (int)occ[(int)index][0], (int)occ[(int)index][1]);
        }

        // helpers
        static byte Sat(double v) { return (byte)Math.Max(0, Math.Min(255, v)); }
        static int Clamp(int v, int n) { return v < 0 ? 0 : v >= n ? n - 1 : v; }
        static byte[] Pixels(Buf b)
        { var p = new byte[b.w * b.h]; for (int y = 0; y < b.h; y++) for (int x = 0; x < b.w; x++) p[y * b.w + x] = b[x, y]; return p; }
        static byte[] Morph(byte[] p, int w, int h, bool dilate)
        {
            var q = new byte[p.Length];
            for (int y = 0; y < h; y++) for (int x = 0; x < w; x++)
            {
                bool hit = !dilate;
                for (int j = -1; j <= 1; j++) for (int i = -1; i <= 1; i++)
                { bool on = p[Clamp(y + j, h) * w + Clamp(x + i, w)] != 0; if (dilate ? on : !on) hit = dilate; }
                q[y * w + x] = (byte)(hit ? 255 : 0);
            }
            return q;
        }
        static double Feature(Blob b, long f)
        { if (f == 34) return b.cx; if (f == 35) return b.cy; throw new MILException("Unknown feature " + f); }
        static void Cross(Buf d, int cx, int cy)
        {
            for (int i = -3; i <= 3; i++)
            {
                if (cx + i >= 0 && cx + i < d.w && cy >= 0 && cy < d.h) d[cx + i, cy] = 255;
                if (cy + i >= 0 && cy + i < d.h && cx >= 0 && cx < d.w) d[cx, cy + i] = 255;
            }
        }
        static double OcrNum(Ocr o, long type)
        {
            if (type == 62 || type == 131112) return o.cons.Count;
            if (type == 262191) return o.font.Count;
            if (type == 27) return o.ctl.ContainsKey(27) ? o.ctl[27] : o.w;
            if (type == 28) return o.ctl.ContainsKey(28) ? o.ctl[28] : o.h;
            throw new MILException("Unknown inquiry " + type);
        }
        // Ink is the darker side of the midpoint between the lowest and highest gray level.
        static bool[,] Ink(Buf b)
        {
            int lo = 255, hi = 0;
            for (int y = 0; y < b.h; y++) for (int x = 0; x < b.w; x++) { lo = Math.Min(lo, b[x, y]); hi = Math.Max(hi, b[x, y]); }
            var ink = new bool[b.w, b.h];
            for (int y = 0; y < b.h; y++) for (int x = 0; x < b.w; x++) ink[x, y] = hi > lo && b[x, y] < (lo + hi) / 2.0;
            return ink;
        }
        // Character cells {x1, x2, y1, y2}: runs of columns holding ink, with their ink rows.
        static List<int[]> Cells(bool[,] ink)
        {
            var cells = new List<int[]>();
            int w = ink.GetLength(0), h = ink.GetLength(1), start = -1;
            for (int x = 0; x <= w; x++)
            {
                bool col = x < w && Enumerable.Range(0, h).Any(y => ink[x, y]);
                if (col && start < 0) start = x;
                if (!col && start >= 0)
                {
                    int y1 = Enumerable.Range(0, h).First(y => Enumerable.Range(start, x - start).Any(u => ink[u, y]));
                    int y2 = Enumerable.Range(0, h).Last(y => Enumerable.Range(start, x - start).Any(u => ink[u, y]));
                    cells.Add(new[] { start, x - 1, y1, y2 }); start = -1;
                }
            }
            return cells;
        }
        // The ink of columns x1..x2 inside its row extent, scaled to the font's cell size.
        static byte[,] Cell(bool[,] ink, int x1, int x2, Ocr o)
        {
            var t = new byte[o.h, o.w];
            int h = ink.GetLength(1), y1 = h, y2 = -1;
            for (int y = 0; y < h; y++) for (int x = x1; x <= x2; x++) if (ink[x, y]) { y1 = Math.Min(y1, y); y2 = Math.Max(y2, y); }
            if (y2 < 0) return t;
            for (int y = 0; y < o.h; y++) for (int x = 0; x < o.w; x++)
                t[y, x] = (byte)(ink[x1 + x * (x2 - x1 + 1) / o.w, y1 + y * (y2 - y1 + 1) / o.h] ? 1 : 0);
            return t;
        }
        // Opened through a managed stream, so that the file name is resolved as the program's other files are.
        static Bitmap Open(string file)
        { using (var f = File.OpenRead(file)) return new Bitmap(new MemoryStream(new BinaryReader(f).ReadBytes((int)f.Length))); }
        static Bitmap ToBitmap(Buf b)
        {
            var bmp = new Bitmap(b.w, b.h);
            for (int y = 0; y < b.h; y++) for (int x = 0; x < b.w; x++) { int v = b[x, y]; bmp.SetPixel(x, y, Color.FromArgb(v, v, v)); }
            return bmp;
        }
    }
}
