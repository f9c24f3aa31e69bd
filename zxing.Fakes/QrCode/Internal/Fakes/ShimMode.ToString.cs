/*
 * Detours Mode.ToString at two scopes. The instance property affects only the Mode that this
 * ShimMode wraps. The nested AllInstances property affects every Mode and passes the receiving
 * object to the delegate as its first argument.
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

    /// <summary>Sets the shim method <see cref="Mode.ToString" />.</summary>
    public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString
    {
        // Associates the per-instance setter with the ToString method name.
        [ShimMethod("ToString", 20)]
        set
        {
            // Uncurrify turns the argument-free Func into one that takes a Mode first, which is
            // the shape the runtime uses for instance detours. Passing this.Instance limits the
            // detour to that one object.
            ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<ZXing.QrCode.Internal.Mode, string>(value), typeof(Mode), this.Instance, "ToString", typeof(string), new Type[0]);
        }
    }
        #endregion
        
    /// <summary>Provides access to static fakes for <see cref="Mode"/>.</summary>
    public static partial class AllInstances
    {
        #region Public Properties

        /// <summary>Sets the shim method <see cref="Mode.ToString" />.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.QrCode.Internal.Mode, string> ToString01
        {
            // Associates the all-instances setter with the same ToString target.
            [ShimMethod("ToString", 20)]
            set
            {
                // A null instance makes the detour apply to every Mode. The delegate already takes
                // the Mode itself, so no Uncurrify conversion is needed.
                ShimRuntime.SetShimPublicInstance(value, typeof(Mode), null, "ToString", typeof(string), new Type[0]);
            }
        }
        #endregion
    }
}
}
