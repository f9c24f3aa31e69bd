/*
 * Lets a test stand in for the non-public static MatrixUtil.embedTimingPatterns. The Action
 * receives the ByteMatrix of each call made while a ShimsContext is open.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.embedTimingPatterns(ByteMatrix)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.QrCode.Internal.ByteMatrix> embedTimingPatternsByteMatrix
    {
        // Associates the setter with embedTimingPatterns.
        [ShimMethod("embedTimingPatterns", 40)]
        set
        {
            // Looked up as a non-public static void method taking only a ByteMatrix.
            ShimRuntime.SetShimNonPublicStatic(value, typeof(MatrixUtil), "embedTimingPatterns", typeof(void), new Type[] { typeof(ZXing.QrCode.Internal.ByteMatrix) });
        }
    }
        #endregion
    }
}
