/*
 * Detours MatrixUtil.embedDarkDotAtLeftBottomCorner, which is registered as non-public, to a test
 * delegate. Calls from inside MatrixUtil can then be observed or suppressed while a ShimsContext
 * is open.
 */
namespace ZXing.QrCode.Internal.Fakes
{
    using ZXing;
    using ZXing.Common;
    using ZXing.QrCode.Internal;
    using ZXing.Fakes;
    using System;
    using Microsoft.QualityTools.Testing.Fakes.Shims;

    public partial class ShimMatrixUtil
    {
        #region Public Properties

    /// <summary>Sets the shim method <see cref="MatrixUtil.embedDarkDotAtLeftBottomCorner(ByteMatrix)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.QrCode.Internal.ByteMatrix> embedDarkDotAtLeftBottomCornerByteMatrix
    {
        // Connects the setter to the embedDarkDotAtLeftBottomCorner method name.
        [ShimMethod("embedDarkDotAtLeftBottomCorner", 40)]
        set
        {
            // Uses the non-public static registration, so the lookup targets a private or internal
            // method with a single ByteMatrix parameter.
            ShimRuntime.SetShimNonPublicStatic(value, typeof(MatrixUtil), "embedDarkDotAtLeftBottomCorner", typeof(void), new Type[] { typeof(ZXing.QrCode.Internal.ByteMatrix) });
        }
    }
        #endregion
    }
}
