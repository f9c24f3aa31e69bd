/*
 * Replaces MatrixUtil.maybeEmbedVersionInfo with a test Action. Each call's Version and ByteMatrix
 * go to the delegate while a ShimsContext is active.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.maybeEmbedVersionInfo(Version, ByteMatrix)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.QrCode.Internal.Version, ZXing.QrCode.Internal.ByteMatrix> maybeEmbedVersionInfoVersionByteMatrix
    {
        // Associates the setter with maybeEmbedVersionInfo.
        [ShimMethod("maybeEmbedVersionInfo", 24)]
        set
        {
            // Looked up as a public static void method with Version then ByteMatrix. The public
            // registration path is used here, unlike for maybeEmbedPositionAdjustmentPatterns.
            ShimRuntime.SetShimPublicStatic(value, typeof(MatrixUtil), "maybeEmbedVersionInfo", typeof(void), new Type[] { typeof(ZXing.QrCode.Internal.Version), typeof(ZXing.QrCode.Internal.ByteMatrix) });
        }
    }
        #endregion
    }
}
