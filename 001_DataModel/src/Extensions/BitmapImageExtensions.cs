/*
 * Converts images to and from byte arrays: GetBytes serializes an image as BMP, and
 * CreateBitmapImage decodes a byte array back into a bitmap.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;

namespace DataModel.Extensions
{
    public static class BitmapImageExtensions
    {
        public static byte[] GetBytes(this Image image)
        {
            using (MemoryStream stream = new MemoryStream())
            {
                image.Save(stream, ImageFormat.Bmp);
                return stream.ToArray();
            }
        }

        public static Image CreateBitmapImage(this byte[] data)
        {
            using (var stream = new MemoryStream(data))
            using (var bitmap = new Bitmap(stream))
            {
                // Copying the decoded bitmap detaches it from the stream, so the returned image
                // stays usable after both usings dispose.
                return new Bitmap(bitmap);
            }
        }
    }
}
