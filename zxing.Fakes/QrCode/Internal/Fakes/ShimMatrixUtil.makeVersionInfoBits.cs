/*
 * Detours MatrixUtil.makeVersionInfoBits to a test Action. The Action receives the Version and the
 * BitArray of each call made while a ShimsContext is open, and the real public static method does
 * not run.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.makeVersionInfoBits(Version, BitArray)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.QrCode.Internal.Version, ZXing.Common.BitArray> makeVersionInfoBitsVersionBitArray
    {
        // Associates the setter with makeVersionInfoBits.
        [ShimMethod("makeVersionInfoBits", 24)]
        set
        {
            // Found by name as a public static void method with parameters Version then BitArray.
            ShimRuntime.SetShimPublicStatic(value, typeof(MatrixUtil), "makeVersionInfoBits", typeof(void), new Type[] { typeof(ZXing.QrCode.Internal.Version), typeof(ZXing.Common.BitArray) });
        }
    }
        #endregion
    }
}
