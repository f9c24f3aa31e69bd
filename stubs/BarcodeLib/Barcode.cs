// Replacement for BarcodeLib (not served by NuGet), written from its one caller (DllBoleto Util.GeraImagem_Boleto):
// Barcode.DoEncode draws the bars that ZXing.Net's encoder gives for the symbology, in the colours and size asked.
using System;
using System.Drawing;
using ZXing;
using ZXing.Common;

namespace BarcodeLib
{
    public enum TYPE
    {
        Interleaved2of5
    }

    public static class Barcode
    {
        public static Image DoEncode(TYPE iType, string StringToEncode, bool IncludeLabel, Color ForeColor, Color BackColor, int Width, int Height)
        {
            if (IncludeLabel) throw new NotSupportedException("BarcodeLib replacement: labels are not drawn.");
            BitMatrix bars = new MultiFormatWriter().encode(StringToEncode, Format(iType), Width, Height);
            Bitmap image = new Bitmap(bars.Width, bars.Height);
            using (Graphics g = Graphics.FromImage(image))
            using (SolidBrush fore = new SolidBrush(ForeColor))
            {
                g.Clear(BackColor);
                for (int x = 0; x < bars.Width; x++)
                    if (bars[x, 0]) g.FillRectangle(fore, x, 0, 1, bars.Height);
            }
            return image;
        }

        private static BarcodeFormat Format(TYPE iType)
        {
            switch (iType)
            {
                case TYPE.Interleaved2of5: return BarcodeFormat.ITF;
                default: throw new NotSupportedException(iType.ToString());
            }
        }
    }
}
