/*
 * Detours the non-public static MatrixUtil.embedVerticalSeparationPattern to a test Action. The
 * Action takes two ints and a ByteMatrix, so calls inside a ShimsContext can be recorded or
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.embedVerticalSeparationPattern(int, int, ByteMatrix)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int, int, ZXing.QrCode.Internal.ByteMatrix> embedVerticalSeparationPatternInt32Int32ByteMatrix
    {
        // Associates the setter with embedVerticalSeparationPattern.
        [ShimMethod("embedVerticalSeparationPattern", 40)]
        set
        {
            // The signature (int, int, ByteMatrix) is shared with the horizontal variant, so the
            // method name is what selects this target among the non-public statics.
            ShimRuntime.SetShimNonPublicStatic(value, typeof(MatrixUtil), "embedVerticalSeparationPattern", typeof(void), new Type[] { typeof(int), typeof(int), typeof(ZXing.QrCode.Internal.ByteMatrix) });
        }
    }
        #endregion
    }
}
