/*
 * Declares the native LOGFONT record as a class with sequential layout, so a font description can
 * be copied into it field by field. Field order and sizes must match the Win32 layout.
 */
using System.Runtime.InteropServices;

namespace FenviVan
{
    /// <summary>
    /// The Win32 LOGFONT layout, filled by Font.ToLogFont.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    public class LOGFONT
    {
        public int lfHeight;
        public int lfWidth;
        public int lfEscapement;
        public int lfOrientation;
        public int lfWeight;
        public byte lfItalic;
        public byte lfUnderline;
        public byte lfStrikeOut;
        public byte lfCharSet;
        public byte lfOutPrecision;
        public byte lfClipPrecision;
        public byte lfQuality;
        public byte lfPitchAndFamily;
        /// <summary>
        /// The face name is marshalled inline as a fixed buffer of 32 characters.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 32)]
        public string lfFaceName;
    }
}
