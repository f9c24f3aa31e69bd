/*
 * Replaces MatrixUtil.embedTypeInfo with a test Action. The Action gets the ErrorCorrectionLevel,
 * the int and the ByteMatrix of every call made inside an active ShimsContext, in place of the
 * public static original.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.embedTypeInfo(ErrorCorrectionLevel, int, ByteMatrix)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.QrCode.Internal.ErrorCorrectionLevel, int, ZXing.QrCode.Internal.ByteMatrix> embedTypeInfoErrorCorrectionLevelInt32ByteMatrix
    {
        // Associates the setter with embedTypeInfo.
        [ShimMethod("embedTypeInfo", 24)]
        set
        {
            // Public static lookup with void return and parameters in the order
            // ErrorCorrectionLevel, int, ByteMatrix. Reordering the type array would no longer
            // match the declared method.
            ShimRuntime.SetShimPublicStatic(value, typeof(MatrixUtil), "embedTypeInfo", typeof(void), new Type[] { typeof(ZXing.QrCode.Internal.ErrorCorrectionLevel), typeof(int), typeof(ZXing.QrCode.Internal.ByteMatrix) });
        }
    }
        #endregion
    }
}
