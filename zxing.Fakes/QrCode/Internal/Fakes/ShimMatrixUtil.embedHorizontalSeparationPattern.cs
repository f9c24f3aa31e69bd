/*
 * Detours the non-public static MatrixUtil.embedHorizontalSeparationPattern to a test Action. The
 * Action takes the same two ints and ByteMatrix, so calls inside a ShimsContext can be traced or
 * stubbed.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.embedHorizontalSeparationPattern(int, int, ByteMatrix)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int, int, ZXing.QrCode.Internal.ByteMatrix> embedHorizontalSeparationPatternInt32Int32ByteMatrix
    {
        // Associates the setter with embedHorizontalSeparationPattern.
        [ShimMethod("embedHorizontalSeparationPattern", 40)]
        set
        {
            // Looked up as a non-public static void method with two ints followed by a ByteMatrix.
            // The vertical variant has the same signature, so only the name tells them apart.
            ShimRuntime.SetShimNonPublicStatic(value, typeof(MatrixUtil), "embedHorizontalSeparationPattern", typeof(void), new Type[] { typeof(int), typeof(int), typeof(ZXing.QrCode.Internal.ByteMatrix) });
        }
    }
        #endregion
    }
}
