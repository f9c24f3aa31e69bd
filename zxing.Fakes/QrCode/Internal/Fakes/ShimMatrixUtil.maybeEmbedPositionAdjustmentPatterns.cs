/*
 * Lets a test intercept the non-public static MatrixUtil.maybeEmbedPositionAdjustmentPatterns. The
 * Action receives the Version and ByteMatrix of each call made inside an active ShimsContext and
 * replaces the original body.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.maybeEmbedPositionAdjustmentPatterns(Version, ByteMatrix)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.QrCode.Internal.Version, ZXing.QrCode.Internal.ByteMatrix> maybeEmbedPositionAdjustmentPatternsVersionByteMatrix
    {
        // Associates the setter with maybeEmbedPositionAdjustmentPatterns.
        [ShimMethod("maybeEmbedPositionAdjustmentPatterns", 40)]
        set
        {
            // Registered through the non-public static path with void return and parameters
            // Version then ByteMatrix. The same parameter list appears on embedBasicPatterns, so
            // the name string decides the target.
            ShimRuntime.SetShimNonPublicStatic(value, typeof(MatrixUtil), "maybeEmbedPositionAdjustmentPatterns", typeof(void), new Type[] { typeof(ZXing.QrCode.Internal.Version), typeof(ZXing.QrCode.Internal.ByteMatrix) });
        }
    }
        #endregion
    }
}
