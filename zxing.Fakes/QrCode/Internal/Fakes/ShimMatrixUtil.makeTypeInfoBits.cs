/*
 * Lets a test replace MatrixUtil.makeTypeInfoBits. The Action receives the ErrorCorrectionLevel,
 * the int and the BitArray passed on each call inside a ShimsContext, so any bits it should
 * produce must be written into that BitArray by the delegate.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.makeTypeInfoBits(ErrorCorrectionLevel, int, BitArray)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.QrCode.Internal.ErrorCorrectionLevel, int, ZXing.Common.BitArray> makeTypeInfoBitsErrorCorrectionLevelInt32BitArray
    {
        // Associates the setter with makeTypeInfoBits.
        [ShimMethod("makeTypeInfoBits", 24)]
        set
        {
            // Public static void lookup by the parameter order ErrorCorrectionLevel, int,
            // BitArray.
            ShimRuntime.SetShimPublicStatic(value, typeof(MatrixUtil), "makeTypeInfoBits", typeof(void), new Type[] { typeof(ZXing.QrCode.Internal.ErrorCorrectionLevel), typeof(int), typeof(ZXing.Common.BitArray) });
        }
    }
        #endregion
    }
}
