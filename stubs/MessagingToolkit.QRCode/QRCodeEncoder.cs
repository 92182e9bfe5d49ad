// Stand-in for MessagingToolkit.QRCode's QRCodeEncoder (the package is not served): the members
// TalveTor's Report_Module_Setup calls. The QR symbol is made by the served QRCoder package.
using System.Drawing;
using System.Text;
using QRCoder;

namespace MessagingToolkit.QRCode.Codec
{
    public class QRCodeEncoder
    {
        public enum ENCODE_MODE { ALPHA_NUMERIC, NUMERIC, BYTE }
        public enum ERROR_CORRECTION { L, M, Q, H }

        public ENCODE_MODE QRCodeEncodeMode { get; set; } = ENCODE_MODE.BYTE;
        public ERROR_CORRECTION QRCodeErrorCorrect { get; set; } = ERROR_CORRECTION.M;

        public Bitmap Encode(string content, Encoding encoding)
        {
            var level = (QRCodeGenerator.ECCLevel)(int)QRCodeErrorCorrect;
            using (var generator = new QRCodeGenerator())
            using (var data = generator.CreateQrCode(content, level, encoding is UTF8Encoding, encoding is UTF8Encoding))
            using (var code = new QRCoder.QRCode(data))
                return code.GetGraphic(4);
        }
    }
}
