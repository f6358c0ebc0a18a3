using System.Drawing;

namespace FenviVan
{
    public class ApplicationFont
    {
        /// <summary>
        /// Keeps the size and other fields that ToLogFont copies from orgFont, then overrides face,
        /// weight, style, character set and pitch-and-family so the result is always the same
        /// monospaced face.
        /// </summary>
        public static Font CreateFixedPitchFont(Font orgFont)
        {
            LOGFONT logFont = new LOGFONT();
            orgFont.ToLogFont(logFont);
            logFont.lfFaceName = "ＭＳ ゴシック";
            logFont.lfWeight = 400;
            logFont.lfItalic = 0;
            logFont.lfUnderline = 0;
            logFont.lfStrikeOut = 0;
            logFont.lfCharSet = 128;
            logFont.lfPitchAndFamily = 49;

            // Mono's Font.FromLogFont takes only its own internal LOGFONT, so the font is built
            // from the fields: a negative lfHeight is the character height in pixels.
            return new Font(logFont.lfFaceName, System.Math.Abs(logFont.lfHeight), FontStyle.Regular, GraphicsUnit.Pixel, logFont.lfCharSet);
        }
    }
}
