/*
 * Lets a test replace MatrixUtil.calculateBCHCode with a Func. Once the property is assigned
 * inside a ShimsContext, calls to that public static method return whatever the delegate computes
 * from its two int arguments.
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

    /// <summary>Sets the shim method <see cref="MatrixUtil.calculateBCHCode(int, int)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int, int> calculateBCHCodeInt32Int32
    {
        [ShimMethod("calculateBCHCode", 24)]
        set
        {
            // The method is found by name, int return type and two int parameters.
            ShimRuntime.SetShimPublicStatic(value, typeof(MatrixUtil), "calculateBCHCode", typeof(int), new Type[] { typeof(int), typeof(int) });
        }
    }
        #endregion
    }
}
