/*
 * Lets a test swap MatrixUtil.buildMatrix for its own delegate. Assigning the write-only property
 * hands that delegate to the Fakes shim runtime. While a ShimsContext is open, calls to that
 * static method then reach the delegate.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.buildMatrix(BitArray, ErrorCorrectionLevel, Version, int, ByteMatrix)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Common.BitArray, ZXing.QrCode.Internal.ErrorCorrectionLevel, ZXing.QrCode.Internal.Version, int, ZXing.QrCode.Internal.ByteMatrix> buildMatrixBitArrayErrorCorrectionLevelVersionInt32ByteMatrix
    {
        // Names buildMatrix as the method this setter detours, so the Fakes tooling can link the
        // property to it.
        [ShimMethod("buildMatrix", 24)]
        set
        {
            // The name, void return type and the five parameter types in declaration order pick
            // out the public static overload that gets detoured.
            ShimRuntime.SetShimPublicStatic(value, typeof(MatrixUtil), "buildMatrix", typeof(void), new Type[] { typeof(ZXing.Common.BitArray), typeof(ZXing.QrCode.Internal.ErrorCorrectionLevel), typeof(ZXing.QrCode.Internal.Version), typeof(int), typeof(ZXing.QrCode.Internal.ByteMatrix) });
        }
    }
        #endregion
    }
}
