// Replacement for MessagingToolkit.QRCode's encoder (the library is not served here), written from
// BeltaRex's callers: new QRCodeEncoder().Encode(text) gives a Bitmap of the QR code of the text.
// The code is made by ZXing.Net's QR encoder; each module is drawn as a square of ModuleSize pixels.
using System.Collections.Generic;
using System.Drawing;
using ZXing;
using ZXing.QrCode;

namespace MessagingToolkit.QRCode.Codec
{
    public class QRCodeEncoder
    {
        private const int ModuleSize = 4;

        public Bitmap Encode(string content)
        {
            var hints = new Dictionary<EncodeHintType, object> { { EncodeHintType.CHARACTER_SET, "UTF-8" } };
            var matrix = new QRCodeWriter().encode(content, BarcodeFormat.QR_CODE, 0, 0, hints);
            var image = new Bitmap(matrix.Width * ModuleSize, matrix.Height * ModuleSize);
            using (var g = Graphics.FromImage(image))
            {
                g.Clear(Color.White);
                for (int y = 0; y < matrix.Height; y++)
                    for (int x = 0; x < matrix.Width; x++)
                        if (matrix[x, y]) g.FillRectangle(Brushes.Black, x * ModuleSize, y * ModuleSize, ModuleSize, ModuleSize);
            }
            return image;
        }
    }
}
