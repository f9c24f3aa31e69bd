/*
 * Detours MatrixUtil.clearMatrix to a test-supplied Action. Inside a ShimsContext, any call that
 * passes a ByteMatrix runs the delegate in place of the real static method.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.clearMatrix(ByteMatrix)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.QrCode.Internal.ByteMatrix> clearMatrixByteMatrix
    {
        [ShimMethod("clearMatrix", 24)]
        set
        {
            // The method is found by name, void return and a single ByteMatrix parameter, as a
            // public static member of MatrixUtil.
            ShimRuntime.SetShimPublicStatic(value, typeof(MatrixUtil), "clearMatrix", typeof(void), new Type[] { typeof(ZXing.QrCode.Internal.ByteMatrix) });
        }
    }
        #endregion
    }
}
