// Stand-in for the maker's imaging library (ndUtility.Imaging): packs a picture's pixels into the
// 16-bit RGB 5:6:5 layout of the phone's thumbnail files.
using System.Drawing;

namespace ndUtility.Imaging
{
    public static class ImagePacker
    {
        /// <summary>Two bytes a pixel, row by row: red in the top five bits, green in the next six, blue in the last five.</summary>
        public static byte[] ToRgb565(Bitmap image, bool bigEndian)
        {
            byte[] data = new byte[image.Width * image.Height * 2];
            int i = 0;
            for (int y = 0; y < image.Height; y++)
            {
                for (int x = 0; x < image.Width; x++)
                {
                    Color c = image.GetPixel(x, y);
                    int value = ((c.R >> 3) << 11) | ((c.G >> 2) << 5) | (c.B >> 3);
                    data[i++] = (byte)(bigEndian ? value >> 8 : value);
                    data[i++] = (byte)(bigEndian ? value : value >> 8);
                }
            }
            return data;
        }
    }
}
