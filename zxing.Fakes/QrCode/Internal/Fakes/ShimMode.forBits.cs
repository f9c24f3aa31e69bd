/*
 * Lets a test control what the public static Mode.forBits returns. The Func maps the int argument
 * to the Mode result for calls inside a ShimsContext.
 */
namespace ZXing.QrCode.Internal.Fakes
{
    using ZXing;
    using ZXing.Common;
    using ZXing.QrCode.Internal;
    using ZXing.Fakes;
    using System;
    using Microsoft.QualityTools.Testing.Fakes.Shims;

    public partial class ShimMode
    {
        #region Public Properties

    /// <summary>Sets the shim method <see cref="Mode.forBits(int)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, ZXing.QrCode.Internal.Mode> forBitsInt32
    {
        // Associates the setter with forBits.
        [ShimMethod("forBits", 24)]
        set
        {
            // Found as a public static method returning Mode with a single int parameter.
            ShimRuntime.SetShimPublicStatic(value, typeof(Mode), "forBits", typeof(ZXing.QrCode.Internal.Mode), new Type[] { typeof(int) });
        }
    }
        #endregion
    }
}
