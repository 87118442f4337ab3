using System;
using System.Runtime.InteropServices;

namespace GInvaders
{
    /// <summary>
    /// How AlphaBlend mixes the source into the destination: BlendOp 0 (AC_SRC_OVER), and with
    /// AlphaFormat 0 one SourceConstantAlpha for the whole source.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct BlendFunction
    {
        public byte BlendOp;
        public byte BlendFlags;
        public byte SourceConstantAlpha;
        public byte AlphaFormat;
    }

    /// <summary>
    /// The game's wrapper over coredll's AlphaBlend, which darkens the play field behind the pause
    /// menu.
    /// </summary>
    public static class PlatformAPIs
    {
        [DllImport("coredll.dll")]
        public static extern int AlphaBlend(IntPtr hdcDest, int xDest, int yDest, int cxDest, int cyDest,
            IntPtr hdcSrc, int xSrc, int ySrc, int cxSrc, int cySrc, BlendFunction blendFunction);
    }
}
