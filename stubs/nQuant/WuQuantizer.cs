// Stand-in for the nQuant library's WuQuantizer (not to be had here), with the one member that
// 005_quameriaext calls: QuantizeImage(Bitmap) gives back an 8-bit palette image of at most 256
// colours. Colours are grouped in boxes of 4 bits a channel (alpha below 128 makes one
// transparent box); the 256 fullest boxes give the palette (their mean colours) and every
// pixel takes the nearest palette colour.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Linq;
using System.Runtime.InteropServices;

namespace nQuant
{
    public class WuQuantizer
    {
        public Image QuantizeImage(Bitmap image)
        {
            int w = image.Width, h = image.Height;
            var argb = new int[w * h];
            using (var src = new Bitmap(w, h, PixelFormat.Format32bppArgb))
            {
                // Any pixel format is accepted here because the image is first redrawn as 32-bit
                // ARGB, unlike nQuant, which throws a QuantizationException when the image is not
                // 32bpp ARGB.
                using (var g = Graphics.FromImage(src)) g.DrawImage(image, new Rectangle(0, 0, w, h));
                var data = src.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
                for (int y = 0; y < h; y++) Marshal.Copy(data.Scan0 + y * data.Stride, argb, y * w, w);
                src.UnlockBits(data);
            }
            var sums = new Dictionary<int, long[]>();
            foreach (int c in argb)
            {
                int key = Box(c);
                long[] s;
                if (!sums.TryGetValue(key, out s)) sums[key] = s = new long[5];
                s[0]++; s[1] += (c >> 24) & 255; s[2] += (c >> 16) & 255; s[3] += (c >> 8) & 255; s[4] += c & 255;
            }
            // The palette comes from the most frequent 4-bit-per-channel boxes, unlike nQuant,
            // which builds it with Wu's variance-minimising splitting of the colour cube, so
            // colours can differ.
            var palette = sums.OrderByDescending(p => p.Value[0]).Take(256)
                .Select(p => Color.FromArgb((int)(p.Value[1] / p.Value[0]), (int)(p.Value[2] / p.Value[0]), (int)(p.Value[3] / p.Value[0]), (int)(p.Value[4] / p.Value[0]))).ToList();
            var result = new Bitmap(w, h, PixelFormat.Format8bppIndexed);
            var pal = result.Palette;
            for (int i = 0; i < pal.Entries.Length; i++) pal.Entries[i] = i < palette.Count ? palette[i] : Color.Transparent;
            result.Palette = pal;
            var nearest = new Dictionary<int, byte>();
            var row = new byte[w];
            var dst = result.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format8bppIndexed);
            for (int y = 0; y < h; y++)
            {
                for (int x = 0; x < w; x++)
                {
                    int c = argb[y * w + x];
                    byte idx;
                    if (!nearest.TryGetValue(c, out idx)) nearest[c] = idx = Nearest(palette, c);
                    row[x] = idx;
                }
                Marshal.Copy(row, 0, dst.Scan0 + y * dst.Stride, w);
            }
            result.UnlockBits(dst);
            return result;
        }

        private static int Box(int c)
        {
            if (((c >> 24) & 255) < 128) return -1;
            return ((c >> 12) & 0xF00) | ((c >> 8) & 0xF0) | ((c >> 4) & 0xF);
        }

        private static byte Nearest(List<Color> palette, int c)
        {
            int a = (c >> 24) & 255, r = (c >> 16) & 255, g = (c >> 8) & 255, b = c & 255, best = 0;
            long bestDistance = long.MaxValue;
            for (int i = 0; i < palette.Count; i++)
            {
                Color p = palette[i];
                long d = (long)(p.A - a) * (p.A - a) + (p.R - r) * (p.R - r) + (p.G - g) * (p.G - g) + (p.B - b) * (p.B - b);
                if (d < bestDistance) { bestDistance = d; best = i; }
            }
            return (byte)best;
        }
    }
}
