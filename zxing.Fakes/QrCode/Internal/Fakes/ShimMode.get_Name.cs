/*
 * Shims the getter of Mode.Name. The per-instance property redirects reads on the wrapped Mode
 * only, and the AllInstances property redirects reads on every Mode, handing the delegate the
 * object being read.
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

    /// <summary>Sets the shim method <see cref="Mode.Name" />.</summary>
    public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> NameGet
    {
        // Associates the per-instance setter with the accessor method get_Name.
        [ShimMethod("get_Name", 20)]
        set
        {
            // Uncurrify reshapes Func<string> to take a Mode first, and this.Instance keeps the
            // detour on that single object.
            ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<ZXing.QrCode.Internal.Mode, string>(value), typeof(Mode), this.Instance, "get_Name", typeof(string), new Type[0]);
        }
    }
        #endregion
        
    /// <summary>Provides access to static fakes for <see cref="Mode"/>.</summary>
    public static partial class AllInstances
    {
        #region Public Properties

        /// <summary>Sets the shim method <see cref="Mode.Name" />.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.QrCode.Internal.Mode, string> NameGet
        {
            // Associates the all-instances setter with get_Name.
            [ShimMethod("get_Name", 20)]
            set
            {
                // A null instance applies the detour to every Mode, so the string returned by the
                // delegate replaces Name for all of them.
                ShimRuntime.SetShimPublicInstance(value, typeof(Mode), null, "get_Name", typeof(string), new Type[0]);
            }
        }
        #endregion
    }
}
}
