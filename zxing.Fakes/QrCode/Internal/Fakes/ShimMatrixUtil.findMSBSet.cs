/*
 * Lets a test dictate what MatrixUtil.findMSBSet returns. The assigned Func maps the int argument
 * to the int result for calls made inside a ShimsContext.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.findMSBSet(int)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int> findMSBSetInt32
    {
        // Associates the setter with findMSBSet.
        [ShimMethod("findMSBSet", 24)]
        set
        {
            // Found as a public static method returning int with one int parameter.
            ShimRuntime.SetShimPublicStatic(value, typeof(MatrixUtil), "findMSBSet", typeof(int), new Type[] { typeof(int) });
        }
    }
        #endregion
    }
}
