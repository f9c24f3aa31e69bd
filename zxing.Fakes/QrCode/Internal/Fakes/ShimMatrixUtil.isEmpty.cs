/*
 * Replaces the non-public static MatrixUtil.isEmpty with a Func from int to bool. A test can then
 * force either answer while a ShimsContext is active.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.isEmpty(int)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, bool> isEmptyInt32
    {
        // Associates the setter with isEmpty.
        [ShimMethod("isEmpty", 40)]
        set
        {
            // The lookup uses the non-public static path, a bool return and a single int
            // parameter.
            ShimRuntime.SetShimNonPublicStatic(value, typeof(MatrixUtil), "isEmpty", typeof(bool), new Type[] { typeof(int) });
        }
    }
        #endregion
    }
}
