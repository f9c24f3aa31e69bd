/*
 * Shims the getter of Mode.Bits, either for the one Mode this ShimMode wraps or, through
 * AllInstances, for every Mode. Only the get accessor, get_Bits, is detoured; nothing here changes
 * a setter.
 */
namespace ZXing.QrCode.Internal.Fakes
{
    using ZXing;
    using ZXing.Common;
    using ZXing.QrCode.Internal;
    using ZXing.Fakes;
    using System;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;

    public partial class ShimMode
    {
        #region Public Properties

    /// <summary>Sets the shim method <see cref="Mode.Bits" />.</summary>
    public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> BitsGet
    {
        // Associates the per-instance setter with the compiler-named accessor get_Bits.
        [ShimMethod("get_Bits", 20)]
        set
        {
            // The Func<int> is uncurried into a form that takes a Mode first, as instance detours
            // require. this.Instance means only reads of Bits on the wrapped object are
            // redirected.
            ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<ZXing.QrCode.Internal.Mode, int>(value), typeof(Mode), this.Instance, "get_Bits", typeof(int), new Type[0]);
        }
    }
        #endregion
        
    /// <summary>Provides access to static fakes for <see cref="Mode"/>.</summary>
    public static partial class AllInstances
    {
        #region Public Properties

        /// <summary>Sets the shim method <see cref="Mode.Bits" />.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.QrCode.Internal.Mode, int> BitsGet
        {
            // Associates the all-instances setter with get_Bits.
            [ShimMethod("get_Bits", 20)]
            set
            {
                // Passing null as the instance redirects Bits reads on every Mode. The delegate
                // receives the Mode being read and returns the int.
                ShimRuntime.SetShimPublicInstance(value, typeof(Mode), null, "get_Bits", typeof(int), new Type[0]);
            }
        }
        #endregion
    }
}
}
