/*
 * Renders text as a fixed 33×33 QR symbol into a Bitmap without any external library. CreateImage
 * calls BuildMatrix, which encodes the UTF-8 bytes into 80 data codewords plus 20 Reed-Solomon
 * check codewords. It then fills two parallel grids: matrix holds the module colours, and reserved
 * marks the cells that the data pass must skip. Function patterns and format areas are reserved
 * before DrawData so the zigzag placement avoids them, and DrawFormatBits runs last over cells
 * that are already reserved. All grids are indexed [x, y], column first.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Text;

namespace RegClass
{
    internal static class LocalQrCode
    {
        /// <summary>
        /// Side length in modules. Every fixed position below (finders at 0 and 26, the alignment
        /// centre at 26, the dark module at row 25) is derived for this size only.
        /// </summary>
        private const int Size = 33;

        /// <summary>
        /// The pixel size is (33 + 2·quietZone)·moduleSize, so moduleSize 4 and quietZone 4 give
        /// 41·4 = 164 pixels square. The Bitmap is returned undisposed, so the caller owns it.
        /// </summary>
        public static Image CreateImage(string text, int moduleSize, int quietZone)
        {
            // Null text is encoded as an empty payload rather than throwing.
            bool[,] matrix = BuildMatrix(text ?? "");
            int imageSize = (Size + quietZone * 2) * moduleSize;
            Bitmap image = new Bitmap(imageSize, imageSize);
            using (Graphics graphics = Graphics.FromImage(image))
            {
                graphics.Clear(Color.White);
                using (Brush brush = new SolidBrush(Color.Black))
                {
                    for (int y = 0; y < Size; y++)
                    {
                        for (int x = 0; x < Size; x++)
                        {
                            // Light modules are just the cleared white background; only dark
                            // modules are painted, shifted by the quiet zone.
                            if (!matrix[x, y])
                            {
                                continue;
                            }
                            graphics.FillRectangle(brush, (x + quietZone) * moduleSize, (y + quietZone) * moduleSize, moduleSize, moduleSize);
                        }
                    }
                }
            }
            return image;
        }

        private static bool[,] BuildMatrix(string text)
        {
            byte[] data = Encoding.UTF8.GetBytes(text);
            // 78 bytes is the most that fits: 4 mode bits + 8 length bits + 78·8 data bits + 4
            // terminator bits = 640 bits, exactly the 80 data codewords that BuildCodewords fills.
            if (data.Length > 78)
            {
                data = Encoding.UTF8.GetBytes(ShortenText(text));
            }
            List<int> codewords = BuildCodewords(data);
            bool[,] matrix = new bool[Size, Size];
            bool[,] reserved = new bool[Size, Size];
            DrawFunctionPatterns(matrix, reserved);
            DrawData(matrix, reserved, codewords);
            DrawFormatBits(matrix, reserved);
            return matrix;
        }

        private static string ShortenText(string text)
        {
            // When the marker is present, everything after its 4 characters is kept, trimmed and
            // prefixed with DXREG|, so "...机器码：ABC" becomes "DXREG|ABC". Otherwise the first 32
            // characters are kept.
            int index = text.IndexOf("机器码：", StringComparison.Ordinal);
            if (index >= 0)
            {
                return "DXREG|" + text.Substring(index + 4).Trim();
            }
            // The truncation counts UTF-16 characters, not UTF-8 bytes.
            return text.Length > 32 ? text.Substring(0, 32) : text;
        }

        /// <summary>
        /// Builds the bit stream from the value 4 in 4 bits, the byte count in 8 bits, each byte
        /// most significant bit first, then the terminator and byte-alignment zeros.
        /// </summary>
        private static List<int> BuildCodewords(byte[] data)
        {
            List<int> bits = new List<int>();
            AppendBits(bits, 4, 4);
            AppendBits(bits, data.Length, 8);
            for (int i = 0; i < data.Length; i++)
            {
                AppendBits(bits, data[i], 8);
            }
            int capacity = 640;
            // The terminator shrinks only when fewer than 4 bits of capacity remain. With 78 bytes
            // the stream is 636 bits long, which leaves exactly 4.
            int terminator = Math.Min(4, capacity - bits.Count);
            AppendBits(bits, 0, terminator);
            while (bits.Count % 8 != 0)
            {
                bits.Add(0);
            }
            List<int> dataCodewords = new List<int>();
            for (int i = 0; i < bits.Count; i += 8)
            {
                int value = 0;
                for (int j = 0; j < 8; j++)
                {
                    // Packs eight bits, most significant first, into one codeword.
                    value = (value << 1) | bits[i + j];
                }
                dataCodewords.Add(value);
            }
            // The remaining data codewords alternate 0xEC and 0x11, starting with 0xEC, up to 80.
            // For example, 5 text bytes give 12+40+4 = 56 bits, which is 7 codewords, so 73 pad
            // codewords follow.
            int pad = 0xEC;
            while (dataCodewords.Count < 80)
            {
                dataCodewords.Add(pad);
                pad = pad == 0xEC ? 0x11 : 0xEC;
            }
            // 20 check codewords are computed over all 80 data codewords as one block and appended
            // after them, 100 codewords in all.
            List<int> ecc = CalculateReedSolomon(dataCodewords, 20);
            List<int> all = new List<int>(dataCodewords);
            all.AddRange(ecc);
            return all;
        }

        /// <summary>
        /// Appends the low length bits of value, most significant first; a length of 0 adds
        /// nothing.
        /// </summary>
        private static void AppendBits(List<int> bits, int value, int length)
        {
            for (int i = length - 1; i >= 0; i--)
            {
                bits.Add((value >> i) & 1);
            }
        }

        private static void DrawFunctionPatterns(bool[,] matrix, bool[,] reserved)
        {
            // Places the finders at the top-left, top-right and bottom-left corners. The light
            // border ring from DrawFinder is clipped by SetModule at the symbol edge.
            DrawFinder(matrix, reserved, 0, 0);
            DrawFinder(matrix, reserved, Size - 7, 0);
            DrawFinder(matrix, reserved, 0, Size - 7);
            DrawTiming(matrix, reserved);
            DrawAlignment(matrix, reserved, 26, 26);
            ReserveFormatAreas(reserved);
            // Fixed dark module at column 8, row 25, reserved so that no data bit lands on it.
            SetModule(matrix, reserved, 8, 25, true);
        }

        /// <summary>
        /// Draws a 7×7 finder with its corner at (left, top): a dark outer ring, a light ring and a
        /// dark 3×3 centre. The surrounding one-module ring at offset −1 and 7 is set light.
        /// </summary>
        private static void DrawFinder(bool[,] matrix, bool[,] reserved, int left, int top)
        {
            for (int yy = -1; yy <= 7; yy++)
            {
                for (int xx = -1; xx <= 7; xx++)
                {
                    int x = left + xx;
                    int y = top + yy;
                    if (x < 0 || y < 0 || x >= Size || y >= Size)
                    {
                        continue;
                    }
                    bool dark = xx >= 0 && xx <= 6 && yy >= 0 && yy <= 6 &&
                        (xx == 0 || xx == 6 || yy == 0 || yy == 6 || (xx >= 2 && xx <= 4 && yy >= 2 && yy <= 4));
                    SetModule(matrix, reserved, x, y, dark);
                }
            }
        }

        private static void DrawTiming(bool[,] matrix, bool[,] reserved)
        {
            // Alternating modules along row 6 and column 6 at positions 8 to 24. Even positions
            // are dark, so both ends are dark.
            for (int i = 8; i < Size - 8; i++)
            {
                bool dark = i % 2 == 0;
                SetModule(matrix, reserved, i, 6, dark);
                SetModule(matrix, reserved, 6, i, dark);
            }
        }

        private static void DrawAlignment(bool[,] matrix, bool[,] reserved, int centerX, int centerY)
        {
            for (int yy = -2; yy <= 2; yy++)
            {
                for (int xx = -2; xx <= 2; xx++)
                {
                    // Uses the Chebyshev distance from the centre: distance 0 (the centre) and 2
                    // (the outer ring) are dark and 1 is light, giving a 5×5 target.
                    bool dark = Math.Max(Math.Abs(xx), Math.Abs(yy)) != 1;
                    SetModule(matrix, reserved, centerX + xx, centerY + yy, dark);
                }
            }
        }

        /// <summary>
        /// Marks, without colouring, the cells that DrawFormatBits fills later. These are column 8
        /// and row 8 next to the top-left finder (skipping index 6, the timing line), plus eight
        /// cells each along row 8 at the right edge and column 8 at the bottom edge.
        /// </summary>
        private static void ReserveFormatAreas(bool[,] reserved)
        {
            for (int i = 0; i <= 8; i++)
            {
                if (i == 6)
                {
                    continue;
                }
                reserved[8, i] = true;
                reserved[i, 8] = true;
            }
            for (int i = 0; i < 8; i++)
            {
                reserved[Size - 1 - i, 8] = true;
                reserved[8, Size - 1 - i] = true;
            }
        }

        /// <summary>
        /// Writes the codeword bits in two-column strips from the right edge leftwards, alternating
        /// upward and downward. In each row the right column comes before the left, and reserved
        /// cells are skipped.
        /// </summary>
        private static void DrawData(bool[,] matrix, bool[,] reserved, List<int> codewords)
        {
            List<int> bits = new List<int>();
            foreach (int codeword in codewords)
            {
                AppendBits(bits, codeword, 8);
            }
            int bitIndex = 0;
            int direction = -1;
            for (int right = Size - 1; right >= 1; right -= 2)
            {
                // Column 6 holds the vertical timing pattern, so the strips left of it shift one
                // column: the last strips are columns 5–4, 3–2 and 1–0.
                if (right == 6)
                {
                    right--;
                }
                for (int vert = 0; vert < Size; vert++)
                {
                    // direction −1 walks from bottom to top, so the first strip goes upward.
                    int y = direction == -1 ? Size - 1 - vert : vert;
                    for (int j = 0; j < 2; j++)
                    {
                        int x = right - j;
                        if (reserved[x, y])
                        {
                            continue;
                        }
                        // Cells left over after the last codeword bit start light before masking.
                        bool dark = bitIndex < bits.Count && bits[bitIndex] == 1;
                        // Mask: every data module where x + y is even is inverted.
                        if (((x + y) & 1) == 0)
                        {
                            dark = !dark;
                        }
                        matrix[x, y] = dark;
                        bitIndex++;
                    }
                }
                direction = -direction;
            }
        }

        /// <summary>
        /// Writes the fixed 15-bit format word twice, taking bit i from the least significant end.
        /// The first copy goes down column 8 (i 0–5 at rows 0–5, i 6–7 at rows 7 and 8, skipping
        /// timing row 6), then i 8 at (7, 8) and i 9–14 along row 8 at columns 5 down to 0. The
        /// second copy puts i 0–7 along row 8 from column 32 to 25 and i 8–14 down column 8 at rows
        /// 26 to 32.
        /// </summary>
        private static void DrawFormatBits(bool[,] matrix, bool[,] reserved)
        {
            int bits = 0b111011111000100;
            for (int i = 0; i < 15; i++)
            {
                bool dark = ((bits >> i) & 1) != 0;
                int x;
                int y;
                if (i < 6)
                {
                    x = 8;
                    y = i;
                }
                else if (i < 8)
                {
                    x = 8;
                    y = i + 1;
                }
                else
                {
                    x = i == 8 ? 7 : 14 - i;
                    y = 8;
                }
                matrix[x, y] = dark;
                reserved[x, y] = true;

                if (i < 8)
                {
                    x = Size - 1 - i;
                    y = 8;
                }
                else
                {
                    x = 8;
                    y = Size - 15 + i;
                }
                matrix[x, y] = dark;
                reserved[x, y] = true;
            }
        }

        /// <summary>
        /// Ignores out-of-range coordinates, which lets DrawFinder pass its border ring past the
        /// edge. Every cell set here is also marked reserved.
        /// </summary>
        private static void SetModule(bool[,] matrix, bool[,] reserved, int x, int y, bool dark)
        {
            if (x < 0 || y < 0 || x >= Size || y >= Size)
            {
                return;
            }
            matrix[x, y] = dark;
            reserved[x, y] = true;
        }

        /// <summary>
        /// Returns the remainder of data·x^degree divided by the generator, found by shift-register
        /// division. Each step shifts the remainder left by one codeword and adds the generator
        /// times the XOR of the incoming codeword and the outgoing head.
        /// </summary>
        private static List<int> CalculateReedSolomon(List<int> data, int degree)
        {
            int[] generator = BuildGenerator(degree);
            int[] result = new int[degree];
            foreach (int b in data)
            {
                int factor = b ^ result[0];
                for (int i = 0; i < degree - 1; i++)
                {
                    result[i] = result[i + 1];
                }
                result[degree - 1] = 0;
                for (int i = 0; i < degree; i++)
                {
                    result[i] ^= Multiply(generator[i], factor);
                }
            }
            return new List<int>(result);
        }

        /// <summary>
        /// Builds the product of (x − 2^i) for i = 0..degree−1 over GF(256), highest power first
        /// with the leading 1 left implicit. For example, degree 1 yields {1}, the polynomial x +
        /// 1.
        /// </summary>
        private static int[] BuildGenerator(int degree)
        {
            int[] result = new int[degree];
            result[degree - 1] = 1;
            int root = 1;
            for (int i = 0; i < degree; i++)
            {
                for (int j = 0; j < degree; j++)
                {
                    result[j] = Multiply(result[j], root);
                    if (j + 1 < degree)
                    {
                        result[j] ^= result[j + 1];
                    }
                }
                root = Multiply(root, 2);
            }
            return result;
        }

        /// <summary>
        /// Multiplies in GF(256) by shift-and-add, with XOR as addition. Whenever the shifted x
        /// reaches bit 8 it is XORed with 285, which keeps every result within 0–255. For example,
        /// Multiply(128, 2) = 256 ^ 285 = 29.
        /// </summary>
        private static int Multiply(int x, int y)
        {
            int z = 0;
            while (y != 0)
            {
                if ((y & 1) != 0)
                {
                    z ^= x;
                }
                x <<= 1;
                if ((x & 0x100) != 0)
                {
                    x ^= 285;
                }
                y >>= 1;
            }
            return z;
        }
    }
}
