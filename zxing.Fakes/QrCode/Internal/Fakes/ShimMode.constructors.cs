/*
 * Lets a test replace the body of Mode's non-public constructor taking an int array, an int and a
 * string. The delegate receives the object under construction followed by those three arguments.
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

    /// <summary>Sets the shim constructor of <see cref="Mode.Mode(int[], int, string)" />.</summary>
    public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<ZXing.QrCode.Internal.Mode, int[], int, string> ConstructorInt32ArrayInt32String
    {
        // Associates the setter with the .ctor of Mode.
        [ShimMethod(".ctor", 36)]
        set
        {
            // A null instance applies the detour to every construction, and the void return
            // matches constructor registration.
            ShimRuntime.SetShimNonPublicInstance(value, typeof(Mode), null, ".ctor", typeof(void), new Type[] { typeof(int[]), typeof(int), typeof(string) });
        }
    }
        #endregion
    }
}
