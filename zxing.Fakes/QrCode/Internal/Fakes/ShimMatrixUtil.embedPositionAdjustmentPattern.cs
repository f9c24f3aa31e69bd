/*
 * Lets a test intercept the non-public static MatrixUtil.embedPositionAdjustmentPattern. The
 * delegate receives two ints and the ByteMatrix of each call made inside an open ShimsContext.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.embedPositionAdjustmentPattern(int, int, ByteMatrix)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int, int, ZXing.QrCode.Internal.ByteMatrix> embedPositionAdjustmentPatternInt32Int32ByteMatrix
    {
        // Associates the setter with embedPositionAdjustmentPattern.
        [ShimMethod("embedPositionAdjustmentPattern", 40)]
        set
        {
            // Non-public static lookup by name, void return and the parameter list int, int,
            // ByteMatrix. Several sibling methods share this list, so the name string is what
            // selects the target.
            ShimRuntime.SetShimNonPublicStatic(value, typeof(MatrixUtil), "embedPositionAdjustmentPattern", typeof(void), new Type[] { typeof(int), typeof(int), typeof(ZXing.QrCode.Internal.ByteMatrix) });
        }
    }
        #endregion
    }
}
