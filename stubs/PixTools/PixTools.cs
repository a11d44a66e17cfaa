// Stand-in for the PixTools imaging SDK, outside code that can't be had here. It holds only the
// members that Migration Master's parts call (BelmeTec, KodakArchiveWriterExport, LegatoBridge, Container) and does their work on
// real files: TIFF pages through BitMiracle.LibTiff.NET, JPEG/BMP/PNG/GIF through System.Drawing
// (libgdiplus), JPEG 2000 through OpenJPEG's opj_compress/opj_decompress (Debian libopenjp2-tools).
// PixView is a plain picture box.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using BitMiracle.LibTiff.Classic;
using PixTools.PixCore;
using PixTools.PixImaging;

namespace PixTools
{
    public enum PixFileType { PIXTYPE_UNKNOWN, PIXTYPE_TIF, PIXTYPE_JPG, PIXTYPE_BMP, PIXTYPE_PNG, PIXTYPE_GIF, PIXTYPE_JP2, PIXTYPE_OLE }

    public enum ColorFormat { BlackWhite, Gray8, Palette8, RGB24 }

    public enum PixCompression { None, PackBits, LZW, Deflate, CcittHuffman, CcittGroup3, CcittGroup4, Jpeg, Jpeg2000, Other }

    /// <summary>How Save treats an existing file. Write and EOFON start the file anew; Append, or no
    /// flag, adds the page to an existing TIFF (other types hold one page and are replaced).</summary>
    [Flags]
    public enum OpenFileMode { Default = 0, Write = 1, Append = 2, EOFON = 4, NoPromptSettings = 8 }

    /// <summary>Where Save puts the page in an existing TIFF: before the given page, or at the end.</summary>
    public enum PageInsertMode { Insert, Append }

    /// <summary>Turns clockwise; each CCW form is its CW turn mirrored top to bottom, as the callers use
    /// them to mirror a turned page.</summary>
    public enum PixOrientation { Normal, Rotate90CW, Rotate180CW, Rotate270CW, FlipVertical, Rotate90CCW, Rotate180CCW, Rotate270CCW }

    /// <summary>The SDK's runtime registration. The stand-in has no licence of its own and accepts it.</summary>
    public static class PixRegister
    {
        public static void Register(string licensee, string folder) { }
    }

    public interface ITag
    {
        int Id { get; }
        object Value { get; }
    }

    internal class Tag : ITag
    {
        public int Id { get; set; }
        public object Value { get; set; }
    }

    /// <summary>One page of an opened file. Its pixels are read on first use and held as 32-bit ARGB.</summary>
    public class PixImage : IDisposable
    {
        internal Bitmap bitmap;
        internal Func<Bitmap> loader;
        internal Func<int, ITag> tagReader;

        public int Width { get; internal set; }
        public int Height { get; internal set; }
        public Rational XResolution { get; set; }
        public Rational YResolution { get; set; }
        public ColorFormat ColorFormat { get; internal set; }
        public PixStorageInformation StorageInformation { get; internal set; }

        internal Bitmap Bitmap
        {
            get
            {
                if (bitmap == null) bitmap = loader();
                return bitmap;
            }
        }

        /// <summary>Reads the tag with this number from the page (TIFF tags, or EXIF items of other types).</summary>
        public ITag GetTag(int id)
        {
            ITag t = tagReader(id);
            if (t == null) throw new KeyNotFoundException("Tag " + id + " is not set on this image.");
            return t;
        }

        /// <summary>Applies the turn or mirror, then the scaling, then the inversion to the pixels.</summary>
        public void Transform(PixImageTransformer transformer)
        {
            Bitmap b = Bitmap;
            if (transformer.Orientation != PixOrientation.Normal)
            {
                b.RotateFlip(Flips[(int)transformer.Orientation]);
                if (b.Width != Width)
                {
                    Rational x = XResolution;
                    XResolution = YResolution;
                    YResolution = x;
                }
            }
            if (transformer.Scale != null)
            {
                double sx = transformer.Scale.X, sy = transformer.Scale.Y;
                int w = Math.Max(1, (int)Math.Round(b.Width * sx)), h = Math.Max(1, (int)Math.Round(b.Height * sy));
                Bitmap scaled = new Bitmap(w, h, PixelFormat.Format32bppArgb);
                using (Graphics g = Graphics.FromImage(scaled))
                {
                    g.InterpolationMode = transformer.Scale.Interpolate ? InterpolationMode.HighQualityBicubic : InterpolationMode.NearestNeighbor;
                    g.PixelOffsetMode = PixelOffsetMode.Half;
                    g.DrawImage(b, new Rectangle(0, 0, w, h), 0, 0, b.Width, b.Height, GraphicsUnit.Pixel);
                }
                b.Dispose();
                b = bitmap = scaled;
                XResolution = Rational.FromDouble(XResolution * sx);
                YResolution = Rational.FromDouble(YResolution * sy);
            }
            if (transformer.Invert)
            {
                byte[] px = Pixels.Read(b);
                for (int i = 0; i < px.Length; i += 4)
                {
                    px[i] = (byte)(255 - px[i]);
                    px[i + 1] = (byte)(255 - px[i + 1]);
                    px[i + 2] = (byte)(255 - px[i + 2]);
                }
                Pixels.Write(b, px);
            }
            Width = b.Width;
            Height = b.Height;
        }

        private static readonly RotateFlipType[] Flips =
        {
            RotateFlipType.RotateNoneFlipNone, RotateFlipType.Rotate90FlipNone, RotateFlipType.Rotate180FlipNone, RotateFlipType.Rotate270FlipNone,
            RotateFlipType.RotateNoneFlipY, RotateFlipType.Rotate90FlipY, RotateFlipType.Rotate180FlipY, RotateFlipType.Rotate270FlipY
        };

        /// <summary>Frees the pixels of a TIFF page, which are read again if it is used once more.</summary>
        public void Dispose()
        {
            if (bitmap == null || loader == null) return;
            bitmap.Dispose();
            bitmap = null;
        }
    }

    /// <summary>Moves pixels between bitmaps and byte arrays (B, G, R, A per pixel, rows packed).</summary>
    internal static class Pixels
    {
        public static byte[] Read(Bitmap b)
        {
            BitmapData d = b.LockBits(new Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
            byte[] px = new byte[b.Width * b.Height * 4];
            for (int y = 0; y < b.Height; y++)
                Marshal.Copy(d.Scan0 + y * d.Stride, px, y * b.Width * 4, b.Width * 4);
            b.UnlockBits(d);
            return px;
        }

        public static void Write(Bitmap b, byte[] px)
        {
            BitmapData d = b.LockBits(new Rectangle(0, 0, b.Width, b.Height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
            for (int y = 0; y < b.Height; y++)
                Marshal.Copy(px, y * b.Width * 4, d.Scan0 + y * d.Stride, b.Width * 4);
            b.UnlockBits(d);
        }

        /// <summary>A copy of any image as 32-bit ARGB, transparent parts laid on white.</summary>
        public static Bitmap ToArgb(Image src)
        {
            Bitmap b = new Bitmap(src.Width, src.Height, PixelFormat.Format32bppArgb);
            using (Graphics g = Graphics.FromImage(b))
            {
                g.Clear(Color.White);
                g.DrawImage(src, new Rectangle(0, 0, src.Width, src.Height), 0, 0, src.Width, src.Height, GraphicsUnit.Pixel);
            }
            return b;
        }

        /// <summary>One row in the given colour format: packed bits (set bit = black when blackIsOne,
        /// else white), grey bytes, or three bytes per pixel in R, G, B or B, G, R order.</summary>
        public static byte[] Row(byte[] px, int width, int y, ColorFormat color, bool blackIsOne, bool rgbOrder)
        {
            int o = y * width * 4;
            switch (color)
            {
                case ColorFormat.BlackWhite:
                    byte[] bits = new byte[(width + 7) / 8];
                    for (int x = 0; x < width; x++)
                        if ((Luminance(px, o + x * 4) < 128) == blackIsOne) bits[x >> 3] |= (byte)(0x80 >> (x & 7));
                    return bits;
                case ColorFormat.Gray8:
                    byte[] grey = new byte[width];
                    for (int x = 0; x < width; x++) grey[x] = (byte)Luminance(px, o + x * 4);
                    return grey;
                default:
                    byte[] rgb = new byte[width * 3];
                    for (int x = 0; x < width; x++)
                    {
                        rgb[x * 3] = px[o + x * 4 + (rgbOrder ? 2 : 0)];
                        rgb[x * 3 + 1] = px[o + x * 4 + 1];
                        rgb[x * 3 + 2] = px[o + x * 4 + (rgbOrder ? 0 : 2)];
                    }
                    return rgb;
            }
        }

        private static int Luminance(byte[] px, int i)
        {
            return (px[i + 2] * 299 + px[i + 1] * 587 + px[i] * 114) / 1000;
        }

        /// <summary>A bitmap in the colour format (1-bit, 8-bit grey palette or 24-bit) for System.Drawing's encoders.</summary>
        public static Bitmap ToFormat(Bitmap src, ColorFormat color)
        {
            PixelFormat f = color == ColorFormat.BlackWhite ? PixelFormat.Format1bppIndexed
                : color == ColorFormat.Gray8 ? PixelFormat.Format8bppIndexed : PixelFormat.Format24bppRgb;
            byte[] px = Read(src);
            Bitmap b = new Bitmap(src.Width, src.Height, f);
            if (color == ColorFormat.Gray8)
            {
                ColorPalette pal = b.Palette;
                for (int i = 0; i < 256; i++) pal.Entries[i] = Color.FromArgb(i, i, i);
                b.Palette = pal;
            }
            BitmapData d = b.LockBits(new Rectangle(0, 0, b.Width, b.Height), ImageLockMode.WriteOnly, f);
            for (int y = 0; y < b.Height; y++)
            {
                byte[] row = Row(px, b.Width, y, color, false, false);
                Marshal.Copy(row, 0, d.Scan0 + y * d.Stride, row.Length);
            }
            b.UnlockBits(d);
            return b;
        }
    }
}

namespace PixTools.PixCore
{
    public struct Rational
    {
        public Rational(int numerator, int denominator) : this()
        {
            Numerator = numerator;
            Denominator = denominator;
        }

        public int Numerator { get; set; }
        public int Denominator { get; set; }

        public static implicit operator double(Rational r)
        {
            return (double)r.Numerator / r.Denominator;
        }

        /// <summary>A whole value as n/1, else to a thousandth.</summary>
        internal static Rational FromDouble(double v)
        {
            if (Math.Abs(v - Math.Round(v)) < 1e-6) return new Rational((int)Math.Round(v), 1);
            return new Rational((int)Math.Round(v * 1000), 1000);
        }

        public override string ToString()
        {
            return ((double)this).ToString();
        }
    }
}

namespace PixTools.PixScan
{
    /// <summary>A file type the stand-in can write, under its display name.</summary>
    public class Packaging
    {
        internal Packaging(string name) { Name = name; }
        public string Name { get; private set; }
    }

    /// <summary>What the stand-in can really write: file types, their colour formats, and the
    /// compressions of each, with display names.</summary>
    public static class WriteFileDriver
    {
        private static readonly Dictionary<ColorFormat, string> ColorNames = new Dictionary<ColorFormat, string>
        {
            { ColorFormat.BlackWhite, "Black and White" }, { ColorFormat.Gray8, "256 Grays" }, { ColorFormat.RGB24, "24-bit Color" }
        };

        private static readonly Dictionary<PixCompression, string> CompressionNames = new Dictionary<PixCompression, string>
        {
            { PixCompression.None, "None" }, { PixCompression.PackBits, "PackBits" }, { PixCompression.LZW, "LZW" }, { PixCompression.Deflate, "Deflate" },
            { PixCompression.CcittHuffman, "CCITT Huffman" }, { PixCompression.CcittGroup3, "CCITT Group 3" }, { PixCompression.CcittGroup4, "CCITT Group 4" },
            { PixCompression.Jpeg, "JPEG" }, { PixCompression.Jpeg2000, "JPEG 2000" }
        };

        public static Dictionary<PixFileType, Packaging> SupportedFileTypes
        {
            get
            {
                var d = new Dictionary<PixFileType, Packaging>
                {
                    { PixFileType.PIXTYPE_TIF, new Packaging("TIFF") }, { PixFileType.PIXTYPE_JPG, new Packaging("JPEG") },
                    { PixFileType.PIXTYPE_BMP, new Packaging("BMP") }, { PixFileType.PIXTYPE_PNG, new Packaging("PNG") }
                };
                if (Jpeg2000.Available) d.Add(PixFileType.PIXTYPE_JP2, new Packaging("JPEG 2000"));
                return d;
            }
        }

        public static Dictionary<ColorFormat, string> SupportedColorFormats(PixFileType type)
        {
            ColorFormat[] c;
            switch (type)
            {
                case PixFileType.PIXTYPE_TIF: case PixFileType.PIXTYPE_BMP: case PixFileType.PIXTYPE_PNG:
                    c = new[] { ColorFormat.BlackWhite, ColorFormat.Gray8, ColorFormat.RGB24 }; break;
                case PixFileType.PIXTYPE_JPG: c = new[] { ColorFormat.RGB24 }; break;
                case PixFileType.PIXTYPE_JP2: c = Jpeg2000.Available ? new[] { ColorFormat.Gray8, ColorFormat.RGB24 } : new ColorFormat[0]; break;
                default: c = new ColorFormat[0]; break;
            }
            return c.ToDictionary(k => k, k => ColorNames[k]);
        }

        public static Dictionary<PixCompression, string> SupportedCompressions(PixFileType type, ColorFormat color)
        {
            PixCompression[] c = new PixCompression[0];
            if (SupportedColorFormats(type).ContainsKey(color))
                switch (type)
                {
                    case PixFileType.PIXTYPE_TIF:
                        c = color == ColorFormat.BlackWhite
                            ? new[] { PixCompression.CcittGroup4, PixCompression.CcittGroup3, PixCompression.CcittHuffman, PixCompression.LZW, PixCompression.PackBits, PixCompression.Deflate, PixCompression.None }
                            : new[] { PixCompression.LZW, PixCompression.Jpeg, PixCompression.PackBits, PixCompression.Deflate, PixCompression.None };
                        break;
                    case PixFileType.PIXTYPE_JPG: c = new[] { PixCompression.Jpeg }; break;
                    case PixFileType.PIXTYPE_BMP: c = new[] { PixCompression.None }; break;
                    case PixFileType.PIXTYPE_PNG: c = new[] { PixCompression.Deflate }; break;
                    case PixFileType.PIXTYPE_JP2: c = new[] { PixCompression.Jpeg2000 }; break;
                }
            return c.ToDictionary(k => k, k => CompressionNames[k]);
        }
    }
}

namespace PixTools.PixImaging
{
    public class PixCompressionSettings
    {
        public PixCompressionSettings(ColorFormat colorFormat, PixCompression compression)
        {
            ColorFormat = colorFormat;
            Compression = compression;
        }

        public ColorFormat ColorFormat { get; set; }
        public PixCompression Compression { get; set; }

        public static PixCompressionSettings Jpeg { get { return new PixCompressionSettings(ColorFormat.RGB24, PixCompression.Jpeg); } }
        public static PixCompressionSettings JP2 { get { return new PixCompressionSettings(ColorFormat.RGB24, PixCompression.Jpeg2000); } }
    }

    /// <summary>Where a page is stored: file, page number (from 0), type, and the compression it was read with.</summary>
    public class PixStorageInformation
    {
        public PixStorageInformation(string fileName, int pageNumber, PixFileType fileType)
        {
            FileName = fileName;
            PageNumber = pageNumber;
            FileType = fileType;
        }

        public string FileName { get; set; }
        public int PageNumber { get; set; }
        public PixFileType FileType { get; set; }
        public PixCompressionSettings OriginalCompressionSettings { get; set; }
    }

    /// <summary>A scale factor for each side; Interpolate smooths the result, else pixels are repeated or dropped.</summary>
    public class Scaling
    {
        public Scaling(Rational x, Rational y, bool interpolate)
        {
            X = x;
            Y = y;
            Interpolate = interpolate;
        }

        public Rational X { get; set; }
        public Rational Y { get; set; }
        public bool Interpolate { get; set; }
    }

    public class PixImageTransformer : IDisposable
    {
        public bool Invert { get; set; }
        public PixOrientation Orientation { get; set; }
        public Scaling Scale { get; set; }
        public void Dispose() { }
    }

    /// <summary>An opened image file and its pages.</summary>
    public class PixImageStorage : IDisposable
    {
        private PixImageStorage() { Images = new List<PixImage>(); }

        public List<PixImage> Images { get; private set; }
        public PixFileType FileType { get; private set; }

        /// <summary>Reads the file's type and its pages' sizes, resolutions and formats; pixels are read when used.</summary>
        public static PixImageStorage Open(string path)
        {
            var s = new PixImageStorage { FileType = Detect(path) };
            switch (s.FileType)
            {
                case PixFileType.PIXTYPE_OLE:
                    break;
                case PixFileType.PIXTYPE_TIF:
                    TiffCodec.Read(path, s.Images);
                    break;
                case PixFileType.PIXTYPE_UNKNOWN:
                    throw new NotSupportedException("Not an image file PixTools can read: " + path);
                default:
                    s.Images.Add(ReadSingle(path, s.FileType));
                    break;
            }
            return s;
        }

        private static PixFileType Detect(string path)
        {
            byte[] h = new byte[12];
            using (FileStream f = File.OpenRead(path)) f.Read(h, 0, h.Length);
            if ((h[0] == 'I' && h[1] == 'I' && h[2] == 42) || (h[0] == 'M' && h[1] == 'M' && h[3] == 42)) return PixFileType.PIXTYPE_TIF;
            if (h[0] == 0xFF && h[1] == 0xD8) return PixFileType.PIXTYPE_JPG;
            if (h[0] == 'B' && h[1] == 'M') return PixFileType.PIXTYPE_BMP;
            if (h[0] == 0x89 && h[1] == 'P' && h[2] == 'N' && h[3] == 'G') return PixFileType.PIXTYPE_PNG;
            if (h[0] == 'G' && h[1] == 'I' && h[2] == 'F') return PixFileType.PIXTYPE_GIF;
            if ((h[4] == 'j' && h[5] == 'P' && h[6] == ' ') || (h[0] == 0xFF && h[1] == 0x4F && h[2] == 0xFF && h[3] == 0x51)) return PixFileType.PIXTYPE_JP2;
            if (h[0] == 0xD0 && h[1] == 0xCF && h[2] == 0x11 && h[3] == 0xE0) return PixFileType.PIXTYPE_OLE;
            return PixFileType.PIXTYPE_UNKNOWN;
        }

        /// <summary>A one-page file through System.Drawing (JPEG 2000 decoded to PNG first).</summary>
        private static PixImage ReadSingle(string path, PixFileType type)
        {
            using (var m = new MemoryStream(type == PixFileType.PIXTYPE_JP2 ? Jpeg2000.Decode(path) : File.ReadAllBytes(path)))
            using (Bitmap b = new Bitmap(m))
                return ReadSingle(b, path, type);
        }

        private static PixImage ReadSingle(Bitmap b, string path, PixFileType type)
        {
            PixelFormat f = b.PixelFormat;
            ColorFormat color = f == PixelFormat.Format1bppIndexed ? ColorFormat.BlackWhite
                : (f & PixelFormat.Indexed) != 0 ? (IsGray(b.Palette) ? ColorFormat.Gray8 : ColorFormat.Palette8)
                : f == PixelFormat.Format16bppGrayScale ? ColorFormat.Gray8 : ColorFormat.RGB24;
            PixCompression comp = type == PixFileType.PIXTYPE_JPG ? PixCompression.Jpeg : type == PixFileType.PIXTYPE_PNG ? PixCompression.Deflate
                : type == PixFileType.PIXTYPE_GIF ? PixCompression.LZW : type == PixFileType.PIXTYPE_JP2 ? PixCompression.Jpeg2000 : PixCompression.None;
            PropertyItem[] props = b.PropertyItems;
            double[] dpi = type == PixFileType.PIXTYPE_BMP ? Density.ReadBmp(path) : new double[] { b.HorizontalResolution, b.VerticalResolution };
            var img = new PixImage
            {
                Width = b.Width,
                Height = b.Height,
                XResolution = Rational.FromDouble(dpi[0]),
                YResolution = Rational.FromDouble(dpi[1]),
                ColorFormat = color,
                StorageInformation = new PixStorageInformation(path, 0, type) { OriginalCompressionSettings = new PixCompressionSettings(color, comp) },
                tagReader = id => props.Where(p => p.Id == id).Select(p => (ITag)new Tag { Id = id, Value = PropertyValue(p) }).FirstOrDefault()
            };
            img.bitmap = Pixels.ToArgb(b);
            return img;
        }

        private static bool IsGray(ColorPalette p)
        {
            return p.Entries.All(c => c.R == c.G && c.G == c.B);
        }

        private static object PropertyValue(PropertyItem p)
        {
            switch (p.Type)
            {
                case 2: return System.Text.Encoding.ASCII.GetString(p.Value).TrimEnd('\0');
                case 3: return BitConverter.ToUInt16(p.Value, 0);
                case 4: return BitConverter.ToUInt32(p.Value, 0);
                case 5: return (double)BitConverter.ToUInt32(p.Value, 0) / BitConverter.ToUInt32(p.Value, 4);
                default: return p.Value;
            }
        }

        public void CloseFile()
        {
            foreach (PixImage i in Images) i.Dispose();
        }

        public void Dispose()
        {
            CloseFile();
        }

        public static void Save(PixImage image, PixFileType fileType, string fileName, PixCompressionSettings settings, OpenFileMode mode = OpenFileMode.Default)
        {
            Save(image, fileType, fileName, int.MaxValue, settings, mode, PageInsertMode.Append);
        }

        public static void Save(PixImage image, PixStorageInformation storage, PageInsertMode insertMode, OpenFileMode mode)
        {
            Save(image, storage.FileType, storage.FileName, storage.PageNumber,
                storage.OriginalCompressionSettings ?? image.StorageInformation.OriginalCompressionSettings, mode, insertMode);
        }

        /// <summary>Writes the page in the colour format and compression asked for (or the nearest the type
        /// can hold). A TIFF that exists gets the page added, before pageNumber or at the end, unless the
        /// mode is Write or EOFON; other types hold one page and are written anew.</summary>
        public static void Save(PixImage image, PixFileType fileType, string fileName, int pageNumber, PixCompressionSettings settings, OpenFileMode mode, PageInsertMode insertMode)
        {
            settings = Fit(fileType, settings ?? image.StorageInformation.OriginalCompressionSettings);
            bool fresh = !File.Exists(fileName) || fileType != PixFileType.PIXTYPE_TIF
                || ((mode & (OpenFileMode.Write | OpenFileMode.EOFON)) != 0 && (mode & OpenFileMode.Append) == 0);
            switch (fileType)
            {
                case PixFileType.PIXTYPE_TIF:
                    if (fresh) TiffCodec.Write(fileName, new[] { image }, new[] { settings }, false);
                    else TiffCodec.Add(fileName, image, settings, insertMode == PageInsertMode.Append || (mode & OpenFileMode.Append) != 0 ? int.MaxValue : pageNumber);
                    break;
                case PixFileType.PIXTYPE_JP2:
                    Jpeg2000.Encode(image, settings.ColorFormat, fileName);
                    break;
                default:
                    // Written through a managed stream, so a path MONO_IOMAP maps (backslashes) is found too.
                    using (Bitmap b = Pixels.ToFormat(image.Bitmap, settings.ColorFormat))
                    using (FileStream f = File.Create(fileName))
                    {
                        b.Save(f, fileType == PixFileType.PIXTYPE_JPG ? ImageFormat.Jpeg : fileType == PixFileType.PIXTYPE_BMP ? ImageFormat.Bmp : ImageFormat.Png);
                    }
                    if (image.XResolution.Numerator > 0 && image.YResolution.Numerator > 0) Density.Write(fileName, fileType, image.XResolution, image.YResolution);
                    break;
            }
        }

        /// <summary>The settings if the type can write them; else the type's first compression for the
        /// colour format, or for 24-bit colour when the type can't hold that format.</summary>
        private static PixCompressionSettings Fit(PixFileType type, PixCompressionSettings wanted)
        {
            var colors = PixScan.WriteFileDriver.SupportedColorFormats(type);
            if (colors.Count == 0) throw new NotSupportedException("PixTools can't write " + type + " files here.");
            ColorFormat color = colors.ContainsKey(wanted.ColorFormat) ? wanted.ColorFormat : colors.ContainsKey(ColorFormat.RGB24) ? ColorFormat.RGB24 : colors.Keys.First();
            var comps = PixScan.WriteFileDriver.SupportedCompressions(type, color);
            return new PixCompressionSettings(color, comps.ContainsKey(wanted.Compression) ? wanted.Compression : comps.Keys.First());
        }
    }

    /// <summary>Multi-page TIFF reading and writing through LibTiff.NET.</summary>
    internal static class TiffCodec
    {
        private static readonly Dictionary<Compression, PixCompression> Compressions = new Dictionary<Compression, PixCompression>
        {
            { Compression.NONE, PixCompression.None }, { Compression.PACKBITS, PixCompression.PackBits }, { Compression.LZW, PixCompression.LZW },
            { Compression.ADOBE_DEFLATE, PixCompression.Deflate }, { Compression.DEFLATE, PixCompression.Deflate }, { Compression.CCITTRLE, PixCompression.CcittHuffman },
            { Compression.CCITTFAX3, PixCompression.CcittGroup3 }, { Compression.CCITTFAX4, PixCompression.CcittGroup4 },
            { Compression.JPEG, PixCompression.Jpeg }, { Compression.OJPEG, PixCompression.Jpeg }
        };

        private static Tiff Open(string path, string mode)
        {
            Tiff t = Tiff.Open(path, mode);
            if (t == null) throw new IOException("PixTools can't open the TIFF file " + path);
            return t;
        }

        public static void Read(string path, List<PixImage> pages)
        {
            using (Tiff t = Open(path, "r"))
            {
                int count = t.NumberOfDirectories();
                for (short page = 0; page < count; page++)
                {
                    t.SetDirectory(page);
                    int bits = t.GetFieldDefaulted(TiffTag.BITSPERSAMPLE)[0].ToInt();
                    int samples = t.GetFieldDefaulted(TiffTag.SAMPLESPERPIXEL)[0].ToInt();
                    FieldValue[] ph = t.GetField(TiffTag.PHOTOMETRIC);
                    Photometric photometric = ph == null ? Photometric.MINISWHITE : (Photometric)ph[0].ToInt();
                    ColorFormat color = samples >= 3 ? ColorFormat.RGB24 : bits == 1 ? ColorFormat.BlackWhite
                        : photometric == Photometric.PALETTE ? ColorFormat.Palette8 : ColorFormat.Gray8;
                    var compression = (Compression)t.GetFieldDefaulted(TiffTag.COMPRESSION)[0].ToInt();
                    PixCompression comp;
                    if (!Compressions.TryGetValue(compression, out comp)) comp = PixCompression.Other;
                    double perInch = t.GetFieldDefaulted(TiffTag.RESOLUTIONUNIT)[0].ToInt() == (int)ResUnit.CENTIMETER ? 2.54 : 1;
                    int w = t.GetField(TiffTag.IMAGEWIDTH)[0].ToInt(), h = t.GetField(TiffTag.IMAGELENGTH)[0].ToInt();
                    short index = page;
                    pages.Add(new PixImage
                    {
                        Width = w,
                        Height = h,
                        XResolution = Resolution(t, TiffTag.XRESOLUTION, perInch),
                        YResolution = Resolution(t, TiffTag.YRESOLUTION, perInch),
                        ColorFormat = color,
                        StorageInformation = new PixStorageInformation(path, page, PixFileType.PIXTYPE_TIF) { OriginalCompressionSettings = new PixCompressionSettings(color, comp) },
                        loader = () => Decode(path, index, w, h),
                        tagReader = id => ReadTag(path, index, id)
                    });
                }
            }
        }

        /// <summary>A missing resolution reads as 0.</summary>
        private static Rational Resolution(Tiff t, TiffTag tag, double perInch)
        {
            FieldValue[] v = t.GetField(tag);
            return Rational.FromDouble(v == null ? 0 : v[0].ToFloat() * perInch);
        }

        private static Bitmap Decode(string path, short page, int w, int h)
        {
            int[] raster = new int[w * h];
            using (Tiff t = Open(path, "r"))
            {
                t.SetDirectory(page);
                if (!t.ReadRGBAImageOriented(w, h, raster, Orientation.TOPLEFT)) throw new IOException("PixTools can't read page " + (page + 1) + " of " + path);
            }
            byte[] px = new byte[w * h * 4];
            for (int i = 0; i < raster.Length; i++)
            {
                int c = raster[i];
                px[i * 4] = (byte)Tiff.GetB(c);
                px[i * 4 + 1] = (byte)Tiff.GetG(c);
                px[i * 4 + 2] = (byte)Tiff.GetR(c);
                px[i * 4 + 3] = 255;
            }
            var b = new Bitmap(w, h, PixelFormat.Format32bppArgb);
            Pixels.Write(b, px);
            return b;
        }

        private static ITag ReadTag(string path, short page, int id)
        {
            using (Tiff t = Open(path, "r"))
            {
                t.SetDirectory(page);
                FieldValue[] v = t.GetField((TiffTag)id);
                if (v == null) return null;
                object value = v.Length > 1 && v[1].Value is Array ? v[1].Value : v[0].Value;
                if (value is byte[] && t.FindFieldInfo((TiffTag)id, TiffType.ANY).Type == TiffType.ASCII) value = v[0].ToString();
                return new Tag { Id = id, Value = value };
            }
        }

        /// <summary>Adds the page to an existing TIFF: at the end, or before the given page by writing the file anew.</summary>
        public static void Add(string path, PixImage image, PixCompressionSettings settings, int pageNumber)
        {
            var pages = new List<PixImage>();
            Read(path, pages);
            if (pageNumber >= pages.Count)
            {
                Write(path, new[] { image }, new[] { settings }, true);
                return;
            }
            pages.Insert(Math.Max(0, pageNumber), image);
            var all = pages.Select(p => p == image ? settings : Fit(p.StorageInformation.OriginalCompressionSettings)).ToArray();
            // Every page's pixels are read before the file is written anew.
            pages.ForEach(p => p.Bitmap.GetHashCode());
            Write(path, pages.ToArray(), all, false);
            foreach (PixImage p in pages) if (p != image) p.Dispose();
        }

        private static PixCompressionSettings Fit(PixCompressionSettings s)
        {
            var comps = PixScan.WriteFileDriver.SupportedCompressions(PixFileType.PIXTYPE_TIF, s.ColorFormat == ColorFormat.Palette8 ? ColorFormat.RGB24 : s.ColorFormat);
            return comps.ContainsKey(s.Compression) ? s : new PixCompressionSettings(s.ColorFormat == ColorFormat.Palette8 ? ColorFormat.RGB24 : s.ColorFormat, comps.Keys.First());
        }

        public static void Write(string path, PixImage[] images, PixCompressionSettings[] settings, bool append)
        {
            using (Tiff t = Open(path, append ? "a" : "w"))
            {
                for (int i = 0; i < images.Length; i++) WritePage(t, images[i], settings[i]);
            }
        }

        private static void WritePage(Tiff t, PixImage image, PixCompressionSettings s)
        {
            Bitmap b = image.Bitmap;
            int w = b.Width, h = b.Height;
            byte[] px = Pixels.Read(b);
            t.SetField(TiffTag.SUBFILETYPE, FileType.PAGE);
            t.SetField(TiffTag.IMAGEWIDTH, w);
            t.SetField(TiffTag.IMAGELENGTH, h);
            t.SetField(TiffTag.COMPRESSION, Compressions.First(c => c.Value == s.Compression).Key);
            t.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG);
            t.SetField(TiffTag.ORIENTATION, Orientation.TOPLEFT);
            t.SetField(TiffTag.BITSPERSAMPLE, s.ColorFormat == ColorFormat.BlackWhite ? 1 : 8);
            t.SetField(TiffTag.SAMPLESPERPIXEL, s.ColorFormat == ColorFormat.RGB24 ? 3 : 1);
            t.SetField(TiffTag.PHOTOMETRIC, s.ColorFormat == ColorFormat.BlackWhite ? Photometric.MINISWHITE
                : s.ColorFormat == ColorFormat.Gray8 ? Photometric.MINISBLACK : Photometric.RGB);
            t.SetField(TiffTag.ROWSPERSTRIP, h);
            if (image.XResolution.Numerator > 0 && image.YResolution.Numerator > 0)
            {
                t.SetField(TiffTag.RESOLUTIONUNIT, ResUnit.INCH);
                t.SetField(TiffTag.XRESOLUTION, (double)image.XResolution);
                t.SetField(TiffTag.YRESOLUTION, (double)image.YResolution);
            }
            for (int y = 0; y < h; y++)
                t.WriteScanline(Pixels.Row(px, w, y, s.ColorFormat, true, true), y);
            t.WriteDirectory();
        }
    }

    /// <summary>The resolution in a JPEG's JFIF header, a BMP's header or a PNG's pHYs chunk, which
    /// libgdiplus's encoders leave out (and its BMP decoder doesn't read).</summary>
    internal static class Density
    {
        public static double[] ReadBmp(string path)
        {
            byte[] h = new byte[46];
            using (FileStream f = File.OpenRead(path)) f.Read(h, 0, h.Length);
            return new[] { Math.Round(BitConverter.ToInt32(h, 38) * 0.0254, 2), Math.Round(BitConverter.ToInt32(h, 42) * 0.0254, 2) };
        }

        public static void Write(string path, PixFileType type, double x, double y)
        {
            byte[] f = File.ReadAllBytes(path);
            if (type == PixFileType.PIXTYPE_JPG && f.Length > 18 && f[3] == 0xE0 && f[6] == 'J')
            {
                f[13] = 1;
                f[14] = (byte)((int)x >> 8); f[15] = (byte)x;
                f[16] = (byte)((int)y >> 8); f[17] = (byte)y;
            }
            else if (type == PixFileType.PIXTYPE_BMP)
            {
                BitConverter.GetBytes((int)Math.Round(x / 0.0254)).CopyTo(f, 38);
                BitConverter.GetBytes((int)Math.Round(y / 0.0254)).CopyTo(f, 42);
            }
            else if (type == PixFileType.PIXTYPE_PNG)
            {
                // A pHYs chunk in pixels per metre goes after the IHDR chunk (the first 33 bytes).
                byte[] chunk = new byte[21];
                chunk[3] = 9;
                System.Text.Encoding.ASCII.GetBytes("pHYs").CopyTo(chunk, 4);
                BigEndian((uint)Math.Round(x / 0.0254)).CopyTo(chunk, 8);
                BigEndian((uint)Math.Round(y / 0.0254)).CopyTo(chunk, 12);
                chunk[16] = 1;
                BigEndian(Crc(chunk, 4, 13)).CopyTo(chunk, 17);
                f = f.Take(33).Concat(chunk).Concat(f.Skip(33)).ToArray();
            }
            File.WriteAllBytes(path, f);
        }

        private static byte[] BigEndian(uint v)
        {
            return new[] { (byte)(v >> 24), (byte)(v >> 16), (byte)(v >> 8), (byte)v };
        }

        private static uint Crc(byte[] data, int start, int count)
        {
            uint c = 0xFFFFFFFF;
            for (int i = start; i < start + count; i++)
            {
                c ^= data[i];
                for (int k = 0; k < 8; k++) c = (c & 1) != 0 ? 0xEDB88320 ^ (c >> 1) : c >> 1;
            }
            return ~c;
        }
    }

    /// <summary>JPEG 2000 through OpenJPEG's command-line tools, by way of a PNG file.</summary>
    internal static class Jpeg2000
    {
        public static bool Available
        {
            get { return (Environment.GetEnvironmentVariable("PATH") ?? "").Split(Path.PathSeparator).Any(d => File.Exists(Path.Combine(d, "opj_compress"))); }
        }

        public static void Encode(PixImage image, ColorFormat color, string path)
        {
            string png = TempPng();
            try
            {
                using (Bitmap b = Pixels.ToFormat(image.Bitmap, color == ColorFormat.Gray8 ? ColorFormat.Gray8 : ColorFormat.RGB24)) b.Save(png, ImageFormat.Png);
                // opj_compress picks the format by the output's extension.
                Run("opj_compress", png, png + ".jp2");
                File.Copy(png + ".jp2", path, true);
            }
            finally
            {
                File.Delete(png);
                File.Delete(png + ".jp2");
            }
        }

        /// <summary>The file's content as PNG bytes.</summary>
        public static byte[] Decode(string path)
        {
            string png = TempPng();
            try
            {
                Run("opj_decompress", path, png);
                return File.ReadAllBytes(png);
            }
            finally { File.Delete(png); }
        }

        private static string TempPng()
        {
            return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".png");
        }

        private static void Run(string tool, string input, string output)
        {
            var info = new ProcessStartInfo(tool, "-i \"" + input + "\" -o \"" + output + "\"") { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
            using (Process p = Process.Start(info))
            {
                string err = p.StandardError.ReadToEnd();
                p.StandardOutput.ReadToEnd();
                p.WaitForExit();
                if (p.ExitCode != 0 || !File.Exists(output)) throw new IOException(tool + " failed: " + err);
            }
        }
    }
}

namespace PixTools.WinControls
{
    /// <summary>The SDK's viewer control; here a picture box that shows an image.</summary>
    public class PixView : System.Windows.Forms.PictureBox { }
}
