/*
 * Lets a test intercept MatrixUtil.embedBasicPatterns. The assigned Action receives the Version
 * and ByteMatrix of every call made while a ShimsContext is active, and it runs in place of the
 * real static method.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.embedBasicPatterns(Version, ByteMatrix)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.QrCode.Internal.Version, ZXing.QrCode.Internal.ByteMatrix> embedBasicPatternsVersionByteMatrix
    {
        // Links this setter to embedBasicPatterns for the Fakes tooling.
        [ShimMethod("embedBasicPatterns", 24)]
        set
        {
            // Matches a public static void method taking Version then ByteMatrix, in that order.
            ShimRuntime.SetShimPublicStatic(value, typeof(MatrixUtil), "embedBasicPatterns", typeof(void), new Type[] { typeof(ZXing.QrCode.Internal.Version), typeof(ZXing.QrCode.Internal.ByteMatrix) });
        }
    }
        #endregion
    }
}
