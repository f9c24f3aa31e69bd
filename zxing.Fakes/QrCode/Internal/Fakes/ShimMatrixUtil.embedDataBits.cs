/*
 * Lets a test replace MatrixUtil.embedDataBits. The Action receives the BitArray, the int and the
 * ByteMatrix of each call made while a ShimsContext is active, in place of the real public static
 * method.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.embedDataBits(BitArray, int, ByteMatrix)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.Common.BitArray, int, ZXing.QrCode.Internal.ByteMatrix> embedDataBitsBitArrayInt32ByteMatrix
    {
        // Marks embedDataBits as the method this property setter detours.
        [ShimMethod("embedDataBits", 24)]
        set
        {
            // The overload is picked by void return and the parameter order BitArray, int,
            // ByteMatrix.
            ShimRuntime.SetShimPublicStatic(value, typeof(MatrixUtil), "embedDataBits", typeof(void), new Type[] { typeof(ZXing.Common.BitArray), typeof(int), typeof(ZXing.QrCode.Internal.ByteMatrix) });
        }
    }
        #endregion
    }
}
