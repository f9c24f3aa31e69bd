/*
 * Detours the non-public static MatrixUtil.embedPositionDetectionPatternsAndSeparators to a test
 * Action. Inside a ShimsContext, each call's ByteMatrix goes to the delegate, and the real method
 * does not run.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.embedPositionDetectionPatternsAndSeparators(ByteMatrix)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.QrCode.Internal.ByteMatrix> embedPositionDetectionPatternsAndSeparatorsByteMatrix
    {
        // Associates the setter with embedPositionDetectionPatternsAndSeparators.
        [ShimMethod("embedPositionDetectionPatternsAndSeparators", 40)]
        set
        {
            // Registered through the non-public static path for a void method with one ByteMatrix
            // parameter. That path is needed because the target is not public.
            ShimRuntime.SetShimNonPublicStatic(value, typeof(MatrixUtil), "embedPositionDetectionPatternsAndSeparators", typeof(void), new Type[] { typeof(ZXing.QrCode.Internal.ByteMatrix) });
        }
    }
        #endregion
    }
}
