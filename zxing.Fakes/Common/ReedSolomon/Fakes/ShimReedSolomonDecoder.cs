/*
 * Lets tests under a Fakes shims context swap the decode method of ReedSolomonDecoder, and its
 * constructor that takes a GenericGF, for delegates. The decode setter on a shim object detours
 * only its bound Instance. The AllInstances version and the constructor setter pass null and so
 * affect every decoder. Members without a delegate follow the type-wide behavior chosen through
 * Behavior.
 */
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Instances;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using Microsoft.QualityTools.Testing.Fakes.Stubs;
using System;
using System.Diagnostics;
namespace ZXing.Common.ReedSolomon.Fakes
{
    /// <summary>
    /// Shim class for ZXing.Common.ReedSolomon.ReedSolomonDecoder
    /// </summary>
    [DebuggerNonUserCode]
    [DebuggerDisplay("Shim de ReedSolomonDecoder")]
    [ShimClass(typeof(ReedSolomonDecoder))]
    public class ShimReedSolomonDecoder : ShimBase<ReedSolomonDecoder>
    {
        public ShimReedSolomonDecoder()
        {
        }
        /// <summary>
        /// Binds the shim to an existing decoder, so decodeInt32ArrayInt32 detours only that
        /// decoder's calls.
        /// </summary>
        public ShimReedSolomonDecoder(ReedSolomonDecoder instance)
            : base(instance)
        {
        }
        public static void BehaveAsCurrent()
        {
            Behavior = ShimBehaviors.CurrentProxy;
        }
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }
        public static IShimBehavior Behavior
        {
            set
            {
                ShimBehaviors.AttachToType(typeof(ReedSolomonDecoder), value);
            }
        }
        public FakesDelegates.Func<int[], int, bool> decodeInt32ArrayInt32
        {
            [ShimMethod("decode", 20)]
            set
            {
                // The signature list names bool as the return type, followed by the int[] and int
                // parameters. A delegate set here runs in place of the real decode body, so its
                // returned bool is what callers see.
                ShimRuntime.SetShimPublicInstance(FakesExtensions.Uncurrify<ReedSolomonDecoder, int[], int, bool>(value), typeof(ReedSolomonDecoder), Instance, "decode", typeof(bool), typeof(int[]), typeof(int));
            }
        }
        public static FakesDelegates.Action<ReedSolomonDecoder, GenericGF> ConstructorGenericGF
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // Intercepts construction with a GenericGF argument; the delegate receives the new
                // decoder and the field argument and runs instead of the real constructor body.
                ShimRuntime.SetShimPublicInstance(value, typeof(ReedSolomonDecoder), null, ".ctor", typeof(void), typeof(GenericGF));
            }
        }
        public static class AllInstances
        {
            public static FakesDelegates.Func<ReedSolomonDecoder, int[], int, bool> decodeInt32ArrayInt32
            {
                [ShimMethod("decode", 20)]
                set
                {
                    // Same target as the instance property, but the delegate takes the decoder
                    // explicitly, so one delegate handles decode calls on every object.
                    ShimRuntime.SetShimPublicInstance(value, typeof(ReedSolomonDecoder), null, "decode", typeof(bool), typeof(int[]), typeof(int));
                }
            }
        }
    }
}
