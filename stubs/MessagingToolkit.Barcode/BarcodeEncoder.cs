// Stands in for the MessagingToolkit barcode library, which can't be had here: the encoder
// members 003's clsLabel.cs calls. The symbols are made and drawn by ZXing.Net.
using System;
using System.Drawing;
using ZXing;
using ZXing.Common;
using ZXing.Rendering;
using MessagingToolkit.Barcode.QRCode.Decoder;

namespace MessagingToolkit.Barcode
{
    /// <summary>The barcode symbologies clsLabel asks for.</summary>
    public enum BarcodeFormat
    {
        QRCode,
        Code128,
        DataMatrix
    }

    /// <summary>Encodes text into a barcode image of the set size and colours.</summary>
    public class BarcodeEncoder
    {
        public string CharacterSet { get; set; }
        public ErrorCorrectionLevel ErrorCorrectionLevel { get; set; } = ErrorCorrectionLevel.L;
        public Color ForeColor { get; set; } = Color.Black;
        public Color BackColor { get; set; } = Color.White;
        /// <summary>Blank margin around the symbol, in modules.</summary>
        public int QuietZone { get; set; } = 4;
        /// <summary>Image size in pixels; 0 or less takes DefaultSize.</summary>
        public int Width { get; set; } = DefaultSize;
        public int Height { get; set; } = DefaultSize;
        public const int DefaultSize = 200;

        public Image Encode(BarcodeFormat format, string content)
        {
            var options = new EncodingOptions
            {
                Width = Width > 0 ? Width : DefaultSize,
                Height = Height > 0 ? Height : DefaultSize,
                Margin = QuietZone
            };
            if (!string.IsNullOrEmpty(CharacterSet))
                options.Hints[EncodeHintType.CHARACTER_SET] = CharacterSet;
            if (format == BarcodeFormat.QRCode)
                options.Hints[EncodeHintType.ERROR_CORRECTION] = ToZXing(ErrorCorrectionLevel);

            var writer = new BarcodeWriter
            {
                Format = ToZXing(format),
                Options = options,
                Renderer = new BitmapRenderer { Foreground = ForeColor, Background = BackColor }
            };
            return writer.Write(content);
        }

        private static ZXing.BarcodeFormat ToZXing(BarcodeFormat format)
        {
            switch (format)
            {
                case BarcodeFormat.QRCode: return ZXing.BarcodeFormat.QR_CODE;
                case BarcodeFormat.Code128: return ZXing.BarcodeFormat.CODE_128;
                case BarcodeFormat.DataMatrix: return ZXing.BarcodeFormat.DATA_MATRIX;
                default: throw new ArgumentOutOfRangeException(nameof(format));
            }
        }

        private static ZXing.QrCode.Internal.ErrorCorrectionLevel ToZXing(ErrorCorrectionLevel level)
        {
            switch (level)
            {
                case ErrorCorrectionLevel.M: return ZXing.QrCode.Internal.ErrorCorrectionLevel.M;
                case ErrorCorrectionLevel.Q: return ZXing.QrCode.Internal.ErrorCorrectionLevel.Q;
                case ErrorCorrectionLevel.H: return ZXing.QrCode.Internal.ErrorCorrectionLevel.H;
                default: return ZXing.QrCode.Internal.ErrorCorrectionLevel.L;
            }
        }
    }
}

namespace MessagingToolkit.Barcode.QRCode.Decoder
{
    /// <summary>QR code error-correction levels (about 7, 15, 25 and 30 % of the symbol).</summary>
    public enum ErrorCorrectionLevel
    {
        L,
        M,
        Q,
        H
    }
}
