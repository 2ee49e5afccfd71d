// Stand-in for the Gigasoft ProEssentials chart library's metafile export (PEactions = 13): writes the graph's
// frame and subset lines as a placeable Windows metafile (WMF) in hundredths of a millimetre.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;

namespace Gigasoft.ProEssentials
{
    internal static class Wmf
    {
        internal static void Write(PEBase chart, string path, int width, int height)
        {
            width = Math.Max(1, Math.Min(width, 32767));
            height = Math.Max(1, Math.Min(height, 32767));
            var records = new List<short[]>();
            records.Add(new short[] { 0x020B, 0, 0 });                         // SETWINDOWORG y, x
            records.Add(new short[] { 0x020C, (short)height, (short)width });   // SETWINDOWEXT y, x
            var series = chart.Series();
            var ext = chart.Extent(series);
            int m = width / 20;
            Polyline(records, Color.Gray, new[] { new Point(m, m), new Point(width - m, m), new Point(width - m, height - m), new Point(m, height - m), new Point(m, m) });
            for (int s = 0; s < series.Count; s++)
            {
                if (series[s].Count < 2) continue;
                var pts = series[s].ConvertAll(p => new Point(
                    (int)(m + (p.X - ext.Left) / ext.Width * (width - 2 * m)),
                    (int)(height - m - (p.Y - ext.Top) / ext.Height * (height - 2 * m)))).ToArray();
                Polyline(records, chart.SubsetColor(s), pts);
            }
            records.Add(new short[] { 0x0000 });                                // EOF

            int total = 9, max = 0;
            foreach (var r in records) { total += r.Length + 2; max = Math.Max(max, r.Length + 2); }
            using (var w = new BinaryWriter(File.Create(path)))
            {
                var head = new ushort[] { 0xCDD7, 0x9AC6, 0, 0, 0, (ushort)width, (ushort)height, 2540, 0, 0 };
                ushort sum = 0;
                foreach (var h in head) { w.Write(h); sum ^= h; }
                w.Write(sum);
                w.Write((ushort)1); w.Write((ushort)9); w.Write((ushort)0x0300);
                w.Write(total); w.Write((ushort)1); w.Write(max); w.Write((ushort)0);
                foreach (var r in records)
                {
                    w.Write(r.Length + 2);
                    foreach (var v in r) w.Write(v);
                }
            }
        }

        private static void Polyline(List<short[]> records, Color c, Point[] pts)
        {
            records.Add(new short[] { 0x02FA, 0, 1, 0, (short)(c.R | (c.G << 8)), c.B }); // CREATEPENINDIRECT solid, width 1
            records.Add(new short[] { 0x012D, 0 });                                        // SELECTOBJECT 0
            var poly = new short[2 + 2 * pts.Length];
            poly[0] = 0x0325; poly[1] = (short)pts.Length;                                  // POLYLINE
            for (int i = 0; i < pts.Length; i++) { poly[2 + 2 * i] = (short)pts[i].X; poly[3 + 2 * i] = (short)pts[i].Y; }
            records.Add(poly);
            records.Add(new short[] { 0x01F0, 0 });                                        // DELETEOBJECT 0
        }
    }
}
