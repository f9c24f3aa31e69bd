/*
 * Replaces the non-public static MatrixUtil.embedPositionDetectionPattern with a test Action while
 * a ShimsContext is active. The Action receives the two int arguments and the ByteMatrix of each
 * call.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.embedPositionDetectionPattern(int, int, ByteMatrix)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int, int, ZXing.QrCode.Internal.ByteMatrix> embedPositionDetectionPatternInt32Int32ByteMatrix
    {
        // Associates the setter with embedPositionDetectionPattern.
        [ShimMethod("embedPositionDetectionPattern", 40)]
        set
        {
            // Non-public static detour with signature (int, int, ByteMatrix) returning void. The
            // name string separates it from the siblings that share those parameter types.
            ShimRuntime.SetShimNonPublicStatic(value, typeof(MatrixUtil), "embedPositionDetectionPattern", typeof(void), new Type[] { typeof(int), typeof(int), typeof(ZXing.QrCode.Internal.ByteMatrix) });
        }
    }
        #endregion
    }
}
