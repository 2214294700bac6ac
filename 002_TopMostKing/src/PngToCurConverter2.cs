/*
 * Builds Windows cursor files from PNG images, with one or more sizes of the same picture and a
 * hotspot for each. Each public overload loads its bitmaps, scaling them where asked, and then
 * writes two parts into one stream. WriteCurHeader writes the 6-byte header and a 16-byte
 * directory entry per image, and each entry already holds the offset of its image data.
 * WriteImageData must then be called for the same bitmaps in the same order, because those offsets
 * assume each image follows the previous one with no gap.
 */
using System;
using System.IO;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Drawing.Imaging;

namespace TopMostKing
{
    public class PngToCurConverter2
    {
        /// <summary>
        /// Makes a one-image cursor at 256 by 256. The directory ends at byte 22, and the image
        /// takes 40 + 262144 + 8192 = 270376 bytes.
        /// </summary>
        public static void ConvertPngToCur(string pngPath, string curPath, Point hotspot256)
        {
            using (Bitmap bitmap = new Bitmap(pngPath))
            {
                using (Bitmap resizedBitmap = ResizeBitmap(bitmap, 256, 256))
                using (FileStream fs = new FileStream(curPath, FileMode.Create))
                {
                    WriteCurHeader(fs, new[] { resizedBitmap }, new[] { hotspot256 });
                    WriteImageData(fs, resizedBitmap);
                }
            }
        }

        /// <summary>
        /// Uses the four PNGs at their own sizes without scaling, so each file should already match
        /// its hotspot and its slot.
        /// </summary>
        public static void ConvertPngToCur(string curPath, string pngPath32, string pngPath64, string pngPath128, string pngPath256, Point hotspot32, Point hotspot64, Point hotspot128, Point hotspot256)
        {
            using (Bitmap bitmap32 = new Bitmap(pngPath32))
            using (Bitmap bitmap64 = new Bitmap(pngPath64))
            using (Bitmap bitmap128 = new Bitmap(pngPath128))
            using (Bitmap bitmap256 = new Bitmap(pngPath256))
            {
                using (FileStream fs = new FileStream(curPath, FileMode.Create))
                {
                    WriteCurHeader(fs, new[] { bitmap32, bitmap64, bitmap128, bitmap256 }, new[] { hotspot32, hotspot64, hotspot128, hotspot256 });
                    WriteImageData(fs, bitmap32);
                    WriteImageData(fs, bitmap64);
                    WriteImageData(fs, bitmap128);
                    WriteImageData(fs, bitmap256);
                }
            }
        }

        /// <summary>
        /// Scales one source PNG to 32, 64 and 128 pixels, and gives each size its own hotspot.
        /// </summary>
        public static void ConvertPngToCur(string pngPath, string curPath, Point hotspot32, Point hotspot64, Point hotspot128)
        {
            using (Bitmap bitmap = new Bitmap(pngPath))
            {
                using (Bitmap resizedBitmap32 = ResizeBitmap(bitmap, 32, 32))
                using (Bitmap resizedBitmap64 = ResizeBitmap(bitmap, 64, 64))
                using (Bitmap resizedBitmap128 = ResizeBitmap(bitmap, 128, 128))
                using (FileStream fs = new FileStream(curPath, FileMode.Create))
                {
                    WriteCurHeader(fs, new[] { resizedBitmap32, resizedBitmap64, resizedBitmap128 }, new[] { hotspot32, hotspot64, hotspot128 });
                    WriteImageData(fs, resizedBitmap32);
                    WriteImageData(fs, resizedBitmap64);
                    WriteImageData(fs, resizedBitmap128);
                }
            }
        }

        /// <summary>
        /// Fits the whole source inside the target and keeps its aspect ratio. The pixels left
        /// outside the drawn area keep the new bitmap's starting value.
        /// </summary>
        private static Bitmap ResizeBitmap(Bitmap originalBitmap, int width, int height)
        {
            Bitmap resizedBitmap = new Bitmap(width, height, PixelFormat.Format32bppArgb);
            using (Graphics g = Graphics.FromImage(resizedBitmap))
            {
                // For example, a 512 by 256 source scaled to 256 by 256 gives a ratio of min(0.5,
                // 1) = 0.5. That makes the drawn size 256 by 128, and yPos = (256 - 128) / 2 = 64
                // centres it vertically.
                float ratio = Math.Min((float)width / originalBitmap.Width, (float)height / originalBitmap.Height);
                int newWidth = (int)(originalBitmap.Width * ratio);
                int newHeight = (int)(originalBitmap.Height * ratio);
                int xPos = (width - newWidth) / 2;
                int yPos = (height - newHeight) / 2;
                g.DrawImage(originalBitmap, new Rectangle(xPos, yPos, newWidth, newHeight));
            }
            return resizedBitmap;
        }

        private static void WriteCurHeader(FileStream fs, Bitmap[] bitmaps, Point[] hotspots)
        {
            fs.Write(BitConverter.GetBytes((ushort)0), 0, 2); // Reserved
            fs.Write(BitConverter.GetBytes((ushort)2), 0, 2); // Type (2 for cursor)
            fs.Write(BitConverter.GetBytes((ushort)bitmaps.Length), 0, 2); // Count of images

            // Image data starts after the 6-byte header and one 16-byte entry per bitmap.
            int offset = 6 + (bitmaps.Length * 16); // Initial offset based on the number of bitmaps

            for (int i = 0; i < bitmaps.Length; i++)
            {
                // Icon Directory Entry
                WriteIconDirectoryEntry(fs, bitmaps[i], hotspots[i], offset);
                // Each image's data starts right after the previous one: a 40-byte header, 4 bytes
                // per pixel and the AND mask. For 32, 64 and 128 pixel images that gives offsets 54,
                // 4318 and 21254.
                offset += 40 + (bitmaps[i].Width * bitmaps[i].Height * 4) + MaskSize(bitmaps[i].Width, bitmaps[i].Height);
            }
        }

        /// <summary>
        /// Writes one 16-byte entry. For cursors, the two fields that icons use for planes and bit
        /// count hold the hotspot here.
        /// </summary>
        private static void WriteIconDirectoryEntry(FileStream fs, Bitmap bitmap, Point hotspot, int offset)
        {
            // A width or height of 256 wraps to 0 in the byte cast, and the format reads 0 as 256.
            fs.WriteByte((byte)bitmap.Width);
            fs.WriteByte((byte)bitmap.Height);
            fs.WriteByte(0); // Number of colors in the palette (0 if no palette)
            fs.WriteByte(0); // Reserved

            fs.Write(BitConverter.GetBytes((ushort)hotspot.X), 0, 2); // Hotspot X
            fs.Write(BitConverter.GetBytes((ushort)hotspot.Y), 0, 2); // Hotspot Y

            // This size must match exactly what WriteImageData writes for the same bitmap, or the
            // offsets of later images will be wrong.
            int imageSize = 40 + (bitmap.Width * bitmap.Height * 4) + MaskSize(bitmap.Width, bitmap.Height); // Total size of the image data
            fs.Write(BitConverter.GetBytes(imageSize), 0, 4);
            fs.Write(BitConverter.GetBytes(offset), 0, 4);
        }

        /// <summary>
        /// Writes one image as a BITMAPINFOHEADER, then the colour rows, then the mask.
        /// </summary>
        private static void WriteImageData(FileStream fs, Bitmap bitmap)
        {
            int width = bitmap.Width;
            int height = bitmap.Height;

            // BITMAPINFOHEADER structure (40 bytes)
            int headerSize = 40;
            short planes = 1;
            short bitCount = 32; // 32-bit image data
            int compression = 0; // 0 = BI_RGB
            int sizeImage = width * height * 4; // Image size in bytes
            int xPelsPerMeter = 0;
            int yPelsPerMeter = 0;
            int clrUsed = 0;
            int clrImportant = 0;

            fs.Write(BitConverter.GetBytes(headerSize), 0, 4); 
            fs.Write(BitConverter.GetBytes(width), 0, 4); 
            // The height is doubled because, in this format, the height covers both the colour
            // rows and the AND mask that follows them.
            fs.Write(BitConverter.GetBytes(height * 2), 0, 4); 
            fs.Write(BitConverter.GetBytes(planes), 0, 2); 
            fs.Write(BitConverter.GetBytes(bitCount), 0, 2);
            fs.Write(BitConverter.GetBytes(compression), 0, 4); 
            fs.Write(BitConverter.GetBytes(sizeImage), 0, 4);
            fs.Write(BitConverter.GetBytes(xPelsPerMeter), 0, 4);
            fs.Write(BitConverter.GetBytes(yPelsPerMeter), 0, 4);
            fs.Write(BitConverter.GetBytes(clrUsed), 0, 4);
            fs.Write(BitConverter.GetBytes(clrImportant), 0, 4); 

            // Locking as Format32bppArgb gives 4 bytes per pixel whatever the source format was,
            // which matches the 32-bit count in the header.
            BitmapData bitmapData = bitmap.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
            byte[] bitmapBytes = new byte[bitmapData.Stride * height];
            Marshal.Copy(bitmapData.Scan0, bitmapBytes, 0, bitmapBytes.Length);
            bitmap.UnlockBits(bitmapData);

            // The bitmap data is stored bottom-up, while LockBits gives rows top-down. So row y
            // goes to row height-1-y, and only width*4 bytes of each stride are copied.
            byte[] flippedBytes = new byte[width * height * 4];
            for (int y = 0; y < height; y++)
            {
                int srcOffset = y * bitmapData.Stride;
                int destOffset = (height - 1 - y) * width * 4;
                Buffer.BlockCopy(bitmapBytes, srcOffset, flippedBytes, destOffset, width * 4);
            }

            fs.Write(flippedBytes, 0, flippedBytes.Length);
            // The AND mask follows the colour rows: 1 bit a pixel, each row padded to 4 bytes. All
            // zero, so the alpha channel alone decides what shows.
            byte[] maskBytes = new byte[MaskSize(width, height)];
            fs.Write(maskBytes, 0, maskBytes.Length);
        }

        /// <summary>
        /// Rounds each mask row up to whole 32-bit words. Width 32 gives 1 * 4 * 32 = 128 bytes,
        /// and width 64 gives 2 * 4 * 64 = 512 bytes.
        /// </summary>
        private static int MaskSize(int width, int height)
        {
            return ((width + 31) / 32) * 4 * height;
        }
    }
}
