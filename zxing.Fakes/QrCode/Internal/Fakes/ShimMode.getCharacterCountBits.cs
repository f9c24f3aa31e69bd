/*
 * Detours Mode.getCharacterCountBits, either for the single wrapped Mode through the instance
 * property or for all Mode objects through AllInstances. In both cases the delegate turns a
 * Version into the int result, and the AllInstances form also receives the receiving Mode.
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

    /// <summary>Sets the shim method <see cref="Mode.getCharacterCountBits(Version)" />.</summary>
    public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.QrCode.Internal.Version, int> getCharacterCountBitsVersion
    {
        // Associates the per-instance setter with getCharacterCountBits.
        [ShimMethod("getCharacterCountBits", 20)]
        set
        {
            // Uncurrify adapts Func<Version, int> to the Func<Mode, Version, int> form used for
            // instance detours. this.Instance restricts the effect to the wrapped object, so other
            // Mode values keep their normal behaviour.
            ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<ZXing.QrCode.Internal.Mode, ZXing.QrCode.Internal.Version, int>(value), typeof(Mode), this.Instance, "getCharacterCountBits", typeof(int), new Type[] { typeof(ZXing.QrCode.Internal.Version) });
        }
    }
        #endregion
        
    /// <summary>Provides access to static fakes for <see cref="Mode"/>.</summary>
    public static partial class AllInstances
    {
        #region Public Properties

        /// <summary>Sets the shim method <see cref="Mode.getCharacterCountBits(Version)" />.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.QrCode.Internal.Mode, ZXing.QrCode.Internal.Version, int> getCharacterCountBitsVersion
        {
            // Associates the all-instances setter with getCharacterCountBits.
            [ShimMethod("getCharacterCountBits", 20)]
            set
            {
                // A null instance makes the detour cover every Mode. The delegate is registered as
                // given because it already takes the Mode first and the Version second.
                ShimRuntime.SetShimPublicInstance(value, typeof(Mode), null, "getCharacterCountBits", typeof(int), new Type[] { typeof(ZXing.QrCode.Internal.Version) });
            }
        }
        #endregion
    }
}
}
